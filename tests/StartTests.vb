<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Public Sub StartsUnlicensedWithTheDemoTimeSheetAndTimers()
        Dim window As Timesheet = Demo.start()

        Assert.False(dsStopWatchApp.isAuthorized())
        Assert.Equal(4, dsTimeSheet.sharedTimeSheet.size())
        Assert.Equal("07:30:00", window.totalTimeSelected().ToString())
        Assert.Equal("ACME drafting", dsTimerArray.TimerArray.timerFromIndex(1).title)
        Assert.Equal("Zenith calls", dsTimerArray.TimerArray.timerFromIndex(2).title)
    End Sub
End Class
