' Exception that redo throws when canRedo reports False.
Namespace StopWatchPlus
Public Class CannotRedoException
    Inherits Exception

    Public Sub New()
    End Sub

End Class
End Namespace
