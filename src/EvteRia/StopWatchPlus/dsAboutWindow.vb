Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Shows the program's name, version and build number.
''' </summary>
Public Class dsAboutWindow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        versionLabel.Text = dsStopWatchApp.versionNumberString & vbCrLf & "Build " & dsStopWatchApp.buildNumber.ToString
    End Sub

End Class
End Namespace
