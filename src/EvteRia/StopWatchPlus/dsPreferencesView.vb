Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Edits the time sheet file. OK hands the path to dsFileUtil.setTimeSheetFilePath, which keeps
''' the old one unless the file can be created, read and written; Cancel changes nothing.
''' </summary>
Public Class dsPreferencesView
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        timeSheetFileTextBox.Text = dsPreferences.Prefs.timeSheetFilePath
    End Sub

    Private Sub chooseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chooseButton.Click
        timeSheetFileDialog.FileName = timeSheetFileTextBox.Text
        If timeSheetFileDialog.ShowDialog(Me) = DialogResult.OK Then
            timeSheetFileTextBox.Text = timeSheetFileDialog.FileName
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        dsFileUtil.setTimeSheetFilePath(timeSheetFileTextBox.Text)
    End Sub

End Class
End Namespace
