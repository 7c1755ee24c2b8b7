<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests share singletons such as the time sheet and the timer window, which is why parallel
''' test runs are switched off for the whole assembly.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsUnlicensedWithTheDemoTimeSheetAndTimers()
        Dim window As Timesheet = Demo.start()

        ' The demo data has four entries totalling 07:30:00 and two timers, which timerFromIndex
        ' numbers from 1.
        Assert.False(dsStopWatchApp.isAuthorized())
        Assert.Equal(4, dsTimeSheet.sharedTimeSheet.size())
        Assert.Equal("07:30:00", window.totalTimeSelected().ToString())
        Assert.Equal("ACME drafting", dsTimerArray.TimerArray.timerFromIndex(1).title)
        Assert.Equal("Zenith calls", dsTimerArray.TimerArray.timerFromIndex(2).title)
    End Sub

    <Fact>
    Public Sub AMoveReplacesTheFileThereAndAnErrorKeepsItsMessage()
        Dim source As String = IO.Path.GetTempFileName()
        Dim target As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(source, "new")
        ' The move succeeds even though GetTempFileName already created the target file.
        dsFileUtil.moveFileOverwriting(source, target)
        Assert.Equal("new", IO.File.ReadAllText(target))
        IO.File.Delete(target)

        Dim written As New IO.StringWriter()
        Dim standardOut As IO.TextWriter = Console.Out
        ' displayError writes its message to standard output. The output is captured by swapping
        ' Console.Out, which is restored before the assert.
        Console.SetOut(written)
        dsErrorDisplay.getInstance().displayError("The time sheet could not be saved", Nothing)
        Console.SetOut(standardOut)
        Assert.Contains("The time sheet could not be saved", written.ToString())
    End Sub
End Class
