' Base undoable edit built on two flags, alive and hasBeenDone: undo and redo flip the done flag
' only while the edit is alive and in the matching state, and throw otherwise. By default it
' merges nothing, counts as significant, and builds undo or redo labels from the presentation name
' plus a shared suffix. Calling die blocks both directions for good.
Namespace StopWatchPlus
Public Class AbstractUndoableEdit
    Implements UndoableEdit

    Protected Shared RedoName As String
    Protected Shared UndoName As String
    ''' <summary>
    ''' Starts True because an edit is created after its action has already happened, so the first
    ''' legal call is undo.
    ''' </summary>
    Protected hasBeenDone As Boolean = True

    Protected alive As Boolean = True


    ''' <summary>
    ''' Returning False tells a caller that this edit never absorbs a following edit.
    ''' </summary>
    Public Overridable Function addEdit(ByVal anEdit As UndoableEdit) As Boolean Implements UndoableEdit.addEdit
        Return False
    End Function

    Public Overridable Function canRedo() As Boolean Implements UndoableEdit.canRedo
        Return alive And Not (hasBeenDone)
    End Function

    Public Overridable Function canUndo() As Boolean Implements UndoableEdit.canUndo
        Return alive And hasBeenDone
    End Function

    ''' <summary>
    ''' Nothing sets alive back to True, so once dead both canUndo and canRedo stay False.
    ''' </summary>
    Public Overridable Sub die() Implements UndoableEdit.die
        alive = False
    End Sub

    Public Overridable Function getPresentationName() As String Implements UndoableEdit.getPresentationName
        Return ""
    End Function

    Public Overridable Function getRedoPresentationName() As String Implements UndoableEdit.getRedoPresentationName

        If getPresentationName() Is "" Then
            Return RedoName
        Else
            Return getPresentationName() & " " & RedoName
        End If
    End Function

    Public Overridable Function getUndoPresentationName() As String Implements UndoableEdit.getUndoPresentationName
        If getPresentationName() Is "" Then
            Return UndoName
        Else
            Return getPresentationName() & " " & UndoName
        End If
    End Function

    Public Overridable Function isSignificant() As Boolean Implements UndoableEdit.isSignificant
        Return True
    End Function

    Public Overridable Sub redo() Implements UndoableEdit.redo
        If Not canRedo() Then
            Throw New CannotRedoException()
        Else
            hasBeenDone = True
        End If
    End Sub

    Public Overridable Function replaceEdit(ByVal anEdit As UndoableEdit) As Boolean Implements UndoableEdit.replaceEdit
        Return False
    End Function

    Public Overridable Sub undo() Implements UndoableEdit.undo
        If Not canUndo() Then
            Throw New CannotUndoException
        Else
            hasBeenDone = False
        End If
    End Sub
End Class
End Namespace
