''' <summary>
''' Checks two things. The About window's label holds the version string and the build number. The
''' Preferences view commits a time sheet path on OK and creates that file, while Cancel leaves the
''' stored path untouched even after the text box was changed.
''' </summary>
Public Class AboutPreferencesTests
    <Fact>
    Public Sub AboutShowsTheVersionAndBuild()
        Dim about As New dsAboutWindow

        Assert.Contains("StopWatch Plus 1.0.9", about.versionLabel.Text)
        Assert.Contains("114", about.versionLabel.Text)
    End Sub

    <Fact>
    Public Sub PreferencesSetAUsableTimeSheetFileOnOKAndNothingOnCancel()
        Demo.start()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "prefs-test", "sheet.txt")
        Dim view As New dsPreferencesView
        view.Show()
        view.timeSheetFileTextBox.Text = file
        view.OKButton.PerformClick()
        view.Hide()
        Assert.Equal(file, dsPreferences.Prefs.timeSheetFilePath)
        Assert.True(IO.File.Exists(file))

        Dim cancelled As New dsPreferencesView
        cancelled.Show()
        ' A fresh view reads its text from the stored preferences, so this also confirms that the
        ' OK above saved the path.
        Assert.Equal(file, cancelled.timeSheetFileTextBox.Text)
        cancelled.timeSheetFileTextBox.Text = file & ".other"
        cancelled.myCancelButton.PerformClick()
        cancelled.Hide()
        Assert.Equal(file, dsPreferences.Prefs.timeSheetFilePath)
    End Sub
End Class
