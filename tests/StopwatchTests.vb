''' <summary>
''' Exercises the stopwatch window and its timers. Starting and stopping accumulates run time and
''' colours running rows, and timer state round-trips through XML. The drawer slides beside the
''' window, timers are added, deleted, renumbered and cycled, and the job fields follow the current
''' timer. ui restarts the demo state and selects list row 0, so each test begins on the ACME
''' drafting timer; several tests end by restoring a timer's time or the timer list for the tests
''' after them.
''' </summary>
Public Class StopwatchTests
    Private Shared Function ui() As dsTimerUI
        Demo.start()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow
        window.timerUI.selectTCFromList(0)
        Return window.timerUI
    End Function

    <Fact>
    Public Sub StartStopAddsUpEveryRunAndShowsRunningTimersGreen()
        Dim swui As dsTimerUI = ui()
        swui.selectTCFromList(1)
        Dim t As dsTimer = swui.timer

        ' startTime is in milliseconds. Moving it back 5000 makes the first run last 5 s, and the
        ' second run, restarted and then moved back 3000, adds 3 s, for a total of 8.
        swui.startStop(Nothing)
        t.startTime = dsDateTimeConversion.currentTimeMillis() - 5000
        ' While the timer runs, its list row is green and the refresh timer is on; after the final
        ' stop both revert.
        Assert.Equal(Color.Green, dsTimerWindow.stopwatchWindow.timerList.Items(1).ForeColor)
        Assert.True(dsTimerWindow.stopwatchWindow.timeRefresher.Enabled)
        swui.startStop(Nothing)
        swui.startStop(Nothing)
        t.startTime = dsDateTimeConversion.currentTimeMillis() - 3000
        swui.startStop(Nothing)

        Assert.False(t.running)
        Assert.Equal(8, t.timeRunningInSeconds)
        Assert.Equal(Color.Black, dsTimerWindow.stopwatchWindow.timerList.Items(1).ForeColor)
        Assert.False(dsTimerWindow.stopwatchWindow.timeRefresher.Enabled)
        ' clear zeroes the accumulated time, and the list cell then shows 00:00.
        swui.clear(Nothing)
        Assert.Equal(0, t.timeRunningInSeconds)
        Assert.Equal("00:00", dsTimerWindow.stopwatchWindow.timerList.Items(1).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub TheMenuItemStartsAndStopsAndCtrlShiftSpaceIsLeftToTheWindow()
        Dim swui As dsTimerUI = ui()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow
        Dim browser As dsTimerBrowser = CType(swui.browser, dsTimerBrowser)

        window.startStopTimerMenuItem.PerformClick()
        Assert.True(swui.timer.running)
        Assert.True(window.timeRefresher.Enabled)
        ' Ctrl+Shift+Space passed to the browser's key handler leaves the timer running.
        browser.keyDown(Nothing, New KeyEventArgs(Keys.Space Or Keys.Control Or Keys.Shift))
        Assert.True(swui.timer.running)
        window.startStopTimerMenuItem.PerformClick()
        Assert.False(swui.timer.running)
        ' 1500000 ms puts back the 25 minutes this timer holds in the demo data.
        swui.timer.timeRunning = 1500000
    End Sub

    <Fact>
    Public Sub TimeBasisIsSavedForRunningAndStoppedTimersAndReadBack()
        ' The running timer has 4000 ms banked and was started 6000 ms ago, so its copy reads back
        ' as running with 10 s. The stopped timer stores its 7000 ms as timeBasis and reads back
        ' as 7 s.
        Dim running As New dsTimer(Nothing)
        running.timeRunning = 4000
        running.startTimer()
        running.startTime = dsDateTimeConversion.currentTimeMillis() - 6000
        Dim stopped As New dsTimer(Nothing)
        stopped.timeRunning = 7000

        Dim runningCopy As New dsTimer(Nothing)
        runningCopy.initWithXML(running.toXML().ToString())
        Dim stoppedCopy As New dsTimer(Nothing)
        ' initWithXML accepts the entity itself as well as its text.
        stoppedCopy.initWithXML(stopped.toXML())

        Assert.True(runningCopy.running)
        Assert.Equal(10, runningCopy.timeRunningInSeconds)
        Assert.False(stoppedCopy.running)
        Assert.Equal("7000", stopped.toXML().getChildValue("timeBasis"))
        Assert.Equal(7, stoppedCopy.timeRunningInSeconds)

        Dim monthLong As New dsTimer(Nothing)
        ' 2592000000 ms exceeds the Integer range, yet it must read back as 2592000 s without
        ' overflowing.
        monthLong.initWithXML("<timer><started>false</started><timeBasis>2592000000</timeBasis></timer>")
        Assert.Equal(2592000, monthLong.timeRunningInSeconds)
    End Sub

    <Fact>
    Public Sub TheDrawerSlidesOutBesideTheWindowAndBack()
        ui()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow
        Dim drawer As EvteRia.StopWatchPlus.dsTimerDrawer = EvteRia.StopWatchPlus.dsTimerDrawer.timerDrawer
        Dim left As Integer = window.Left
        drawer.closeDrawer()
        Assert.False(drawer.drawerOpen)

        ' With the window 10 pixels from the right edge of the virtual screen, the drawer opens to
        ' the left, 214 pixels left of the window. Back at its old place, the window gets the
        ' drawer on the right.
        window.Left = SystemInformation.VirtualScreen.Right - window.Width - 10
        Dim slide As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        drawer.toggleDrawer()

        ' The slide finishes inside toggleDrawer, and it must take under 400 ms.
        Assert.True(slide.ElapsedMilliseconds < 400, "the slide stalled")
        Assert.Equal(EvteRia.StopWatchPlus.dsTimerDrawer.LEFT_OPEN, drawer.sideOpen)
        Assert.Equal(window.Left - 214, drawer.Left)
        drawer.toggleDrawer()
        Assert.False(drawer.Visible)
        window.Left = left
        drawer.openDrawer()
        Assert.Equal(EvteRia.StopWatchPlus.dsTimerDrawer.RIGHT_OPEN, drawer.sideOpen)
    End Sub

    <Fact>
    Public Sub AddingATimerPutsItsTimeAndJobOnTheSheetAndClearsIt()
        Dim swui As dsTimerUI = ui()

        ' add puts the timer's 25 minutes and job fields, dated today, on the sheet at row 4, the
        ' end of the date-sorted demo sheet, and then zeroes the timer. The fields run date,
        ' duration, employee, job, fee code, description.
        swui.timerController.add()

        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Assert.Equal(dsDate.today().ToString() & vbTab & "00:25:00" & vbTab & "JS" & vbTab & "ACME" & vbTab & "DR" & vbTab & "Drafting the elevations", ts(4).ToString())
        Assert.Equal(0, swui.timer.timeRunningInSeconds)
        swui.timer.timeRunning = 1500000
    End Sub

    <Fact>
    Public Sub ANewTimerIsNumberedListedAndSelected()
        Dim swui As dsTimerUI = ui()

        ' The new timer is titled by its number, appended to the list and selected. selectedRow
        ' counts from 0, so row 2 is the third timer.
        dsStopWatchApp.sharedApp.newTimer()

        Assert.Equal(3, dsTimerArray.TimerArray.length())
        Assert.Equal("Timer 3", swui.timer.title)
        Assert.Equal("Timer 3", dsTimerWindow.stopwatchWindow.timerList.Items(2).Text)
        Assert.Equal(2, swui.browser.selectedRow)
        ' The extra timer is removed by its number and the list is refreshed for later tests.
        dsTimerArray.TimerArray.removeTimerController(3)
        dsTimerWindow.stopwatchWindow.refreshTimerList()
    End Sub

    <Fact>
    Public Sub NextAndPreviousWrapAround()
        Dim swui As dsTimerUI = ui()

        ' Previous from the first timer wraps to the last, and next from the last wraps back to
        ' number 1.
        swui.previousTimer()
        Assert.Equal("Zenith calls", swui.timer.title)
        swui.nextTimer()
        Assert.Equal("ACME drafting", swui.timer.title)
        Assert.Equal(1, dsTimerArray.TimerArray.frontMostTimerController.number)
    End Sub

    <Fact>
    Public Sub JobFieldsBelongToTheCurrentTimer()
        Dim swui As dsTimerUI = ui()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow

        ' syncValues stores the typed employee in timer 1's record. Switching then loads timer 2's
        ' own fields into the window, and switching back shows QQ again.
        window.empEdit.Text = "QQ"
        swui.syncValues()
        swui.nextTimer()

        Assert.Equal("MB", window.empEdit.Text)
        Assert.Equal("PH", window.feeEdit.Text)
        Assert.Equal("Client calls", window.descEdit.Text)
        Assert.Equal("QQ", dsTimerArray.TimerArray.timerFromIndex(1).getRecord().employee.ToString())
        Assert.Equal("MB", dsTimerArray.TimerArray.timerFromIndex(2).getRecord().employee.ToString())
        swui.previousTimer()
        Assert.Equal("QQ", window.empEdit.Text)
        ' JS is put back as the first timer's employee.
        window.empEdit.Text = "JS"
        swui.syncValues()
    End Sub

    <Fact>
    Public Sub DeletingSelectedTimersCanFirstAddThemToTheSheet()
        Dim swui As dsTimerUI = ui()
        dsStopWatchApp.sharedApp.newTimer()
        swui.timer.timeRunning = 4000
        Dim browser As dsTimerBrowser = CType(swui.browser, dsTimerBrowser)

        ' With True, the selected new timer's 4 s is first added to the sheet as entry 4 and then
        ' the timer is removed. Two timers remain, and Zenith calls becomes current.
        Assert.True(browser.deleteSelectedRows(True))

        Assert.Equal(2, dsTimerArray.TimerArray.length())
        Assert.Equal(2, dsTimerWindow.stopwatchWindow.timerList.Items.Count)
        Assert.Equal("00:00:04", dsTimeSheet.sharedTimeSheet.getCell(4, "duration").toStringDS)
        Assert.Equal("Zenith calls", swui.timer.title)
        dsStopWatchApp.sharedApp.newTimer()
        dsStopWatchApp.sharedApp.newTimer()
        ' With four timers, row 2 is deleted without touching the sheet and the selection stays on
        ' row 2, now the former fourth timer. The last call deletes that one too, leaving two
        ' timers.
        browser.selectRow(2)
        Assert.True(browser.deleteSelectedRows(False))
        Assert.Equal(New Integer() {2}, browser.selectedRows)
        browser.deleteSelectedRows(False)
    End Sub

    <Fact>
    Public Sub RemovingATimerRenumbersTheOnesAfterIt()
        ui()
        Dim timers As dsTimerArray = dsTimerArray.TimerArray
        ' Controllers made with Nothing get numbers 3 and 4 when added, and removing number 3
        ' renumbers the fourth to 3.
        Dim third As New dsTimerController(Nothing, Nothing)
        Dim fourth As New dsTimerController(Nothing, Nothing)
        timers.addTimerController(third)
        timers.addTimerController(fourth)

        timers.removeTimerController(3)

        Assert.Equal(3, fourth.number)
        Assert.Equal(3, timers.length())
        timers.removeTimerController(3)
    End Sub

    <Fact>
    Public Sub SimpleModeHidesTheJobFieldsAndDetailModeShowsThem()
        ui()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow

        ' Simple mode shrinks the window to 167 pixels, hides the job fields and records the mode
        ' in the timer array. Detail mode restores 334 and shows them.
        window.switchToNonDetailMode()
        Assert.Equal(167, window.Height)
        Assert.False(window.empEdit.Visible)
        Assert.False(dsTimerArray.TimerArray.detailMode)
        window.switchToDetailMode()
        Assert.Equal(334, window.Height)
        Assert.True(window.empEdit.Visible)
    End Sub

    <Fact>
    Public Sub TheWindowFrameIsSavedUnderTheNameItIsReadBy()
        ui()
        Dim window As dsTimerWindow = dsTimerWindow.stopwatchWindow
        window.Left = 140
        window.Top = 90
        ' Only the windowFrame child is copied into a fresh timers entity. Reading it back must
        ' place the window at 140, 90 from that name alone, while the two existing timers stay.
        Dim saved As New dsXMLEntity("timers")
        saved.addChild("windowFrame", dsTimerArray.TimerArray.toXML().getChildValue("windowFrame"))

        window.Left = 10
        window.Top = 20
        dsTimerArray.TimerArray.initWithXML(saved.ToString())

        Assert.Equal(140, window.Left)
        Assert.Equal(90, window.Top)
        Assert.Equal(2, dsTimerArray.TimerArray.length())
    End Sub
End Class
