' Contract for a timer window. It shows time strings and start/stop button state, and saves or
' restores its frame as a string. It exposes its timer, controller and browser, fills the job,
' employee, fee code and description edits, and receives application activate and resign
' notifications.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsTimerUI
	Sub displayTime(ByVal timeString As String)
	Sub displaySaveBeforeCloseDialog()
	Sub setStartStopButtonTitle(ByVal title As String)
	Sub setStartStopButtonToStarted()
	Sub setStartStopButtonToStopped()
	Sub refresh()
	Sub refreshBrowserList()

	Function windowFrameString() As String
	Sub setWindowFrameFromString(ByVal windowFrameString As String)
	Sub bringWindowToFront()

	ReadOnly Property inDetailMode() As Boolean
	ReadOnly Property timerController() As dsTimerController
	Property timer() As dsTimer
	ReadOnly Property browser() As IdsTimerBrowser

	Sub setJobNumberEdit(ByVal jobNumber As String)
	Sub setEmployeeEdit(ByVal employee As String)
	Sub setFeeCodeEdit(ByVal feeCode As String)
	Sub setDescriptionEdit(ByVal description As String)
	Sub selectTimerController(ByVal number As Integer)

	Sub applicationDidBecomeActive()
	Sub applicationDidResignActive()

End Interface
End Namespace
