' Exception that only adds a parameterless constructor to Exception.
Namespace StopWatchPlus
Public Class ClassCastException
    Inherits Exception
    Public Sub New()
    End Sub
End Class
End Namespace
