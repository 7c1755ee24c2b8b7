Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class AuthorizationForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub SubmitRegistrationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmitRegistrationButton.Click
        Dim prefs As dsPreferences = dsPreferences.Prefs()
        setRegistrationValues()

        Dim subject As String = "StopWatch Plus registration info"
        Dim recipient As String = "unlock@vendor.example"
        Dim introMessage As String = "Please do not edit this message.  Please click the send button to send."
        Dim IDString As String = "<machineID>" & dsMachineID.machineID() & "</machineID>"
        Dim envData As String = "<envData>" & dsMachineID.envData() & "</envData>"
        Dim nameString As String = "<username>" & prefs.registeredUserName & "</username>"
        Dim orgString As String = "<organization>" & prefs.organization & "</organization>"

        Dim body As String = introMessage & vbCrLf & vbCrLf & nameString & vbCrLf & orgString & vbCrLf & IDString & vbCrLf & envData & vbCrLf
        Dim mailTo As String = "mailto:" & recipient & "?subject=" & dsFileUtil.urlEncode(subject) & "&body=" & dsFileUtil.urlEncode(body)
        Try
            dsFileUtil.openURL(mailTo)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub setRegistrationValues()
        Dim prefs As dsPreferences = dsPreferences.Prefs()

        prefs.authCode = Me.AuthorizationCodeTextBox.Text
        prefs.organization = Me.OrganizationTextBox.Text
        prefs.registeredUserName = Me.NameTextBox.Text

        dsFileUtil.savePrefs()
    End Sub

    Private Sub DemoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DemoButton.Click
        Me.Visible = False
        dsStopWatchApp.runInDemoMode = True

        dsKnownRecordItems.KnownItems().clear()
        dsTimeSheet.sharedTimeSheet().clearWithoutUndoRegistration()
        dsFileUtil.loadTable()

        Timesheet.timesheetWindow.Visible = True
        dsTimerWindow.stopwatchWindow.Visible = True

        setRegistrationValues()
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' End rather than Application.Exit: under Mono that disposes the Time Sheet in the middle
        ' of its Load, which shows this window, and the start then fails.
        End
    End Sub

    Private Sub AuthorizeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuthorizeButton.Click
        setRegistrationValues()
        If (dsStopWatchApp.isAuthorized()) Then
            dsKnownRecordItems.KnownItems().clear()
            dsTimeSheet.sharedTimeSheet().clearWithoutUndoRegistration()
            dsFileUtil.loadTable()
            Me.Visible = False

            Timesheet.timesheetWindow.Visible = True
            dsTimerWindow.stopwatchWindow.Visible = True
        End If
    End Sub

    Private Sub AuthorizationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = dsFileUtil.iconFromResourceName("StopWatch.ico")
        MachineIDTextBox.Text = dsMachineID.machineID()
        AuthorizationCodeTextBox.Text = dsPreferences.Prefs().authCode
        OrganizationTextBox.Text = dsPreferences.Prefs().organization
        NameTextBox.Text = dsPreferences.Prefs().registeredUserName
    End Sub

    Private Sub AuthorizationForm_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If (dsStopWatchApp.isAuthorized()) Then
            Exit Sub
        End If
        End
    End Sub
End Class
End Namespace
