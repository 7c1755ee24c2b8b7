' Shows a one-button welcome window whose icon comes from an embedded resource and whose text
' depends on whether the app is authorized; the button only closes it.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class WelcomeForm
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.Close()
	End Sub

	Private Sub WelcomeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Icon = dsFileUtil.iconFromResourceName("StopWatch.ico")

		' Authorization is checked on each load, so the message reflects the state at the moment
		' the form opens.
		If (dsStopWatchApp.isAuthorized()) Then
			WelcomeTextBox.Text = "Welcome to StopWatch Plus!  We welcome your feedback at support@vendor.example.  Thank you, and enjoy!"
		Else
			WelcomeTextBox.Text = "Welcome to the StopWatch Plus demo!  Certain functions (notably saving results to file) are disabled in the demo.  We welcome your feedback at support@vendor.example.  Thank you, and enjoy!"
		End If
	End Sub
End Class
End Namespace
