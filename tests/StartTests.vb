<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub StartsUnlicensedWithTheDemoTimeSheetAndTimers()
        Dim window As Timesheet = Timesheet.timesheetWindow

        Assert.False(dsStopWatchApp.isAuthorized())
        Assert.Equal(4, dsTimeSheet.sharedTimeSheet.size())
        Assert.Equal("4", window.entryCountToDisplay())
        dsTimerWindow.stopwatchWindow.Show()
        Assert.Equal(2, dsTimerArray.TimerArray.length())
        Assert.Equal("ACME drafting", dsTimerArray.TimerArray.frontMostTimer.title)
    End Sub
End Class
