' Groups child edits into one undoable unit: while in progress, addEdit appends children, and
' endEdit closes the group; only then can it be undone or redone. Undo walks the children newest
' first and redo oldest first, so each child sees the state it was built against. Labels come from
' the newest child and significance from any child, and die kills every child before itself.
Namespace StopWatchPlus
Public Class CompoundEdit
    Inherits AbstractUndoableEditWithTiedAction

    Protected edits As ArrayList
    ''' <summary>
    ''' Stays True until endEdit. Until then canUndo and canRedo report False and addEdit keeps
    ''' accepting children.
    ''' </summary>
    Private inProgress As Boolean = True

    Public Sub New()
        edits = New ArrayList()
    End Sub

    Public Overrides Function addEdit(ByVal anEdit As UndoableEdit) As Boolean
        If inProgress Then
            edits.Add(anEdit)
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function canRedo() As Boolean
        If MyBase.canRedo Then
            Return Not isInProgress()
        Else
            Return False
        End If

    End Function


    Public Overrides Function canUndo() As Boolean
        If MyBase.canUndo() Then
            Return Not isInProgress()
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Kills the child edits newest first, then itself.
    ''' </summary>
    Public Overrides Sub die()
        Dim i As Integer
        For i = edits.Count - 1 To 0 Step -1
            Dim e As UndoableEdit = CType(edits(i), UndoableEdit)
            e.die()
        Next
        MyBase.die()

    End Sub

    Public Overridable Sub endEdit()
        inProgress = False

    End Sub

    Public Overrides Function getPresentationName() As String
        Return lastEdit.getPresentationName()
    End Function


    Public Overrides Function getRedoPresentationName() As String
        Return lastEdit.getRedoPresentationName()
    End Function


    Public Overrides Function getUndoPresentationName() As String
        Return lastEdit.getUndoPresentationName()
    End Function

    Public Function isInProgress() As Boolean
        Return inProgress
    End Function


    ''' <summary>
    ''' An empty group, or one holding only insignificant children, reports False.
    ''' </summary>
    Public Overrides Function isSignificant() As Boolean
        Dim e As UndoableEdit
        For Each e In edits
            If e.isSignificant() Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns Nothing for an empty group rather than throwing.
    ''' </summary>
    Public Function lastEdit() As UndoableEdit
        Dim count As Integer = edits.Count
        If count = 0 Then
            Return Nothing
        Else
            Return CType(edits(count - 1), UndoableEdit)
        End If

    End Function

    Public Overrides Sub trueRedo()
        Dim e As UndoableEdit
        For Each e In edits
            e.redo()
        Next
    End Sub

    Public Overrides Sub trueUndo()

        Dim e As UndoableEdit
        ' Reverse order: a group that added A then B undoes B, then A.
        For i As Integer = edits.Count - 1 To 0 Step -1
            e = CType(edits(i), UndoableEdit)
            e.undo()
        Next


    End Sub

End Class
End Namespace
