' Coordinates app-wide work through a lazily created shared instance: license checking against
' saved preferences, adding a timer with its list refresh, autosave and row editing, saving and
' restoring the stopwatch window bounds as XML, and postponed exit. Code that must not be
' interrupted sets canExit False. While it does, exitWithError only stores its message, and
' exitIfError performs the exit once every such caller has set canExit True again.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsStopWatchApp

    Private Shared _sharedApplication As dsStopWatchApp ' the singleton

    Private Shared _reg As dsRegistration

    Friend Const versionNumberString As String = "StopWatch Plus 1.0.9"
    Friend Const buildNumber As Integer = 114

    Public Shared runInDemoMode As Boolean = False

    ''' <summary>
    ''' Nesting counter where 0 means exit is allowed. Each canExit = False decrements it and each
    ''' canExit = True increments it, so False, False, True leaves -1 and exit stays blocked.
    ''' </summary>
    Private _canExit As Integer = 0
    Private _shouldExit As Boolean = False
    Private _exitMessage As String = ""

    Public Sub New()

    End Sub

    Public Shared ReadOnly Property sharedApp() As dsStopWatchApp
        Get
            If _sharedApplication Is Nothing Then _sharedApplication = New dsStopWatchApp
            Return _sharedApplication
        End Get
    End Property


    Public Shared Function isAuthorized() As Boolean

        Dim authCode As String = dsPreferences.Prefs.authCode

        ' Built once and reused. Authorization holds only when the saved authCode equals
        ' correctAuthCode exactly, since String.Equals is case-sensitive.
        If _reg Is Nothing Then _reg = New dsRegistration(
               "SWP",
               "SWP93007",
               dsMachineID.machineID
          )

        Return (_reg.correctAuthCode.Equals(authCode))

    End Function

    Public Sub newTimer()
        Dim tc As dsTimerController = New dsTimerController(dsTimerWindow.stopwatchWindow.timerUI)
        ' add it to the timer array's array
        dsTimerArray.TimerArray.addTimerController(tc)
        tc.timer.title = "Timer " & tc.number.ToString
        ' update the timer list
        dsTimerWindow.stopwatchWindow.refreshTimerList()
        ' mark the timer file as dirty
        dsFileUtil.autosave()

        ' if the UI is visible
        If tc.timerUI IsNot Nothing Then
            ' select the row for the new timer controller and make it editable
            tc.timerUI.browser.selectAndEditRow(tc.number - 1)
        End If
    End Sub

    Public Sub rebuildTimerMenu()
        Timesheet.timesheetWindow.rebuildTimerMenu()
    End Sub

    Public Property stopWatchFrame() As String
        Get
            ' The getter writes the current window bounds as XML, and the setter reads the same
            ' form back into width, left, height and top.
            Dim wf As dsWindowFrame = New dsWindowFrame(dsTimerWindow.stopwatchWindow)
            Return wf.toXML.ToString
        End Get
        Set(ByVal Value As String)
            Dim wf As dsWindowFrame = New dsWindowFrame(dsTimerWindow.stopwatchWindow)
            wf.initWithXML(Value)
            With dsTimerWindow.stopwatchWindow
                .Width = wf.width
                .Left = wf.x
                .Height = wf.height
                .Top = wf.y
            End With
        End Set
    End Property

    Public Sub fileTSWriteError()

    End Sub

    Public Sub filePrefsWriteError()

    End Sub

    Public Sub fileTimersWriteError()
    End Sub


    Public Sub exitIfError()
        ' Does nothing unless an exit was postponed and no caller still holds canExit at False.
        If (shouldExit And canExit) Then exitWithError(_exitMessage)
    End Sub

    Public Sub exitWithError(ByVal msg As String)

        If (canExit) Then
            MsgBox(msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.SystemModal)
            System.Windows.Forms.Application.Exit()
            ' Decrements the counter after starting the exit, so later exitWithError calls only
            ' store their message instead of showing another box.
            canExit = False
        Else
            _shouldExit = True
            _exitMessage = msg ' note that we override the old message!
        End If

    End Sub

    Public ReadOnly Property shouldExit() As Boolean
        Get
            Return _shouldExit
        End Get
    End Property

    Public Property canExit() As Boolean
        Get
            Return (_canExit = 0)
        End Get
        Set(ByVal Value As Boolean)
            If (Value) Then
                _canExit = _canExit + 1
            Else
                _canExit = _canExit - 1
            End If
        End Set
    End Property

    Public Sub noteNumberOfTimersChanged()

    End Sub

    Public Sub noteTimerTitlesChanged()
    End Sub

End Class
End Namespace
