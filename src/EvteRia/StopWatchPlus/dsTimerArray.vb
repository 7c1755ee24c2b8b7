' Holds the app's timer controllers in order, numbered from 1, together with shared window state:
' detail mode, saved frame, drawer and timer-window visibility, and the frontmost timer.
' TimerArray returns one shared instance. addTimerController and removeTimerController keep each
' controller's number at its position plus one and tell dsStopWatchApp that the count changed.
' initWithXML rebuilds the timers and settings from a "timers" entity, and toXML writes them back
' in the same shape.
Option Explicit On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
	Public Class dsTimerArray
		Implements IdsXMLCreatable
		Private timerControllerArray As ArrayList
		Private _frontmostTimerNumber As Integer = 1
		Private _detailMode As Boolean = True 'True means full details, False means only show Time and JobNumber fields
		Private _windowFrame As String = ""
		Private _drawerOpen As Boolean = True
		Private _timerOpen As Boolean = True 'True means timer window visible
		Private Shared _ta As dsTimerArray
		Private Sub New(ByVal numTimers As Integer)
			timerControllerArray = New ArrayList(numTimers)
		End Sub

		Public Shared Function TimerArray() As dsTimerArray
			If _ta Is Nothing Then _ta = New dsTimerArray(1)
			Return _ta
		End Function

		''' <summary>
		''' Appends tc and sets its number to the new count, so numbers start at 1; the returned
		''' index is that number minus one, so the third timer gets number 3 and index 2.
		''' </summary>
		Public Function addTimerController(ByVal tc As dsTimerController) As Integer 'Returns index of tc
			timerControllerArray.Add(tc)
			tc.number = timerControllerArray.Count
			dsStopWatchApp.sharedApp.noteNumberOfTimersChanged()
			Return tc.number - 1
		End Function

		''' <summary>
		''' Takes a 1-based timer number. Only controllers after the removed one are renumbered;
		''' removing number 2 of 4 sets the former 3 and 4 to 2 and 3.
		''' </summary>
		Public Sub removeTimerController(ByVal index As Integer)
			timerControllerArray.RemoveAt(index - 1)
			For i As Integer = index - 1 To length() - 1
				CType(timerControllerArray(i), dsTimerController).number = i + 1
			Next
			dsStopWatchApp.sharedApp.noteNumberOfTimersChanged()
			dirty = True '######## New Code for Deletion Bug #1
		End Sub

		Public Sub refreshSavedFrames()
			_windowFrame = dsStopWatchApp.sharedApp.stopWatchFrame
		End Sub

		Public Sub setFrameFromString(ByVal frameString As String)
			dsStopWatchApp.sharedApp.stopWatchFrame = frameString
		End Sub

		Public Property detailMode() As Boolean
			'# Discussion:  DetailMode indicates whether or not only time and jobnumber
			'# should be displayed or if all fields should be displayed for a given timer.
			Get
				Return _detailMode
			End Get
			Set(ByVal Value As Boolean)
				_detailMode = Value
			End Set
		End Property

		''' <summary>
		''' True if any timer is dirty; setting it pushes the value to every timer.
		''' </summary>
		Public Property dirty() As Boolean
			Get
				Dim count As Integer = timerControllerArray.Count
				Dim flag As Boolean = False
				For i As Integer = 1 To count
					If timerFromIndex(i).dirty() Then flag = True
				Next
				Return flag
			End Get
			Set(ByVal Value As Boolean)
				For i As Integer = 1 To timerControllerArray.Count
					timerFromIndex(i).dirty = Value
				Next
			End Set
		End Property

		Public Property drawerOpen() As Boolean
			'drawerOpen: Is the drawer open or is it closed?
			Get
				Return _drawerOpen
			End Get
			Set(ByVal Value As Boolean)
				_drawerOpen = Value
			End Set
		End Property

		''' <summary>
		''' Get maps the stored 1-based number to a list index; Set keeps only the controller's
		''' number, not the controller.
		''' </summary>
		Public Property frontMostTimerController() As dsTimerController
			Get
				Return CType(timerControllerArray(_frontmostTimerNumber - 1), dsTimerController)
			End Get
			Set(ByVal Value As dsTimerController)
				_frontmostTimerNumber = Value.number
			End Set
		End Property

		Public ReadOnly Property frontMostTimer() As dsTimer
			'# Internal helper property.
			Get
				Return frontMostTimerController.timer
			End Get
		End Property

		''' <summary>
		''' Takes a 0-based index, unlike timerFromIndex.
		''' </summary>
		Public Function getTimerController(ByVal number As Integer) As dsTimerController
			Return CType(timerControllerArray(number), dsTimerController)
		End Function

		Public Function indexOf(ByVal tc As dsTimerController) As Integer
			Return timerControllerArray.IndexOf(tc)
		End Function

		Public Function length() As Integer
			Return timerControllerArray.Count
		End Function

		'#Returns the timer that is at the specified index.
		'#This is 1 based!
		Public Function timerFromIndex(ByVal index As Integer) As dsTimer
			Return getTimerController(index - 1).timer
		End Function

		Public Function nextTimerNumber() As Integer
			Return timerControllerArray.Count + 1
		End Function

		Public Property timerOpen() As Boolean
			'# Discussion:  Indicates if the timer Window is
			'# visible.
			Get
				Return _timerOpen
			End Get
			Set(ByVal Value As Boolean)
				_timerOpen = Value
			End Set
		End Property

		Public ReadOnly Property windowFrame() As String
			Get
				Return _windowFrame
			End Get
		End Property

		Public Sub initWithXML(ByVal xmlString As String) Implements IdsXMLCreatable.initWithXML
			Dim parser As New dsXMLParser()
			initWithXML(parser.parse(xmlString))
		End Sub

		''' <summary>
		''' Each "timer" child becomes a dsTimer wrapped in a new controller with no UI and
		''' appended, so numbers follow file order after any timers already held; the other settings
		''' are read by name with defaults.
		''' </summary>
		Public Sub initWithXML(ByVal xml As dsXMLEntity) Implements IdsXMLCreatable.initWithXML
			'Create our timerControllers that aren't bound to UI objects yet
			dim pos As Integer
			for pos = 0 to xml.numberOfChildren() - 1
				dim ent as dsxmlentity = xml.getChild(pos)
				if ent.name.Equals("timer") Then
					dim nextTimer as new dsTimer(Nothing)
					nextTimer.initWithXML(ent)
					addTimerController(new dsTimerController(nextTimer))
				end if
			Next pos
			detailMode = xml.getBooleanChildValue("globalDetailMode", True)
			_windowFrame = xml.getChildValue("windowFrame", "")
			If Not _windowFrame.Equals("") Then setFrameFromString(_windowFrame)
			' A stored frontmost number outside 1..count becomes 1, for example 5 when three
			' timers were loaded.
			_frontmostTimerNumber = xml.getIntegerChildValue("frontMostTimerNumber", 1)
			If _frontmostTimerNumber < 1 Or _frontmostTimerNumber > timerControllerArray.Count Then _
					_frontmostTimerNumber = 1
			drawerOpen = xml.getBooleanChildValue("drawerOpen", True)
			timerOpen = xml.getBooleanChildValue("timerOpen", True)
			' Loading an entity with no timer children still ends with a call to
			' dsStopWatchApp.sharedApp.newTimer.
			If timerControllerArray.Count = 0 Then
				dsStopWatchApp.sharedApp.newTimer()
			End If
		End Sub

		Public Function toXML() As dsXMLEntity Implements IdsXMLCreatable.toXML
			dim out as new dsXMLEntity("timers")
			' Reads the current frame from the app first, so the saved frame matches the window at
			' save time.
			Me.refreshSavedFrames()
			For pos as integer = 1 To Me.length()
				out.addChild(timerFromIndex(pos).toXML())
			next pos
			out.addBooleanChild("globalDetailMode", _detailMode)
			out.addChild("windowFrame", _windowFrame)
			out.addIntegerChild("frontMostTimerNumber", _frontmostTimerNumber)
			out.addBooleanChild("drawerOpen", _drawerOpen)
			out.addBooleanChild("timerOpen", _timerOpen)
			Return out
		End Function

		Public Function uniqueNameForWindow(ByVal timerNumber As Integer) As String
			Return "Timer " & timerNumber.ToString()
		End Function

	End Class 'dsTimerArray
End Namespace
