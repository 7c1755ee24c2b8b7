' Binds one timer controller at a time to the stopwatch window. It pushes the controller's time,
' title and job details into the window's controls and copies edited values back. It also forwards
' start/stop, add, clear, delete and next/previous requests. The constructor binds to an existing
' controller or makes a new timer and creates the browser over the window's timer list.
' awakeFromNib then marks the UI valid and applies detail or simple mode, and
' selectTimerController later moves the binding to another controller.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTimerUI
Implements IdsTimerUI

   ' Private member variables
   Private tc As dsTimerController
   Private _sw As dsTimerWindow
   Private _browser As dsTimerBrowser
   ''' <summary>
   ''' False until awakeFromNib runs; while it is False, the edit setters and the title update in
   ''' refresh do nothing.
   ''' </summary>
   Private valid As Boolean = False

   ' Constructors
   Public Sub New()
      ' -1 is out of range, so the parameterless constructor always creates a new timer.
      Me.New(-1)
   End Sub

   Public Sub New(ByVal tcIndex As Integer)

      ' Get/create the timer controller
      Dim array As dsTimerArray = dsTimerArray.TimerArray()
      _sw = dsTimerWindow.stopwatchWindow()
      ' An index inside the array binds to that controller; any other index makes a new timer
      ' through the app and then binds to the controller at index 0.
      If (tcIndex >= 0) And (tcIndex < array.length()) Then
         tc = array.getTimerController(tcIndex)
         tc.timerUI = Me
      Else
         dsStopWatchApp.sharedApp().newTimer()
         tcIndex = 0
         tc = array.getTimerController(tcIndex)
         tc.timerUI = Me
      End If

      _browser = New dsTimerBrowser(_sw.timerList, Me)
      Me.awakeFromNib()
   End Sub

   Public Sub awakeFromNib()
      valid = True
      tc.jobDetailsUpdate()
      If tc.timer.detailMode Then
         detailMode()
      Else
         simpleMode()
      End If
   End Sub

   ' Time Functions
   Public Sub displayTime(ByVal timeString As String) Implements IdsTimerUI.displayTime
      _sw.displayTime(timeString)
   End Sub

   Public Sub displaySaveBeforeCloseDialog() Implements IdsTimerUI.displaySaveBeforeCloseDialog
      ' Doesn't do anything now, because everything is saved automatically
      ' as soon as a operation is done that alters the state of the system.
      ' With our new undo/redo feature, that is especially true, because undoing
      ' can cause the state to be returned to one that had previously been persisted.
      ' This effect cannot be tracked without going through the same operations again.
   End Sub

   ' Various widget misc functionality
   Public Sub setStartStopButtonTitle(ByVal title As String) Implements IdsTimerUI.setStartStopButtonTitle
      _sw.playPauseButton.Text = title
   End Sub

   Public Sub setStartStopButtonToStarted() Implements IdsTimerUI.setStartStopButtonToStarted
      setStartStopButtonTitle("Stop")
      _sw.setStartStopButtonToRunning()
   End Sub

   Public Sub setStartStopButtonToStopped() Implements IdsTimerUI.setStartStopButtonToStopped
      setStartStopButtonTitle("Start")
      _sw.setStartStopButtonToStopped()
   End Sub

   Public Sub refreshBrowserList() Implements IdsTimerUI.refreshBrowserList
      dsTimerWindow.stopwatchWindow().refreshTimerList()
   End Sub

   Public Function windowFrameString() As String Implements IdsTimerUI.windowFrameString
      Return ("")
   End Function

   Public Sub setWindowFrameFromString(ByVal windowFrameString As String) Implements IdsTimerUI.setWindowFrameFromString
   End Sub

   Public Sub bringWindowToFront() Implements IdsTimerUI.bringWindowToFront
   End Sub

   Public Sub detailMode()
      dsTimerWindow.stopwatchWindow.switchToDetailMode()
   End Sub

   Public Sub simpleMode()
      dsTimerWindow.stopwatchWindow.switchToNonDetailMode()
   End Sub

   Public Sub refresh() Implements IdsTimerUI.refresh
      tc.refreshTime()
      If valid Then
         ' The title box is written only when its text differs from the timer's title.
         If Not _sw.titleDisplay.Text.Equals(tc.timer.title) Then
            _sw.titleDisplay.Text = tc.timer.title
         End If
      End If
      ' This is to work around a bug in .NET.  When the timer browser is hidden, it doesn't repaint properly.
      If dsTimerDrawer.timerDrawer().drawerOpen Then dsTimerWindow.stopwatchWindow().refreshTimerList()
   End Sub


   ' Syncronize Controls and Values
   Public Sub syncValues()
      ' Copies the four edit boxes into the controller and autosaves; add and clear call this
      ' first, so the controller works with what is on screen.
      tc.setJobNumber(Me._sw.jobEdit.Text)
      tc.setDescription(Me._sw.descEdit.Text)
      tc.setFeeCode(Me._sw.feeEdit.Text)
      tc.setEmployee(Me._sw.empEdit.Text)
      dsFileUtil.autosave()
   End Sub

   ' Respond to user requests for action
   Public Sub startStop(ByVal sender As Object)
      tc.startStop()
      dsTimerWindow.stopwatchWindow.refreshTimerList()
      dsTimerWindow.stopwatchWindow.timerSelectionHasChanged()
   End Sub

   Public Sub add(ByVal sender As Object)
      syncValues()
      _sw.showTimeSheet()
      tc.add()
   End Sub

   Public Sub clear(ByVal sender As Object)
      syncValues()
      tc.clear()
      dsTimerWindow.stopwatchWindow.refreshTimerList()
   End Sub

   Public Sub deleteAdding(ByVal sender As Object)
      _browser.deleteSelectedRows(True)
   End Sub

   Public Sub deleteWithoutAdding(ByVal sender As Object)
      _browser.deleteSelectedRows(False)
   End Sub

   Public Sub newTimer()
      dsStopWatchApp.sharedApp().newTimer()
   End Sub

   ''' <summary>
   ''' Lists each selected timer as its title, " -- " and its running time, each line ending in CR
   ''' LF, and returns the button chosen in the save dialog; a Nothing selection returns Cancel.
   ''' </summary>
   Public Function shouldAddSelectedTimersBeforeDeleting() As DialogResult
      Dim indices() As Integer = _browser.selectedRows
      Dim array As dsTimerArray = dsTimerArray.TimerArray()
      If indices Is Nothing Then Return DialogResult.Cancel
      Dim len As Integer = indices.Length
      Dim msg As String = ""

      Dim i As Integer
      For i = 0 To len - 1
         Dim tc As dsTimerController = array.getTimerController(indices(i))
         Dim timeObject As New dsTime(tc.timer.timeRunningInSeconds)
         msg += tc.timer.title
         msg += " -- "
         msg += timeObject.ToString()
         msg += Chr(13)
         msg += Chr(10)
      Next
      shouldAddSelectedTimersBeforeDeleting = saveMultiTimersDialog.display(msg, dsTimerDrawer.timerDrawer)
   End Function

   Public Sub setJobNumberEdit(ByVal jobNumber As String) Implements IdsTimerUI.setJobNumberEdit
      If Not valid Then Exit Sub
      _sw.jobEdit.Text = jobNumber
      _sw.jobEdit.Refresh()
   End Sub

   Public Sub setEmployeeEdit(ByVal employee As String) Implements IdsTimerUI.setEmployeeEdit
      If Not valid Then Exit Sub
      _sw.empEdit.Text = employee
      _sw.empEdit.Refresh()
   End Sub

   Public Sub setFeeCodeEdit(ByVal feeCode As String) Implements IdsTimerUI.setFeeCodeEdit
      If Not valid Then Exit Sub
      _sw.feeEdit.Text = feeCode
      _sw.feeEdit.Refresh()
   End Sub

   Public Sub setDescriptionEdit(ByVal description As String) Implements IdsTimerUI.setDescriptionEdit
      If Not valid Then Exit Sub
      _sw.descEdit.Text = description
      _sw.descEdit.Refresh()
   End Sub

   ' Methods related to selection of a new timer
   Public Sub selectTimerController(ByVal number As Integer) Implements IdsTimerUI.selectTimerController
      selectTimerController(number, True)
   End Sub

   Public Sub selectTimerController(ByVal number As Integer, ByVal registerSelection As Boolean)
      Dim array As dsTimerArray = dsTimerArray.TimerArray()
      ' The old controller is detached first, so only the newly bound controller points at this
      ' UI.
      tc.timerUI = Nothing
      tc = array.getTimerController(number)
      tc.timerUI = Me
      ' Outside single-window mode the timer's own mode is applied; in single-window mode only the
      ' array's detail mode can switch the window, and simple mode is never forced.
      If (Not dsPreferences.Prefs().singleWindowMode) Then
         If (tc.timer.detailMode) Then
            detailMode()
         Else
            simpleMode()
         End If
      Else
         If (array.detailMode) Then
            detailMode()
         End If
      End If
      ' Callers passing False change the bound timer without making it the front-most one.
      If registerSelection Then
         array.frontMostTimerController = tc
      End If
      ' The menu, bindings, display and window are updated only after the new controller is bound,
      ' so each of them reads the new timer.
      dsStopWatchApp.sharedApp().rebuildTimerMenu()
      _sw.refreshDataBindings()
      refresh()
      dsTimerWindow.stopwatchWindow().timerSelectionHasChanged()
   End Sub

   Public Sub nextTimer()
      tc.selectNextTimer()
   End Sub

   Public Sub previousTimer()
      tc.selectPreviousTimer()
   End Sub

   Public Sub selectTCFromList(ByVal n As Integer)
      _browser.selectRow(n)
   End Sub

   ' Activated and Deactivated
   Public Sub applicationDidBecomeActive() Implements IdsTimerUI.applicationDidBecomeActive
   End Sub

   Public Sub applicationDidResignActive() Implements IdsTimerUI.applicationDidResignActive
   End Sub

   ' Delete Requested
   Public Sub deleteRequested()
      ' Deletion is refused when every timer is selected, so this path always leaves at least one
      ' timer; the message differs for one timer and for several.
      If dsTimerArray.TimerArray().length() = browser.selectedRows.Length Then
         If dsTimerArray.TimerArray().length() > 1 Then
            MsgBox("StopWatch Plus requires that you have at least one timer.  You cannot delete all your timers.")
         Else
            MsgBox("StopWatch Plus requires that you have at least one timer.  You cannot delete your only timer.")
         End If
      Else
         Dim result As DialogResult = shouldAddSelectedTimersBeforeDeleting()
         ' Yes adds the selected timers to the time sheet before deleting them, No deletes them
         ' without adding, and any other answer deletes nothing.
         If result = DialogResult.Yes Then
            deleteAdding(Me)
         ElseIf result = DialogResult.No Then
            deleteWithoutAdding(Me)
         End If
      End If
   End Sub

   ' Public Accessor functions
   Public ReadOnly Property inDetailMode() As Boolean Implements IdsTimerUI.inDetailMode
      Get
         Return (tc.timer.detailMode)
      End Get
   End Property

   Public ReadOnly Property timerController() As dsTimerController Implements IdsTimerUI.timerController
      Get
         Return (tc)
      End Get
   End Property

   Public ReadOnly Property browser() As IdsTimerBrowser Implements IdsTimerUI.browser
      Get
         Return (_browser)
      End Get
   End Property

   Public Property timer() As dsTimer Implements IdsTimerUI.timer
      Get
         Return (timerController.timer)
      End Get
      Set(ByVal Value As dsTimer)
         ' Replaces the timer on the bound controller; the getter reads it back through
         ' timerController.
         Me.tc.timer = value
      End Set
   End Property
End Class
End Namespace
