' Exception that undo throws when canUndo reports False.
Namespace StopWatchPlus
Public Class CannotUndoException
    Inherits Exception

    Public Sub New()

    End Sub
End Class
End Namespace
