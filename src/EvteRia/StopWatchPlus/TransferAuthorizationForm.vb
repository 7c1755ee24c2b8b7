Option Strict On

Imports System.ComponentModel

Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class TransferAuthorizationForm
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	'transferStr is used to hold our transfer information after the transfer
	'takes place
	Dim transferStr As String = ""

	'transferred indicates whether or not the transfer has taken place yet
	Dim transferred As Boolean = False

	Private Sub transferButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles transferButton.Click
		Dim reg As New dsRegistration("SWP", "SWP93007", dsMachineID.machineID())
		Dim corrected As New dsRegistration("SWP", "SWP93007", reg.correctAuthCode())
        transferStr = corrected.correctAuthCode()

		Dim myName As String = Application.ExecutablePath

		Try
			If dsFileUtil.canWriteToAuthCodeFile() = False Then
				Throw New UnauthorizedAccessException("Can't write authorization")
			End If

            dsFileUtil.deleteFile(dsPreferences.Prefs.authorizationPath)
			transferred = True
            TransferCodeTextBox.Text = corrected.correctAuthCode()

            dsPreferences.Prefs.eraseAuthCode()
            dsFileUtil.autosave()

			'disable this button now -- what once was cancel is now quit.
			cancelOrQuitButton.Text = "Quit"
			submitButton.Enabled = True
			transferButton.Enabled = False
		Catch ex As UnauthorizedAccessException
			MsgBox("It appears you do not have privileges to complete the transfer.  Please login as administrator and try again.")
		End Try
	End Sub

	Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelOrQuitButton.Click
        ' If user hasn't transferred yet, we will simply return to the stopWatchForm
        ' and do nothing.
        ' If user has transferred, then we should exit the app.
        If (transferred) Then
            Application.Exit()
        Else
            visible = False
            Me.Close()
        End If
    End Sub

    Private Sub submitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles submitButton.Click
        Dim reg As dsPreferences = dsPreferences.Prefs()

        Dim subjectLine As String = "StopWatch Plus transfer registration"
        Dim toAddress As String = "unlock@vendor.example"

        Dim messageProper As String = "Please do not edit this message.  Please click the send button to send."
        Dim machineLine As String = "<machineID>" + dsMachineID.machineID() + "</machineID>"
        Dim envDataLine As String = "<envData>" + dsMachineID.envData() + "</envData>"
        Dim userLine As String = "<username>" + reg.registeredUserName + "</username>"
        Dim organizationLine As String = "<organization>" + reg.organization + "</organization>"
        Dim transferCodeLine As String = "<transferCode>" + transferStr + "</transferCode>"

        Dim message As String = messageProper + vbCrLf + vbCrLf + userLine + vbCrLf + organizationLine + vbCrLf _
        + machineLine + vbCrLf + envDataLine + vbCrLf + transferCodeLine + vbCrLf

        Dim mailString As String = "mailto:" + toAddress + "?subject=" + dsFileUtil.urlEncode(subjectLine) + "&body=" + dsFileUtil.urlEncode(message)
        Try
            dsFileUtil.openURL(mailString)
        Catch ex As Exception
            'eat it.
        End Try

    End Sub

    Private Sub TransferRegistrationForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'if someone closes us (via the toolbox, e.g.), cancel the closing
        'unless transfer has occurred
        e.Cancel = True
        If (transferred) Then
            e.Cancel = False
        End If
    End Sub

End Class
End Namespace
