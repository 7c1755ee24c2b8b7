Option Explicit On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
	Public Class dsTimerController 'Timer's don't know their numbers but the overall TimerArray does
		Private _ui As IdsTimerUI
		Private _windowFrame As String = ""
		Private _number As Integer
		Private _timer As dsTimer

		Public Sub New(ByVal ui As IdsTimerUI)
			'Did the UI get created, then timer?
			Me.New(ui, Nothing)
		End Sub

		Public Sub New(ByVal timer As dsTimer) 'Convenience Constructor
			'Did the Timer get Initilized from XML, then created UI?
			Me.New(Nothing, timer)
		End Sub

		''' <summary>
		''' Either builds a fresh timer bound to this controller or adopts the given one, taking its
		''' saved frame and pointing it back here. The record handler is attached in both cases.
		''' </summary>
		Public Sub New(ByVal ui As IdsTimerUI, ByVal timer As dsTimer)
			If timer Is Nothing Then
				_timer = New dsTimer(Me)
			Else
				_timer = timer
				windowFrame = timer.windowFrame
				timer.timerController = Me
			End If
			AddHandler _timer.getRecord().recordModified, New dsRecord.dataModified(AddressOf recordDataChanged)
			_ui = ui
		End Sub

		''' <summary>
		''' Any field edit on the timer's record marks every timer dirty and autosaves.
		''' </summary>
		Public Sub recordDataChanged(ByVal record As dsRecord, ByVal fieldName As String, ByVal oldValue As String, ByVal newValue As String)
			dsTimerArray.TimerArray().dirty = True
			dsFileUtil.autosave()
		End Sub

		Public Sub add() ' Adds the record for this timeController to the timesheet
			' Stopping first means the record is copied from a stopped timer, before the timer is
			' cleared.
			timer.stopTimer()
			Dim rec As dsRecord = timer.copyOfRecord()
			Timesheet.timesheetWindow.addEntry(rec)
			timer.clear()
			refreshTime()
			refreshStartStopButton()
		End Sub

		Public Sub clear() ' Clears the timer so that data fields are not visible
			timer.stopTimer()
			timerUI.setStartStopButtonToStopped()
			timer.clear()
			refreshTime()
		End Sub

		Public Sub startStop() ' Controls the Start/Stop button of the timer
			If Not timer.running Then
				timer.startTimer()
				refreshStartStopButton()
			Else
				' The time display is redrawn only when stopping.
				timer.stopTimer()
				refreshStartStopButton()
				refreshTime()
			End If
			dsFileUtil.autosave()
		End Sub

		Public Sub bringToFront() 'Causes this timer to go to the front and be selected in the browser
			' Does nothing unless single-window mode is on.
			If dsPreferences.Prefs().singleWindowMode Then
				selectTimer(number)
				timerUI.bringWindowToFront()
			End If
		End Sub

		''' <summary>
		''' Wraps to timer 1 past the last one; returns False when no UI is attached.
		''' </summary>
		Public Function selectNextTimer() As Boolean
			'# "Next" is defined currently as the timer window to the right of the specified timer.
			If Not timerUI Is Nothing Then
				If Not selectTimer(number + 1) Then
					Return selectTimer(1)
				Else
					Return True
				End If
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Wraps to the last timer before the first one; returns False when no UI is attached.
		''' </summary>
		Public Function selectPreviousTimer() As Boolean
			If Not timerUI Is Nothing Then
				If Not selectTimer(number - 1) Then
					Return selectTimer(dsTimerArray.TimerArray.length)
				Else
					Return True
				End If
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' timerNumber is 1-based; the browser row is that minus one. Out-of-range numbers return
		''' False without selecting, which lets the callers wrap.
		''' </summary>
		Private Function selectTimer(ByVal timerNumber As Integer) As Boolean
			Dim array As dsTimerArray = dsTimerArray.TimerArray()
			'Now adjust for difference numbering:
			Dim index As Integer = timerNumber - 1
			If array.length > index And index >= 0 Then
				timerUI.browser.selectRow(index)
				Return True
			Else
				Return False
			End If
		End Function

		Public Sub refreshTime()
			Dim tm As New dsTime(timer.timeRunningInSeconds)
			If Not timerUI Is Nothing Then
				timerUI.displayTime(tm.ToString())
			End If
		End Sub

		Public Sub refreshStartStopButton() ' Updates the Start/Stop button
			If Not timerUI Is Nothing Then
				If timer.running Then
					timerUI.setStartStopButtonToStarted()
				Else
					timerUI.setStartStopButtonToStopped()
				End If
			End If
		End Sub

		Public Sub jobDetailsUpdate() 'Tells UI to re-display the current value of the job information fields
			If Not timerUI Is Nothing Then
				Dim rec As dsRecord = _timer.copyOfRecord()
				With timerUI
					.setJobNumberEdit(rec.jobNumber.ToString())
					.setEmployeeEdit(rec.employee.ToString())
					.setFeeCodeEdit(rec.feeCode.ToString())
					' Last: each change of the description box copies all four boxes to the timer.
					.setDescriptionEdit(rec.description.ToString())
				End With
			End If
		End Sub

		Public Sub setEmployee(ByVal employee As String)
			timer.setEmployee(employee)
			dsFileUtil.autosave()
		End Sub

		Public Sub setDescription(ByVal description As String)
			timer.setDescription(description)
			dsFileUtil.autosave()
		End Sub

		Public Sub setFeeCode(ByVal feeCode As String)
			timer.setFeeCode(feeCode)
			dsFileUtil.autosave()
		End Sub

		Public Sub setJobNumber(ByVal jobNumber As String)
			timer.setJobNumber(jobNumber)
			dsFileUtil.autosave()
		End Sub

		Public Property number() As Integer
			'Returns and sets the number corresponding to this timer.
			Get
				Return _number
			End Get
			Set(ByVal Value As Integer)
				_number = Value
			End Set
		End Property

		Public Property timer() As dsTimer
			Get
				Return _timer
			End Get
			Set(ByVal value As dsTimer)
				If value Is Nothing Then
					Console.WriteLine("Caught attempt to set null timer.  Ignored.")
				Else
					' Detach from the old record first so its edits stop reaching this controller.
					If Not _timer Is Nothing Then _
							RemoveHandler _timer.getRecord().recordModified, New dsRecord.dataModified(AddressOf recordDataChanged)
					_timer = value
					AddHandler _timer.getRecord().recordModified, New dsRecord.dataModified(AddressOf recordDataChanged)
					windowFrame = value.windowFrame
					value.timerController = Me
					refreshStartStopButton()
					refreshTime()
					jobDetailsUpdate()
				End If
			End Set
		End Property

		Public Property timerUI() As IdsTimerUI
			Get
				Return _ui
			End Get
			Set(ByVal ui As IdsTimerUI)
				' Assigning a UI, even Nothing, redraws time, button and job fields from the
				' timer.
				_ui = ui
				refreshTime()
				refreshStartStopButton()
				jobDetailsUpdate()
				If Not ui Is Nothing Then _
						ui.refreshBrowserList()
			End Set
		End Property

		'# This is a pass through to the underlying TimerUI object, unless it doesn't exist (or it died?)
		Public Property windowFrame() As String
			Get
				' In multi-window mode each read replaces the cached frame with the live one from
				' the UI; otherwise the cached value stands.
				If Not dsPreferences.Prefs().singleWindowMode And Not timerUI Is Nothing Then
					_windowFrame = timerUI.windowFrameString()
				End If
				Return _windowFrame
			End Get
			Set(ByVal Value As String)
				_windowFrame = Value
			End Set
		End Property

		Private Function timesheetUI() As IdsTimeSheetUI
			Return dsTimeSheetUICF.TimeSheetUI()
		End Function
	End Class 'dsTimerController
End Namespace
