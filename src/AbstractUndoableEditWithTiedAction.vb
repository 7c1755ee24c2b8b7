' Undoable edit whose own work lives in the subclass's trueUndo and trueRedo, optionally chained
' to a second edit that runs in a set order. undo and redo first call the base versions, which
' check and flip the done flag or throw, then run the own action and the tied one in the order
' that tiedActionTiming picks.
Namespace StopWatchPlus
Public MustInherit Class AbstractUndoableEditWithTiedAction
    Inherits AbstractUndoableEdit

    Private _tiedAction As AbstractUndoableEdit
    Private _tiedActionTiming As Integer

    Public Const NATURAL_FIRST As Integer = 0 'order natural to the current action
    Public Const NATURAL_SECOND As Integer = 1 'undo order should be the reverse of the current action
    Public Const ALWAYS_FIRST As Integer = 2 'regardless of the action, tied action should be undone first and redone first
    ''' <summary>
    ''' ALWAYS_SECOND mirrors ALWAYS_FIRST: the tied action is undone and redone after this edit's
    ''' own action.
    ''' </summary>
    Public Const ALWAYS_SECOND As Integer = 3

    Public MustOverride Sub trueUndo()
    Public MustOverride Sub trueRedo()


    Protected Sub New()
    End Sub
    Public Property tiedAction() As AbstractUndoableEdit
        Get
            Return _tiedAction
        End Get
        Set(ByVal Value As AbstractUndoableEdit)
            _tiedAction = Value
        End Set
    End Property

    Public Property tiedActionTiming() As Integer
        Get
            Return _tiedActionTiming
        End Get
        Set(ByVal Value As Integer)
            _tiedActionTiming = Value
        End Set
    End Property


    Public Overrides Sub undo()
        MyBase.undo()
        If Not tiedAction Is Nothing Then
            ' With NATURAL_FIRST the own action is undone before the tied one and redone after it.
            ' A timing outside the four constants matches neither branch, so only the done flag
            ' changes.
            If tiedActionTiming = NATURAL_FIRST Or tiedActionTiming = ALWAYS_SECOND Then
                trueUndo()
                tiedAction.undo()
            ElseIf tiedActionTiming = NATURAL_SECOND Or tiedActionTiming = ALWAYS_FIRST Then
                tiedAction.undo()
                trueUndo()
            End If
        Else
            trueUndo()
        End If
    End Sub

    Public Overrides Sub redo()
        MyBase.redo()
        If Not tiedAction Is Nothing Then
            If tiedActionTiming = NATURAL_FIRST Or tiedActionTiming = ALWAYS_FIRST Then
                tiedAction.redo()
                trueRedo()
            ElseIf tiedActionTiming = NATURAL_SECOND Or tiedActionTiming = ALWAYS_SECOND Then
                trueRedo()
                tiedAction.redo()
            End If
            
        Else
            trueRedo()
        End If
    End Sub

End Class
End Namespace
