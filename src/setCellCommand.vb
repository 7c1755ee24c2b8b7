' Records one time-sheet cell change as an undoable edit. The constructor writes the new value
' through setCellWithoutUndoRegistration, or takes previousValue as the old value when the change
' was already made. When the sheet is sorted by that column, it also captures the row ordering
' before and after a resort. Undo and redo swap value and ordering, and the _canUndo/_canRedo
' flags make repeated calls no-ops; every path autosaves.
Imports StopWatchPlus.EvteRia.StopWatchPlus

Namespace StopWatchPlus

	Public Class setCellCommand
		Inherits AbstractUndoableEdit

		Dim rowIndex As Integer
		Dim columnName As String
		Dim oldValue As String
		Dim newValue As String
		Dim orderIsSignificant As Boolean
		Dim oldOrdering As ArrayList
		Dim newOrdering As ArrayList
		Dim _canUndo As Boolean = False
		Dim _canRedo As Boolean = False

		Dim ts As dsTimeSheet

		Public Sub New(ByVal ts As dsTimeSheet, ByVal rowIndex As Integer, ByVal columnName As String, ByVal value As String, Optional ByVal actionAlreadyTaken As Boolean = False, Optional ByVal previousValue As String = Nothing)
			Me.ts = ts
			Me.rowIndex = rowIndex
			Me.columnName = columnName
			Me.newValue = value

			' Editing the sort column can reorder rows, so both orderings are kept only in that
			' case.
			If ts.sortBy = columnName Then
				orderIsSignificant = True
				oldOrdering = ts.listOrdering
			End If
			If Not actionAlreadyTaken Then
				oldValue = Convert.ToString(ts.setCellWithoutUndoRegistration(rowIndex, columnName, newValue))
			Else
				oldValue = previousValue
			End If
			If orderIsSignificant Then
				'determine new order and save to new
				ts.resort()
				newOrdering = ts.listOrdering
				'restore old order
				ts.listOrdering = oldOrdering
			End If
			_canUndo = True
			dsFileUtil.autosave()
		End Sub

		Public Overrides Function getPresentationName() As String
			Return "Edit Cell"
		End Function

		Public Overrides Sub undo()
			MyBase.undo()
			If _canUndo Then
				' In undo, redo and the constructor alike, the cell is written while the old
				' ordering is in place, so rowIndex is always applied under the same ordering.
				If orderIsSignificant Then
					'restore old order
					ts.listOrdering = oldOrdering
				End If
				ts.setCellWithoutUndoRegistration(rowIndex, columnName, oldValue) 'perform undo
				_canUndo = False
				_canRedo = True
			End If
			dsFileUtil.autosave()
		End Sub

		Public Overrides Sub redo()
			MyBase.redo()
			If _canRedo Then
				ts.setCellWithoutUndoRegistration(rowIndex, columnName, newValue) 'perform redo
				If orderIsSignificant Then
					'restore new order
					ts.listOrdering = newOrdering
				End If
				_canUndo = True
				_canRedo = False
			End If
			dsFileUtil.autosave()
		End Sub

	End Class
End Namespace
