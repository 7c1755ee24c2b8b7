' Reports problems through one lazily created shared instance. displayError adds a fixed prefix
' and, when an exception is given, appends its message and stack trace via messageForException.
' displayMessage and displayModalMessage both show a blocking message box with an OK button and a
' Stop icon.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsErrorDisplay

    Private Shared _errorDisplay As dsErrorDisplay

    Public Shared Function getInstance() As dsErrorDisplay

        If _errorDisplay Is Nothing Then _errorDisplay = New dsErrorDisplay

        Return _errorDisplay

    End Function

    Public Shared Function messageForException(ByVal preamble As String, ByVal e As Exception) As String

        Return preamble + " " + e.Message() + vbNewLine + " stack trace: " + e.StackTrace()

    End Function


    ''' <summary>
    ''' Private, so getInstance is the only way to get an instance.
    ''' </summary>
    Private Sub New()


    End Sub

    Public Sub displayError(ByVal errorMessage As String, ByVal e As Exception)
        ' Output goes only to the console, so the user sees nothing.
        If e Is Nothing Then
            Console.WriteLine("StopWatch error: " + errorMessage)
        Else
            Console.WriteLine(messageForException("StopWatch error: " + errorMessage, e))
        End If

    End Sub

    Public Sub displayMessage(ByVal errorMessage As String, ByVal errorTitle As String)

        displayModalMessage(errorMessage, errorTitle)

    End Sub

    Public Sub displayModalMessage(ByVal errorMessage As String, ByVal errorTitle As String)

        System.Windows.Forms.MessageBox.Show(errorMessage, errorTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)

    End Sub

End Class
End Namespace
