' Asks the user to confirm deleting a list of timers through one shared modal dialog. The shared
' display functions put the list into the instance from getInstance and show it modally, returning
' the dialog result.
Imports StopWatchPlus.EvteRia.StopWatchPlus.dsTimerWindow

Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class saveMultiTimersDialog
    Private Shared _saveMultiTimersDialog As saveMultiTimersDialog

    ''' <summary>
    ''' Creates the dialog on first use and then keeps returning that same instance.
    ''' </summary>
    Public Shared Function getInstance() As saveMultiTimersDialog
        If _saveMultiTimersDialog Is Nothing Then
            _saveMultiTimersDialog = New saveMultiTimersDialog()
        End If
        Return _saveMultiTimersDialog
    End Function

    Public Shared Function display(ByVal timerList As String) As System.Windows.Forms.DialogResult
        Return display(timerList, stopwatchWindow)
    End Function

    Public Shared Function display(ByVal timerList As String, ByVal aboveWindow As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
        ' Replaces the whole text on each call, so lists from earlier calls do not pile up.
        getInstance().TimerListTextBox.Text = "The following timers will be deleted:" + vbCrLf + timerList

        Return getInstance().ShowDialog(aboveWindow)
    End Function


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerListTextBox.TextChanged

    End Sub

    Private Sub saveMultiTimersDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any instance that loads becomes the shared one, even one created outside getInstance.
        _saveMultiTimersDialog = Me
    End Sub
End Class
End Namespace
