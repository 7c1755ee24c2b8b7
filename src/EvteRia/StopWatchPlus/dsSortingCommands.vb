Namespace StopWatchPlus.EvteRia.StopWatchPlus

	''' <summary>
	'''    This command is used in order to register in the undo list when
	'''    a change in selection of records has been made. The way it works
	'''    is the way the new list shall process matters.
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class dsSelectionChangeCommand
        Inherits AbstractUndoableEdit
        Dim newSelection() As Integer
        Dim oldSelection() As Integer
        Dim tsui As IdsTimeSheetUI

        ''' <summary>
        ''' Takes the sheet's current selection as the old one, so build the command before the
        ''' selection changes.
        ''' </summary>
        Public Sub New(ByVal tsui As IdsTimeSheetUI)
            MyBase.New()
            Me.tsui = tsui
            oldSelection = tsui.selectedRows
        End Sub


        ''' <summary>
        ''' Every time the selection changes, set the old one to the
        ''' new one before changing to the new one.
        ''' </summary>
        ''' <param name="tsui">the time sheet UI in which we manage the selection of</param>
        ''' <param name="newSelection">the new selection of rows</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tsui As IdsTimeSheetUI, ByVal newSelection() As Integer)
            MyBase.New()
            Me.tsui = tsui
            Me.newSelection = newSelection
            oldSelection = tsui.selectedRows

        End Sub

        ''' <summary>
        ''' Specifies all aspects of the selection.
        ''' </summary>
        ''' <param name="tsui"></param>
        ''' <param name="newSelection"></param>
        ''' <param name="oldSelection"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal tsui As IdsTimeSheetUI, ByVal newSelection() As Integer, ByVal oldSelection() As Integer)
            ' Nothing is read from tsui here. Both selections come from the caller, so this
            ' overload still works after the selection has already changed.
            MyBase.New()
            Me.tsui = tsui
            Me.newSelection = newSelection
            Me.oldSelection = oldSelection
        End Sub

        ''' <summary>
        ''' A negative row means no selection: newSelection becomes Nothing and redo leaves the rows
        ''' as they are. For example, 3 gives {3} and -1 gives Nothing.
        ''' </summary>
        Public Sub New(ByVal tsui As IdsTimeSheetUI, ByVal newSelection As Integer)
            MyBase.New()
            Me.tsui = tsui
            Me.newSelection = New Integer(0) {}
            If newSelection >= 0 Then
                Me.newSelection(0) = newSelection
            Else
                Me.newSelection = Nothing
            End If
            oldSelection = tsui.selectedRows
        End Sub

        Private _canUndo As Boolean = False
        Private _canRedo As Boolean = False
        Private ts As dsTimeSheet

        ''' <summary>
        ''' Acts only while neither undo nor redo is possible. That holds once, straight after
        ''' construction; later calls do nothing.
        ''' </summary>
        Public Sub invoke()
            If Not _canUndo And Not _canRedo Then

                tsui.selectRows(newSelection)
                _canUndo = True

            End If
        End Sub

        ''' <summary>
        ''' Both this command's own state and the base class must allow it.
        ''' </summary>
        Public Overrides Function canUndo() As Boolean
            Return _canUndo And MyBase.canUndo
        End Function

        Public Overrides Function canRedo() As Boolean
            Return _canRedo And MyBase.canRedo
        End Function

        Public Overrides Function isSignificant() As Boolean
            ' this might be a thought that I'm going to indicate later on
            Return False
        End Function

        ''' <summary>
        ''' The base undo runs first, before the flags are checked. If the old selection was
        ''' Nothing, the flags still flip but the rows are left as they are.
        ''' </summary>
        Public Overrides Sub undo()
            MyBase.undo()
            If _canUndo Then

                'only undo the first selection change command.
                If Not oldSelection Is Nothing Then
                    tsui.selectRows(oldSelection)
                End If
                _canUndo = False
                _canRedo = True
            End If
        End Sub

        Public Overrides Sub redo()
            MyBase.redo()
            If _canRedo Then
                If Not newSelection Is Nothing Then
                    tsui.selectRows(newSelection)
                End If
                _canUndo = True
                _canRedo = False
            End If
        End Sub
    End Class
    ''' <summary>
    '''    This command is used to delete a piece of information in the sheet, and
    '''    restore it when the item is undone. It can also add the item if it is redone.
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class deleteCommand
        Inherits AbstractUndoableEditWithTiedAction
        Private index As Integer
        Private rec As dsRecord
        Private _canUndo As Boolean = False
        Private _canRedo As Boolean = False
        Private ts As dsTimeSheet

        ''' <summary>
        ''' Specify which row the user wanted to delete
        ''' </summary>
        ''' <param name="ts">time sheet object that points to the row</param>
        ''' <param name="index">index of the row that the user wants to delete</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal ts As dsTimeSheet, ByVal index As Integer)
            ' Deletes at once. The removed record is kept for undo, and the sheet is autosaved
            ' before the command is returned.
            MyBase.new()
            Me.ts = ts
            Me.index = index
            ' access private method to point to the record to delete
            rec = ts.deleteWithoutUndoRegistration(index)
            _canUndo = True
			dsFileUtil.autosave()
		End Sub


		Public Overrides Function getPresentationName() As String
			Return "Delete"
		End Function

        ''' <summary>
        ''' Reinserts at the stored index, so later edits that shift rows must be undone first for
        ''' the record to land back in its old place.
        ''' </summary>
        Public Overrides Sub trueUndo()
            If _canUndo Then
                'insert the row
                ts.insertInRowsWithoutUndoRegistration(rec, index)
                _canUndo = False
                _canRedo = True
            End If
			' Autosaves on every call, even when the flags block the undo.
			dsFileUtil.autosave()
		End Sub

        Public Overrides Sub trueRedo()
            If _canRedo Then
                ' remove that record again
                rec = ts.deleteWithoutUndoRegistration(index)
                _canUndo = True
                _canRedo = False
            End If
			dsFileUtil.autosave()
		End Sub
    End Class

    ''' <summary>
    '''    commands to insert a row into a time sheet. Can always insert to the end.
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class insertCommand
        Inherits AbstractUndoableEditWithTiedAction
        Private _index As Integer
        Private rec As dsRecord
        Private _canUndo As Boolean = False
        Private _canRedo As Boolean = False
        Private ts As dsTimeSheet

        ''' <summary>
        ''' Inserts at once at the given index and autosaves. The passed record is not kept; rec is
        ''' filled only when trueUndo removes the row.
        ''' </summary>
        Public Sub New(ByVal ts As dsTimeSheet, ByVal rec As dsRecord, ByVal index As Integer)
            MyBase.new()
            Me.ts = ts
            _index = index
            ts.insertInRowsWithoutUndoRegistration(rec, index)
            _canUndo = True
			dsFileUtil.autosave()
		End Sub

        ''' <summary>
        ''' this constructor inserts it into the next avalible position, without
        ''' altering the display position.
        ''' </summary>
        ''' <param name="ts">the time sheet object the new data will be insertedd to</param>
        ''' <param name="rec">the new record to be inserted</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal ts As dsTimeSheet, ByVal rec As dsRecord)
            ' The sheet picks the position and returns it, and undo and redo use that index.
            MyBase.new()
            Me.ts = ts
            _index = ts.insertWithoutUndoRegistration(rec)
            _canUndo = True
        End Sub

        ''' <summary>
        '''    returns the index that this insert command happens at
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property index() As Integer
            Get
                Return _index
            End Get
        End Property

        Public Overrides Function getPresentationName() As String
            Return "Add"
        End Function
        Public Overrides Sub trueUndo()
            If _canUndo Then

                ' removes the record
                rec = ts.deleteWithoutUndoRegistration(index)
                _canUndo = False
                _canRedo = True
            End If
			dsFileUtil.autosave()
		End Sub

        Public Overrides Sub trueRedo()
            If _canRedo Then
                'inserts the row again..
                ts.insertInRowsWithoutUndoRegistration(rec, index)
                ' Cleared after reinsertion; the next undo reads the record back from the sheet at
                ' the same index.
                rec = Nothing
                _canUndo = True
                _canRedo = False
            End If
			dsFileUtil.autosave()
		End Sub
    End Class

    ''' <summary>
    '''    Resorts the list, but not by a command
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class resortCommand
        Inherits AbstractUndoableEdit
        Private rowIndex As Integer
        Private oldList As ArrayList
        Private newList As ArrayList
        Private _canUndo As Boolean = False
        Private _canRedo As Boolean = False
        Private ts As dsTimeSheet
        ''' <summary>
        ''' Set up and execute the resort command.
        ''' </summary>
        ''' <param name="ts">the sheet to re-sort</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal ts As dsTimeSheet)
            MyBase.new()
            Me.ts = ts
            ' Read before the resort so undo can put the earlier order back.
            oldList = ts.listOrdering
            ts.resortInformingChangeListener()
            newList = ts.listOrdering
            _canUndo = True
        End Sub

        Public Overrides Function getPresentationName() As String
            Return "Re-sort"
        End Function

        ''' <summary>
        ''' Only the ordering list is swapped back; the sheet is not re-sorted here.
        ''' </summary>
        Public Overrides Sub undo()
            MyBase.undo()
            If _canUndo Then
                ts.listOrdering = oldList
                _canUndo = False
                _canRedo = True

            End If
        End Sub

        Public Overrides Sub redo()
            MyBase.redo()
            If _canRedo Then
                ts.listOrdering = newList
                _canUndo = True
                _canRedo = False
            End If

        End Sub
        Public Overrides Function isSignificant() As Boolean
            Return False
        End Function
    End Class

    Public Class sortCommand
        Inherits AbstractUndoableEditWithTiedAction
        Private rowIndex As Integer
        Private newColumnName As String
        Private oldColumnName As String
        Private oldList As ArrayList
        Private newList As ArrayList
        Private _canUndo As Boolean = False
        Private _canRedo As Boolean = False
        Private ts As dsTimeSheet

        ''' <summary>
        ''' Draw items in the order they are liste in this list.
        ''' </summary>
        ''' <param name="ts">the sheet to sort</param>
        ''' <param name="columnName">the columnName to sort by</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal ts As dsTimeSheet, ByVal columnName As String)
            MyBase.New()
            Me.ts = ts
            newColumnName = columnName
            oldList = ts.listOrdering
            ' Returns the column previously sorted by, which undo restores along with the old
            ' order.
            oldColumnName = ts.setSortByWithoutUndoRegistration(columnName)
            newList = ts.listOrdering
            _canUndo = True
        End Sub

        Public Overrides Function getPresentationName() As String
            ' A name that is not a record field means sorting was switched off.
            If dsRecord.isValidField(newColumnName) Then
                Return "Sort by " & newColumnName

            Else
                Return "Turn Sorting Off"
            End If
        End Function

        Public Overrides Sub trueUndo()
            If _canUndo Then
                ts.listOrdering = oldList
                ' Order is restored first, then the column is set without reordering, so the
                ' restored list is not sorted again.
                ts.setSortByWithoutReordering(oldColumnName, True)
                _canUndo = False
                _canRedo = True
            End If
        End Sub

        Public Overrides Sub trueRedo()
            If _canRedo Then
                ts.listOrdering = newList
                ts.setSortByWithoutReordering(newColumnName, True)
                _canUndo = True
                _canRedo = False
            End If
        End Sub

    End Class

End Namespace
