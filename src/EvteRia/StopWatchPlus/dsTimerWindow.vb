' Shows the stopwatch window for the current timer: its running time, start/stop, clear,
' add-to-time-sheet and timer switching, with a tall detail layout that shows job-detail editors
' and a short simple layout that hides them. One shared instance is reached through
' stopwatchWindow. The Load handler builds lookup tables that map picture-box buttons to image
' names and images, takes the timer list from the timer drawer, loads the timers, creates
' dsTimerUI and binds the editors to the current timer's recordStringAdaptor. Most button and menu
' handlers call syncValues on dsTimerUI before handing the action to it. While the shown timer
' runs, a WinForms Timer redraws the time every 500 ms. The window also registers as an
' application-wide message filter so its keyboard shortcuts work.
Namespace StopWatchPlus.EvteRia.StopWatchPlus

''' <summary>
''' Implements IdsListSubscriber so the known-item lists can push fresh choices into the combo
''' boxes, and IMessageFilter so shortcut keys are seen before any control handles them.
''' </summary>
Public Class dsTimerWindow
    Inherits Form
    Implements IdsListSubscriber
    Implements IMessageFilter

    'View state of window
    Private paused As Boolean = True
    ''' <summary>
    ''' Maps each PictureBox button to its current image base name. That name is the key into the
    ''' image tables, so changing it, as the play/pause setters do, changes which images every mouse
    ''' handler shows for that button.
    ''' </summary>
    Private buttonsToNames As Hashtable
    ''' <summary>
    ''' Tooltip text per button, kept in a table so the play/pause text can be swapped and then
    ''' reapplied to the tooltip.
    ''' </summary>
    Private buttonsToToolTips As Hashtable
    ''' <summary>
    ''' Normal (up) images keyed by base name, including "pause_button", which has no button of its
    ''' own.
    ''' </summary>
    Private namesToImages As Hashtable
    ''' <summary>
    ''' Pressed images, keyed by the same base names as namesToImages.
    ''' </summary>
    Private namesToDownImages As Hashtable
    ''' <summary>
    ''' Only close, minimize and maximize get hover images, so any other name looks up Nothing here;
    ''' that is why MouseEnter is wired only to those three buttons.
    ''' </summary>
    Private namesToMouseOverImages As Hashtable
    Private playButtonBitmap, pauseButtonBitmap As Bitmap
    Private pauseTIFF, playTIFF As Bitmap
    Private blankButtonUp, blankButtonDown As Bitmap
    ''' <summary>
    ''' The list view belongs to the timer drawer and is taken over in Load; refreshTimerList keeps
    ''' its rows in step with dsTimerArray.
    ''' </summary>
    Public timerList As ListView
    ''' <summary>
    ''' The triangles go on detailSwitchButton, and the two backgrounds match the two layouts;
    ''' detailBackground is a copy of the designer background taken in Load.
    ''' </summary>
    Private closedTriangleBitmap, openTriangleBitmap, nonDetailBackground, detailBackground As Bitmap
    ''' <summary>
    ''' The button that is currently clicked down
    ''' </summary>
    Private buttonDown As PictureBox
    ' The jobdetailsArray array contains alll of the editable portions of the gui
    Private inDetailMode As Boolean = True
    ''' <summary>
    ''' The labels and editors that appear only in detail mode. The array is built in Load, so the
    ''' mode switches and refreshDataBindings depend on Load having run.
    ''' </summary>
    Private jobDetailsArray As Control()
    'For loading resources
    Private oStream As IO.Stream
    Private oAssembly As Reflection.Assembly
    Private mouseIsDown As Boolean = False
    'Singleton pattern variable
    Private Shared _stopwatchWindow As dsTimerWindow
    'Manages operations for the the buttons and time display
    Private _ui As dsTimerUI

    ''' <summary>
    ''' Declared WithEvents so its Tick reaches timeRefresh_tick; startTimeRefresher creates it with
    ''' a 500 ms interval when it is Nothing.
    ''' </summary>
    Friend WithEvents timeRefresher As System.Windows.Forms.Timer

    'Singleton factory for the StopWatch+ main gui model
    Public Shared ReadOnly Property stopwatchWindow() As dsTimerWindow
        Get

            ' Created on first use. The constructor also stores Me here when the field is empty,
            ' so the first dsTimerWindow built by any route becomes the shared one.
            If _stopwatchWindow Is Nothing Then
                _stopwatchWindow = New dsTimerWindow
            End If
            Return _stopwatchWindow
        End Get
    End Property

    ''' <value>the ui class for the stopwatch+ view of time manipulation</value>
    Public ReadOnly Property timerUI() As dsTimerUI
        Get
            ' Stays Nothing until Load runs, which is why several handlers test _ui before using
            ' it.
            Return _ui
        End Get
    End Property
    ''' <summary>
    ''' Win32 key message ids. Only WM_KEYUP is tested below, so every shortcut fires when the key
    ''' is released.
    ''' </summary>
    Private WM_KEYDOWN As Integer = &H100
    Private WM_KEYUP As Integer = &H101
    ''' <summary>
    ''' In menu item text, the tab separates the caption from the shortcut hint that follows it.
    ''' </summary>
    Private TAB As Char = Chr(9)

    'Defines behavior for catching keystrokes
<System.Security.Permissions.SecurityPermission( _
    System.Security.Permissions.SecurityAction.LinkDemand, _
    Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

        ' Runs for each message taken from the application's queue once Load has called
        ' AddMessageFilter. Returning True swallows the message so no control sees it; returning
        ' False lets normal dispatch go on.
        Dim handled As Boolean
        Dim keyCode As Keys

        'Add and remove modifiers, leaving only the keycode
        Dim wordCode As System.IntPtr = m.WParam
        ' WParam is pointer-sized. A value outside Int32 range is not a key code this filter
        ' handles, so the message is passed on before ToInt32 could overflow.
        Dim longCode As Long = wordCode.ToInt64

        If longCode > Integer.MaxValue Or longCode < Integer.MinValue Then
            Return False
        End If
        ' For example, a WParam of Keys.F1 gives keyCode F1; masking with Keys.KeyCode clears any
        ' modifier flag bits and keeps only the low key part.
        keyCode = wordCode.ToInt32
        'Get rid of the shift and control bits
        keyCode = keyCode And Keys.KeyCode

        ' The modifier state comes from Control.ModifierKeys, the current keyboard state, not from
        ' the message itself.
        Dim ctrlPressed As Boolean = (ModifierKeys And Keys.Control) <> 0
        Dim shiftPressed As Boolean = (ModifierKeys And Keys.Shift) <> 0
        Dim altPressed As Boolean = (ModifierKeys And Keys.Alt) <> 0

        ' Exactly Ctrl+F1 brings up this window and exactly Ctrl+F2 brings up the time sheet,
        ' whichever form of the application is active.
        If m.Msg = WM_KEYUP And _
            keyCode = Keys.F1 And _
            ctrlPressed And Not shiftPressed And Not altPressed Then
            showStopWatch()
            Return True
        ElseIf m.Msg = WM_KEYUP And _
            keyCode = Keys.F2 And _
            ctrlPressed And Not shiftPressed And Not altPressed Then
            showTimeSheet()
            Return True
        End If

        ' Unlike Ctrl+F1/F2 above, the Ctrl+Shift shortcuts only act while this window or the
        ' timer drawer is the active form.
        ' Read once: under X the window manager may change the active window between two reads.
        Dim activeForm As Form = Form.ActiveForm
        ' With VB's non-short-circuit And, both sides are evaluated. A Nothing _ui means Load has
        ' not finished, so the timer shortcuts are ignored until then.
        If activeForm IsNot Nothing And _ui IsNot Nothing Then

            If activeForm.Equals(Me) Or activeForm.Equals(dsTimerDrawer.timerDrawer) Then
                If m.Msg = WM_KEYUP And _
                    keyCode = Keys.Left And _
                    ctrlPressed And shiftPressed And Not altPressed _
                    AndAlso _ui IsNot Nothing _
                    Then
                    ' Ctrl+Shift+Left and Ctrl+Shift+Right step through timers via dsTimerUI.
                    _ui.previousTimer()
                    Return True
                ElseIf m.Msg = WM_KEYUP And _
                        keyCode = Keys.Right And _
                        ctrlPressed And shiftPressed And Not altPressed Then
                    _ui.nextTimer()
                    Return True
                ElseIf m.Msg = WM_KEYUP And _
                    keyCode = Keys.Up And _
                    ctrlPressed And shiftPressed And Not altPressed Then
                    ' Ctrl+Shift+Up collapses the window to simple mode, and Ctrl+Shift+Down
                    ' expands it to detail mode.
                    switchToNonDetailMode()
                    Return True
                ElseIf m.Msg = WM_KEYUP And _
                        keyCode = Keys.Down And _
                        ctrlPressed And shiftPressed And Not altPressed Then
                    switchToDetailMode()
                    Return True
                ElseIf m.Msg = WM_KEYUP And _
                    keyCode = Keys.Space And _
                    ctrlPressed And shiftPressed And Not altPressed Then
                    ' Space goes through startStop_performClick so the play button briefly shows
                    ' its pressed image, as with a mouse click.
                    startStop_performClick()
                    Return True
                End If
            End If
        End If


        ' Every other message passes through, including every WM_KEYDOWN.
        Return False

    End Function

    ''' <summary>
    ''' Shows, restores and activates the shared window. The restore happens only from Minimized, so
    ''' a maximized window keeps its state.
    ''' </summary>
    Private Sub showStopWatch()
        Dim watchWindow As dsTimerWindow = stopwatchWindow
        watchWindow.Show()
        If watchWindow.WindowState = FormWindowState.Minimized Then watchWindow.WindowState = FormWindowState.Normal
        watchWindow.Activate()
    End Sub

    ''' <remarks>The handler for user selection of a timer in the ContextMenu
    ''' </remarks>
    Friend Sub timerMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs)

        ' Timer entries follow preTimersSeparatorMenuItem in the context menu, so subtracting the
        ' separator's index gives a 1-based position. For example, separator at 6 and clicked item
        ' at 9 gives 3, which is compared with number and passed on as 0-based index 2.
        Dim item As MenuItem = sender
        Dim separatorIndex As Integer = Me.ContextMenu.MenuItems.IndexOf(preTimersSeparatorMenuItem)
        Dim chosenTimerIndex As Integer
        chosenTimerIndex = Me.ContextMenu.MenuItems.IndexOf(item) - separatorIndex
        ' Choosing the timer that is already front-most skips reselection, but the window is still
        ' shown.
        If dsTimerArray.TimerArray.frontMostTimerController.number <> chosenTimerIndex Then
            'Propagate changes to the timer array, software model and GUI
            stopwatchWindow.timerUI.selectTCFromList(chosenTimerIndex - 1)
        End If

        showStopWatch()

    End Sub

    Public Sub New()
        MyBase.New()
        ' canExit is held False while the designer components are built and set back to True
        ' afterward. If InitializeComponent throws, it stays False.
        dsStopWatchApp.sharedApp.canExit = False
        InitializeComponent()

        ' Turns on user painting with double buffering, so swapping background bitmaps on mode
        ' changes draws in one pass.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        ' A window built by New before the stopwatchWindow property is first read becomes the
        ' shared instance.
        If _stopwatchWindow Is Nothing Then

            _stopwatchWindow = Me
        End If
        dsStopWatchApp.sharedApp.canExit = True
    End Sub

    ''' <summary>
    ''' Writes each manifest resource name of the executing assembly to the console on its own line,
    ''' for checking the names passed to dsFileUtil.
    ''' </summary>
    Private Sub listResources()

        Dim resources() As String = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceNames
        Dim res As String = ""
        Dim fullstring As String = ""
        For Each res In resources
            fullstring = fullstring & res & vbNewLine
        Next
        Console.WriteLine(fullstring)

    End Sub

    ''' <summary>
    ''' The identifier is one of the combos registered in Load. Resetting DataSource replaces the
    ''' list and can overwrite Text, so the typed text is saved first and put back afterward. Any
    ''' other ComboBox keeps its DataSource but still has its text reassigned.
    ''' </summary>
    Public Sub listChanged(ByVal identifier As Object) Implements IdsListSubscriber.listChanged
        Dim combo As ComboBox = identifier
        Dim textEntry As String = combo.Text
        If combo.Equals(empEdit) Then
            combo.DataSource = dsKnownRecordItems.KnownItems.employeeStrings
        ElseIf combo.Equals(feeEdit) Then
            combo.DataSource = dsKnownRecordItems.KnownItems.feeCodeStrings
        ElseIf combo.Equals(jobEdit) Then
            combo.DataSource = dsKnownRecordItems.KnownItems.jobNumberStrings
        End If
        combo.Text = textEntry
    End Sub

    Private Sub dsTimerWindow_Load(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        dsStopWatchApp.sharedApp.exitIfError()
        ' The message filter is registered here, so the shortcuts in PreFilterMessage exist only
        ' after the window has loaded.
        Application.AddMessageFilter(Me)
        'Set the form icon
        Me.Icon = dsFileUtil.iconFromResourceName("StopWatch.ico")

        ' All eight controls are shown or hidden together by the mode switches, so their order in
        ' the array does not matter.
        jobDetailsArray = New Control() {jobNumberLabel, _
                                        feeCodeLabel, _
                                        descriptionLabel, _
                                        employeeLabel, _
                                        empEdit, _
                                        jobEdit, _
                                        feeEdit, _
                                        descEdit}
        ' Copies the designer background before anything replaces it, so switchToDetailMode can
        ' restore it after the simple background has been shown.
        detailBackground = New Bitmap(Me.BackgroundImage)
        nonDetailBackground = dsFileUtil.imageFromResourceName("small_timer_plus_title_bar.tif")
        closedTriangleBitmap = dsFileUtil.imageFromResourceName("closedtriangle.tiff")
        openTriangleBitmap = dsFileUtil.imageFromResourceName("opentriangle.tiff")

        ' Capacity 8 matches the eight image buttons; the three window buttons are added later and
        ' the tables grow to fit.
        buttonsToNames = New Hashtable(8)
        buttonsToToolTips = New Hashtable(8)
        namesToImages = New Hashtable(8)
        namesToDownImages = New Hashtable(8)
        namesToMouseOverImages = New Hashtable(8)

        playButtonBitmap = dsFileUtil.imageFromResourceName("play_button.tif")

        pauseButtonBitmap = dsFileUtil.imageFromResourceName("pause_button.tif")

        ' Each base name X is loaded below as X.tif and X_down.tif. The play/pause button starts
        ' as "play_button", the stopped state.
        With buttonsToNames
            .Add(clearButton, "x")
            .Add(addButton, "add_button")
            .Add(playPauseButton, "play_button")
            .Add(newTimerButton, "spawn_button")
            .Add(drawerButton, "drawer_button")
            .Add(previousTimerButton, "left_arrow_button")
            .Add(nextTimerButton, "right_arrow_button")
            .Add(timeSheetButton, "timesheet")
        End With

        'Associate tool_tips with controls
        With buttonsToToolTips
            .Add(clearButton, "Clear timer")
            .Add(addButton, "Add timer to time sheet")
            .Add(playPauseButton, "Start timer")
            .Add(newTimerButton, "New timer")
            .Add(drawerButton, "Open drawer")
            .Add(previousTimerButton, "Previous timer")
            .Add(nextTimerButton, "Next timer")
            .Add(timeSheetButton, "Open Time Sheet Window")
        End With
        ' Applies the tooltips from the table. The play/pause tooltip is later changed through the
        ' same table.
        For Each cntrl As Control In buttonsToToolTips.Keys

            englishToolTip.SetToolTip(cntrl, buttonsToToolTips(cntrl))
        Next

        Dim buttonName As String
        Dim imageName As String

        ' For example, addButton maps to "add_button", which loads add_button.tif as its normal
        ' image and add_button_down.tif as its pressed one. Each button starts with its normal
        ' image as BackgroundImage.
        Dim buttons() As PictureBox = {clearButton, _
                                            addButton, _
                                            playPauseButton, _
                                            newTimerButton, _
                                            drawerButton, _
                                            previousTimerButton, _
                                            nextTimerButton, _
                                            timeSheetButton}
        Dim bttn As PictureBox
        For Each bttn In buttons
            buttonName = buttonsToNames(bttn)
            namesToImages.Add(buttonName, _
                dsFileUtil.imageFromResourceName(buttonName & ".tif"))
            namesToDownImages.Add(buttonName, _
                dsFileUtil.imageFromResourceName(buttonName & "_down.tif"))
            'Assign the normal image to the buttons
            bttn.BackgroundImage = namesToImages(buttonsToNames(bttn))
        Next

        ' The window buttons are added after the loop so they do not get .tif images; they use the
        ' .bmp set with _up, _down and _over suffixes instead.
        With buttonsToNames
            .Add(closeButton, "close")
            .Add(minimizeButton, "minimize")
            .Add(maximizeButton, "maximize")
        End With

        Dim imageNames() As String = {"close", _
                                        "minimize", _
                                        "maximize"}
        ' For example, "close" loads close_up.bmp, close_down.bmp and close_over.bmp.
        For Each imageName In imageNames
            namesToImages.Add(imageName, _
                dsFileUtil.imageFromResourceName(imageName & "_up.bmp"))
            namesToDownImages.Add(imageName, _
                dsFileUtil.imageFromResourceName(imageName & "_down.bmp"))
            namesToMouseOverImages.Add(imageName, _
                dsFileUtil.imageFromResourceName(imageName & "_over.bmp"))
        Next

        playButtonBitmap = dsFileUtil.imageFromResourceName("play_button.tif")
        ' These entries let setStartStopButtonToRunning rename playPauseButton to "pause_button"
        ' and still have the press and release handlers find its images.
        namesToImages.Add("pause_button", dsFileUtil.imageFromResourceName("pause_button.tif"))
        namesToDownImages.Add("pause_button", dsFileUtil.imageFromResourceName("pause_button_down.tif"))

        'Load resource files for view
        With dsTimerDrawer.timerDrawer
            ' timerList comes from the drawer, so the drawer must be registered before the list is
            ' formatted below.
            .registerParentForm(Me, False)
            timerList = .timerList
        End With

        ' Timers are loaded before dsTimerUI is created, so the array length and the front-most
        ' timer read below reflect the saved timers.
        dsFileUtil.loadTimers()

        'Format  the timer list
        With timerList
            ' Each column gets half of the list width less 4 pixels; a 200-pixel list gives two
            ' 98-pixel columns.
            .Hide()
            .Columns.Add("Title", CInt((.Width - 4) * 0.5), HorizontalAlignment.Right)
            .Columns.Add("Time", CInt((.Width - 4) * 0.5), HorizontalAlignment.Right)
            .View = View.Details
            .Show()
            .LabelEdit = True
        End With

        'Initialize UI class
        If dsTimerArray.TimerArray.length >= 1 Then
            _ui = New dsTimerUI(dsTimerArray.TimerArray.frontMostTimerController.number - 1)
        Else
            _ui = New dsTimerUI
        End If

        ' buildTimerMenu reads _ui, so it can only run once _ui exists.
        buildTimerMenu()

        If dsTimerArray.TimerArray.frontMostTimer.running Then
            startTimeRefresher()
        End If
        ' Each editor's Text is bound to a property of the current timer's adaptor. These bindings
        ' point at one timer only, so refreshDataBindings must rebuild them when the current timer
        ' changes.
        empEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "employee"))
        feeEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "feeCode"))
        jobEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "jobNumber"))
        descEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "description"))


        timerUI.refresh()

        ' Each combo is passed with the subscription; listChanged expects its identifier to be one
        ' of these three combos.
        dsKnownRecordItems.KnownItems.subscribeEmployees(Me, empEdit)
        dsKnownRecordItems.KnownItems.subscribeFeeCodes(Me, feeEdit)
        dsKnownRecordItems.KnownItems.subscribeJobNumbers(Me, jobEdit)

        ' Selects the front-most timer by its 0-based index as the last step of loading.
        timerUI.selectTimerController(dsTimerArray.TimerArray.frontMostTimerController.number - 1, True)

    End Sub

#Region "Public Methods"
    ''' <summary>
    ''' Rebinds the four editors to the recordStringAdaptor of whatever timer _ui now holds, then
    ''' redraws.
    ''' </summary>
    Friend Sub refreshDataBindings()
        ' Mono keeps a cleared binding writing to its old timer, so it is made read-only first.
        For Each cntrl As Control In jobDetailsArray
            For Each oldBinding As Binding In cntrl.DataBindings
                oldBinding.DataSourceUpdateMode = DataSourceUpdateMode.Never
            Next
        Next
        ' Old bindings are cleared only after being made read-only above, so the outgoing timer
        ' receives no write during the switch.
        empEdit.DataBindings.Clear()
        feeEdit.DataBindings.Clear()
        jobEdit.DataBindings.Clear()
        descEdit.DataBindings.Clear()

        empEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "employee"))
        feeEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "feeCode"))
        jobEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "jobNumber"))
        descEdit.DataBindings.Add(New Binding("Text", _ui.timer.recordStringAdaptor, "description"))

        timerUI.refresh()

    End Sub


    ''' <summary>
    ''' Rewrites the menu captions from the current state: Start or Stop depending on whether the
    ''' timer is running, and the opposite layout with its shortcut. ShowShortcut is off, so only
    ''' the tab-separated hints appear. It ends by rebuilding the time sheet's timer menu, so every
    ''' caller updates that window too.
    ''' </summary>
    Friend Sub buildTimerMenu()

        startStopTimerMenuItem.ShowShortcut = False
        If _ui.timer.running Then
            startStopTimerMenuItem.Text = "Stop Timer" & TAB & "Ctrl+Shift+Space"
        Else
            startStopTimerMenuItem.Text = "Start Timer" & TAB & "Ctrl+Shift+Space"
        End If

        showTimeSheetWindowMenuItem.Text = "Show Time Sheet" & TAB & "Ctrl+F1"
        previousTimerMenuItem.Text = "Previous Timer" & TAB & "Ctrl+Shift+Left Arrow"
        nextTimerMenuItem.Text = "Next Timer" & TAB & "Ctrl+Shift+Right Arrow"

        If _ui.inDetailMode Then
            simpleDetailModeToggleMenuItem.Text = "Simple Mode" & _
                                                    TAB & _
                                                    "Ctrl+Shift+Up Arrow"
        Else

            simpleDetailModeToggleMenuItem.Text = "Detail Mode" & _
                                                    TAB & _
                                                    "Ctrl+Shift+Down Arrow"
        End If


        Timesheet.timesheetWindow.rebuildTimerMenu()
    End Sub
#End Region

#Region "Window methods"

    ''' <summary>
    ''' Releasing mouse capture and sending WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat a
    ''' press on the form background as a press on the title bar, so dragging moves the window.
    ''' </summary>
    Private Sub Form_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        'Useful for custom window setups
        NativeMethods.ReleaseCapture()
        NativeMethods.SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)

    End Sub

    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HTCAPTION As Integer = 2

    Private mouseOffset As Point
    Private isMouseDown As Boolean = False

#End Region

#Region "Button methods"

    ''' <summary>simulate the button down notification for the button</summary>
    Private Sub button_Down(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles clearButton.MouseDown, addButton.MouseDown, playPauseButton.MouseDown, newTimerButton.MouseDown, drawerButton.MouseDown, previousTimerButton.MouseDown, nextTimerButton.MouseDown, closeButton.MouseDown, minimizeButton.MouseDown, maximizeButton.MouseDown, timeSheetButton.MouseDown

        ' Shows the pressed image under the button's current name and records buttonDown, which
        ' the move, enter and leave handlers check. The drawer button shows its state through
        ' Image rather than BackgroundImage. startStop_performClick calls this with a Nothing e,
        ' which is never read.
        Dim clickedButton As PictureBox = sender
        Dim buttonDownGraphic As Bitmap = namesToDownImages(buttonsToNames(clickedButton))
        If Not clickedButton Is drawerButton Then
            clickedButton.BackgroundImage = buttonDownGraphic
        Else
            clickedButton.Image = buttonDownGraphic
        End If
        buttonDown = clickedButton
    End Sub

    ''' <summary>
    ''' Simulate a buttonup notification for a button
    ''' </summary>
    Private Sub button_Up(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles clearButton.MouseUp, addButton.MouseUp, playPauseButton.MouseUp, newTimerButton.MouseUp, drawerButton.MouseUp, previousTimerButton.MouseUp, nextTimerButton.MouseUp, closeButton.MouseUp, minimizeButton.MouseUp, maximizeButton.MouseUp, timeSheetButton.MouseUp

        Dim clickedButton As PictureBox = sender
        ' The name is read at release time, so if the click changed it, for example from
        ' play_button to pause_button, the new state's normal image is shown.
        Dim buttonUPGraphic As Bitmap = namesToImages(buttonsToNames(clickedButton))
        If Not clickedButton Is drawerButton Then
            clickedButton.BackgroundImage = buttonUPGraphic
        Else
            clickedButton.Image = buttonUPGraphic
        End If
        ' Clearing buttonDown lets the hover handlers change the window buttons' images again.
        buttonDown = Nothing
    End Sub

    ''' <summary>
    ''' Simulates the button's MouseDown event. Used to give the illusion of a button
    ''' being held while the mouse is over it and the left mouse button is down
    ''' </summary>
    Private Sub button_mouse_move(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles clearButton.MouseMove, addButton.MouseMove, playPauseButton.MouseMove, newTimerButton.MouseMove, drawerButton.MouseMove, previousTimerButton.MouseMove, nextTimerButton.MouseMove, closeButton.MouseMove, minimizeButton.MouseMove, maximizeButton.MouseMove, timeSheetButton.MouseMove

        ' While a button is held, the button that received the press keeps getting MouseMove as
        ' the pointer moves, even outside it. Each move shows the pressed image inside the
        ' button's bounds and the normal image outside, as a real button would.
        Dim clickedButton As PictureBox = sender
        If clickedButton Is buttonDown Then
            ' As on press and release, the drawer button shows its state through Image.
            If hitTest(clickedButton) Then
                Dim buttonDownGraphic As Bitmap = namesToDownImages(buttonsToNames(clickedButton))
                If clickedButton Is drawerButton Then clickedButton.Image = buttonDownGraphic Else clickedButton.BackgroundImage = buttonDownGraphic
            Else
                Dim buttonNormalGraphic As Bitmap = namesToImages(buttonsToNames(clickedButton))
                If clickedButton Is drawerButton Then clickedButton.Image = buttonNormalGraphic Else clickedButton.BackgroundImage = buttonNormalGraphic
            End If
        End If
    End Sub

    Private Sub button_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles closeButton.MouseEnter, minimizeButton.MouseEnter, maximizeButton.MouseEnter
        Dim clickedButton As PictureBox = sender
        ' A held window button keeps its pressed image and does not switch to the hover image.
        If Not clickedButton Is buttonDown Then
            Dim buttonUPGraphic As Bitmap = namesToMouseOverImages(buttonsToNames(clickedButton))
            clickedButton.BackgroundImage = buttonUPGraphic
        End If
    End Sub

    Private Sub button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles closeButton.MouseLeave, maximizeButton.MouseLeave, minimizeButton.MouseLeave
        Dim clickedButton As PictureBox = sender


        ' Leaving restores the normal image unless the button is held, in which case mouse-move
        ' controls its image instead.
        If Not clickedButton Is buttonDown Then
            Dim buttonUPGraphic As Bitmap = namesToImages(buttonsToNames(clickedButton))
            clickedButton.BackgroundImage = buttonUPGraphic
        End If

    End Sub

    ''' <summary>
    ''' Converts the screen mouse position to the control's coordinates. The bounds are inclusive,
    ''' so a 30-pixel-wide button accepts X from 0 through 30.
    ''' </summary>
    Private Function hitTest(ByVal controlToTest As Control) As Boolean

        Dim hitTestPoint As Point = controlToTest.PointToClient(Control.MousePosition)

        If (hitTestPoint.X >= 0) And (hitTestPoint.X <= controlToTest.Width) _
        And (hitTestPoint.Y >= 0) And (hitTestPoint.Y <= controlToTest.Height) _
        Then

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Heights of the detail and simple layouts; the width is the same in both.
    ''' </summary>
    Private Shared DETAIL_MODE_HEIGHT As Integer = 334
    Private Shared NON_DETAIL_MODE_HEIGHT As Integer = 167
    Private Shared TIMER_WINDOW_WIDTH As Integer = 227

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' When this window repaints and the array records the drawer as open, the drawer is made
        ' visible and repainted along with it.
        If dsTimerArray.TimerArray.drawerOpen Then
            dsTimerDrawer.timerDrawer.Visible = True
            dsTimerDrawer.timerDrawer.repaint()
        End If
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' The new mode is the opposite of _ui.inDetailMode, and the field only carries it to the If
    ''' below. buildTimerMenu then updates the toggle caption and shortcut. The maximize button also
    ''' comes here.
    ''' </summary>
    Private Sub detailSwitchButton_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles detailSwitchButton.Click, simpleDetailModeToggleMenuItem.Click

        'Simply toggle the detail mode
        inDetailMode = Not _ui.inDetailMode
        If inDetailMode Then
            switchToDetailMode()
        Else : switchToNonDetailMode()
        End If

        buildTimerMenu()
    End Sub

    ''' <summary>
    ''' The window is resized before the drawer is repositioned, so the drawer follows the new edge.
    ''' The mode is then stored on the current timer and on the shared array, and the _ui check lets
    ''' this run before Load creates it.
    ''' </summary>
    Public Sub switchToDetailMode()

        Me.detailSwitchButton.Image = openTriangleBitmap
        Dim cntrl As Control
        For Each cntrl In jobDetailsArray
            cntrl.Visible = True
        Next

        Me.Height = dsTimerWindow.DETAIL_MODE_HEIGHT
        Me.Width = dsTimerWindow.TIMER_WINDOW_WIDTH
        dsTimerDrawer.timerDrawer.refreshLocationRelativeToParent(True)
        Me.BackgroundImage = detailBackground
        If Not _ui Is Nothing Then
            _ui.timerController.timer.detailMode = True
        End If
        'Sets the timers detail mode shared to all other windows
        dsTimerArray.TimerArray.detailMode = True
    End Sub

    ''' <summary>
    ''' Shrinks the window and hides the editors. If focus was inside the window, it moves to the
    ''' form, since the focused editor may now be hidden. syncValues runs before the mode change so
    ''' text typed into the hidden editors is kept.
    ''' </summary>
    Public Sub switchToNonDetailMode()

        detailSwitchButton.Image = closedTriangleBitmap
        Me.Height = NON_DETAIL_MODE_HEIGHT
        Me.Width = TIMER_WINDOW_WIDTH
        dsTimerDrawer.timerDrawer.refreshLocationRelativeToParent(True)
        Me.BackgroundImage = nonDetailBackground
        Dim cntrl As Control
        For Each cntrl In jobDetailsArray
            cntrl.Visible = False
        Next
        If Me.ContainsFocus Then Me.Focus()


        If Not _ui Is Nothing Then
            _ui.syncValues()
            _ui.timerController.timer.detailMode = False

        End If
        'Sets the timers detail mode shared to all other windows
        dsTimerArray.TimerArray.detailMode = False
    End Sub

#Region "Drawer Control"
    ''' <summary>
    ''' Double-clicking the title opens the drawer; the drawer button toggles it.
    ''' </summary>
    Private Sub titleDoubleClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerTitleLabel.DoubleClick
        dsTimerDrawer.timerDrawer.openDrawer()
    End Sub

    Private Sub drawerButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles drawerButton.Click
        dsTimerDrawer.timerDrawer.toggleDrawer()
    End Sub
#End Region
#End Region

#Region "Time Refresh"

    ''' <summary>Called each time the refresh timer ticks</summary>
    Private Sub timeRefresh_tick(ByVal sender As Object, ByVal args As System.EventArgs) Handles timeRefresher.Tick
        'Refresh the time running display according to a timer
        _ui.refresh()
    End Sub


    ''' <summary>
    ''' Lets other code redraw the time display on demand, outside the refresh timer's ticks.
    ''' </summary>
    Public Sub refreshTimer()
        'Refresh the time running display according to the startime of the current timer
        'and current time
        Me.timerUI.refresh()
    End Sub

#End Region

#Region "Timer List Drawer"

    ''' <summary> Can be called by external objects if changes to the array occur that 
    ''' directly affect the array but are not caught by the array refresh events
    ''' </summary>
    Public Sub refreshTimerList()
        'Iterates on the list items, 
        Dim numListItems As Integer = timerList.Items.Count
        ' Three passes: find rows whose controller left the array, insert blank rows for array
        ' indices not shown, then update or remove every row.
        Dim index As Integer

        Dim itemsToRemove As New ArrayList
        'List containing int indexes in the array of timer controllers. Any int in the
        'array not included is considered a new timer in the array that has not been
        'added to the list
        Dim displayedIndices As New ArrayList

        'Iterate on the last index in the listview is 1 index less than the
        'count property of the same listview

        For index = 0 To numListItems - 1
            'Obtain hte timer represented by the current controller index
            Dim tc As dsTimerController = timerList.Items(index).Tag
            ' indexOf gives -1 for a controller that is no longer in the array.
            Dim arrayIndex As Integer = dsTimerArray.TimerArray.indexOf(tc)

            'If the controller is not in the array, mark its row for removal
            If arrayIndex = -1 Then
                itemsToRemove.Add(timerList.Items(index))
            Else
                displayedIndices.Add(arrayIndex)
            End If

        Next


        'Insert items for any timer that is not currently displayed
        Dim timers As dsTimerArray = dsTimerArray.TimerArray
        ' For example, with three timers and rows tagged for array indices 0 and 2, a blank row is
        ' inserted at position 1 for index 1. Its title and time are filled in by the loop below.
        For index = 0 To timers.length - 1
            If Not displayedIndices.Contains(index) Then
                Dim listItem As New ListViewItem
                Dim timer As dsTimer = timers.getTimerController(index).timer
                listItem.Tag = timer.timerController
                timerList.Items.Insert(index, listItem)
            End If

        Next

        'Remove any items that are no longer part of the timer array
        Dim item As ListViewItem
        ' Walks a copy: under Mono, removing from the list being walked skips the next row.
        For Each item In New ArrayList(timerList.Items)
            ' Contains compares ListViewItem references, so only rows gathered in the first pass
            ' are removed.
            If itemsToRemove.Contains(item) Then
                'remove that item from the list completely
                timerList.Items.Remove(item)
            Else
                With item
                    Dim tc As dsTimerController = .Tag
                    If Not .Text.Equals(tc.timer.title) Then
                        .Text = tc.timer.title
                    End If
                    ' A new row holds only its main text, so the time column's subitem is added
                    ' before it is read at index 1.
                    If item.SubItems.Count < 2 Then
                        .SubItems.Insert(1, New _
                                         ListViewItem.ListViewSubItem(item, _
                                            New dsTime(tc.timer.timeRunningInSeconds) _
                                                .toHoursMinutesString()))
                    End If
                    ' Title and time are assigned only when they differ, so unchanged rows are not
                    ' redrawn on every refresh.
                    Dim stringForObject As String = _
                        New dsTime(tc.timer.timeRunningInSeconds).toHoursMinutesString()
                    Dim stringForItem As String = .SubItems(1).Text
                    If Not stringForObject.Equals(stringForItem) Then
                        .SubItems(1).Text = stringForObject

                    End If

                    ' Running timers are listed in green and stopped ones in black.
                    If tc.timer.running Then
                        .ForeColor = Color.Green
                    Else
                        .ForeColor = Color.Black
                    End If

                End With
            End If

        Next

    End Sub

    ''' <summary>
    ''' Shows, restores from Minimized, and activates the time sheet, as showStopWatch does for this
    ''' window.
    ''' </summary>
    Public Sub showTimeSheet()
        Dim sheetWindow As Timesheet = Timesheet.timesheetWindow
        sheetWindow.Show()
        If sheetWindow.WindowState = FormWindowState.Minimized Then sheetWindow.WindowState = FormWindowState.Normal
        sheetWindow.Activate()
    End Sub

    ''' <summary>
    ''' While the time sheet is visible, closing this window only hides it and brings the time sheet
    ''' forward; otherwise the whole application exits. Application.Exit raises FormClosing here
    ''' again with ApplicationExitCall, and the early return lets that close go through without
    ''' hiding this window or calling Exit again.
    ''' </summary>
    Private Sub Window_Closed(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Application.Exit closes every window as it is (Mono raises Closing for it too).
        If e.CloseReason = CloseReason.ApplicationExitCall Then Return
        If Timesheet.timesheetWindow.Visible Then
            stopwatchWindow.Hide()
            e.Cancel = True
            showTimeSheet()
        Else
            Application.Exit()
        End If

    End Sub

#End Region

#Region "Start Stop"

    ''' <summary> Determines if the time refresher should be turned on as of the change in 
    ''' selection in the UI</summary>
    Public Sub timerSelectionHasChanged()
        ' Called after the selected timer changes, so the half-second redraw runs only while the
        ' shown timer is running.
        If timerUI.timer.running Then

            startTimeRefresher()
        Else
            stopTimeRefresher()
        End If
    End Sub

    Private Sub startTimeRefresher()


        ' Assigning the WithEvents field wires Tick to timeRefresh_tick, so a timer created here
        ' still drives the redraw.
        If timeRefresher Is Nothing Then
            timeRefresher = New System.Windows.Forms.Timer
            timeRefresher.Interval = 500
        End If
        ' The menu is rebuilt only when the refresher actually starts or stops, which is when the
        ' Start/Stop caption must change.
        If Not timeRefresher.Enabled Then
            timeRefresher.Start()
            buildTimerMenu()
        End If
    End Sub

    Private Sub stopTimeRefresher()
        If Not timeRefresher Is Nothing Then
            If timeRefresher.Enabled Then
                timeRefresher.Stop()
                buildTimerMenu()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Used by the Ctrl+Shift+Space shortcut. It saves the editors, then wraps the real click in
    ''' the press and release image changes, so the button flashes as if it had been clicked.
    ''' </summary>
    Private Sub startStop_performClick()
        If Not _ui Is Nothing Then _ui.syncValues()
        button_Down(playPauseButton, Nothing)
        startStop_Click(Me, Nothing)
        button_Up(playPauseButton, Nothing)
    End Sub

    Private Sub startStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles playPauseButton.Click, startStopTimerMenuItem.Click
        ' The start/stop is done by dsTimerUI, and the refresher then follows the new running
        ' state.
        _ui.startStop(Me)


        If _ui.timer.running Then
            startTimeRefresher()
        Else
            stopTimeRefresher()
        End If

    End Sub

    ''' <summary>
    ''' Supplies the UI with a label on which it can set the title of the timer controller
    ''' </summary>
    Public ReadOnly Property titleDisplay() As Label
        Get
            ' dsTimerUI writes the current timer's title through this label.
            Return timerTitleLabel
        End Get
    End Property

    Private Sub clearButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles clearButton.Click, clearMenuItem.Click
        _ui.clear(Me)
    End Sub
#End Region

#Region "Time display sizing"
    ''' <summary>
    ''' The font is sized for the new text before the text is assigned, so the label is never drawn
    ''' with text that overflows it.
    ''' </summary>
    Public Sub displayTime(ByVal timeStr As String)
        'Resize the text to match the width of the window
        autoSizeTimeDisplayForString(timeStr)
        Me.Label1.Text = timeStr
    End Sub

    Private Sub autoSizeTimeDisplayForString(ByVal str As String)

        ' Resets to 34 pt and measures the text. If it is too wide, the size is scaled by the
        ' ratio of label width to text width and floored. For example, a 200-pixel label and text
        ' measuring 250 at 34 pt gives floor(200 × 34 / 250) = 27 pt.
        If Not Me.Label1 Is Nothing Then

            'The default size for the font
            Dim oldFont As Font = Me.Label1.Font
            Me.Label1.Font = New System.Drawing.Font(Me.Label1.Font.FontFamily.Name, 34)
            ' The font replaced is the label's own, made here or in the designer.
            oldFont.Dispose()
            Dim width As Single = stringWidthInTimeDisplay(str)
            'If the screen is not wide enough with a 34 pt font, calculate the
            'next smallest font size that will fit and recalculate
            If width > Me.Label1.Width Then

                oldFont = Me.Label1.Font
                Me.Label1.Font = New System.Drawing.Font(Me.Label1.Font.FontFamily.Name, System.Math.Floor(Me.Label1.Width * Me.Label1.Font.SizeInPoints / width))
                oldFont.Dispose()
                width = stringWidthInTimeDisplay(str)
            End If
        End If
    End Sub

    Private Function stringWidthInTimeDisplay(ByVal str As String) As Single
        Dim labelFont As Font = Me.Label1.Font
        ' The 5000-pixel layout width keeps the text on one line, so the width measured is that of
        ' the whole string.
        Dim computationBox As New SizeF(5000, Me.Label1.Height)
        ' Creating a Graphics from the label's handle measures with that label's device settings;
        ' it is disposed once the width is taken.
        Dim labelGraphics As Graphics = Graphics.FromHwnd(Me.Label1.Handle)
        Dim width As Single = labelGraphics.MeasureString(str, _
                                                            labelFont, _
                                                            computationBox).Width
        labelGraphics.Dispose()
        Return width

    End Function

#End Region

#Region "Button Appearance Control"

    ''' <summary>
    ''' Renaming playPauseButton to "pause_button" makes the press, release and move handlers use
    ''' the pause images. The tooltip is swapped as well; setStartStopButtonToStopped reverses both.
    ''' </summary>
    Public Sub setStartStopButtonToRunning()
        'Update the internal model for the start stop button
        buttonsToNames(playPauseButton) = "pause_button"
        buttonsToToolTips(playPauseButton) = "Stop Timer"
        englishToolTip.SetToolTip(playPauseButton, buttonsToToolTips(playPauseButton))
        playPauseButton.BackgroundImage = namesToImages(buttonsToNames(playPauseButton))
    End Sub

    Public Sub setStartStopButtonToStopped()
        'Update the internal model for the start stop button
        buttonsToNames(playPauseButton) = "play_button"

        'update the ToolTip
        buttonsToToolTips(playPauseButton) = "Start Timer"
        englishToolTip.SetToolTip(playPauseButton, buttonsToToolTips(playPauseButton))
        playPauseButton.BackgroundImage = namesToImages(buttonsToNames(playPauseButton))
    End Sub
#End Region

#Region "Button Action"

    Private Sub timeSheetButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles timeSheetButton.Click, showTimeSheetWindowMenuItem.Click
        showTimeSheet()
    End Sub


    ''' <summary>
    ''' Each action below first saves the editor values to the current timer through syncValues, so
    ''' edits are not lost when dsTimerUI adds, creates or switches timers.
    ''' </summary>
    Private Sub addButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles addButton.Click, addToTimeSheetMenuItem.Click
        _ui.syncValues()
        _ui.add(Me)
    End Sub

    Private Sub newTimerButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles newTimerButton.Click, newTimerMenuItem.Click
        _ui.syncValues()
        _ui.newTimer()
    End Sub

    Private Sub previousTimerButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles previousTimerButton.Click, previousTimerMenuItem.Click

        _ui.syncValues()
        _ui.previousTimer()
    End Sub

    Private Sub nextTimerButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles nextTimerButton.Click, nextTimerMenuItem.Click
        _ui.syncValues()
        _ui.nextTimer()
    End Sub

    Private Sub minimizeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles minimizeButton.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' The maximize button switches between detail and simple layouts rather than maximizing the
    ''' window.
    ''' </summary>
    Private Sub maximizeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles maximizeButton.Click
        detailSwitchButton_Click(sender, e)
    End Sub

    Private Sub closeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles closeButton.Click
        ' Saves editor values before closing; the FormClosing handler then decides between hiding
        ' the window and exiting.
        If Not _ui Is Nothing Then
            _ui.syncValues()

        End If

        Me.Close()
    End Sub

#End Region

#Region "KeyBoard Control"

    Private Sub KeyIsDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles MyBase.KeyDown
        ' Space with any modifiers starts or stops the timer through startStop_Click directly,
        ' without the syncValues call or pressed-image flash of the Ctrl+Shift+Space path. Alt+F1
        ' alone shows the time sheet.
        If e.KeyCode.Equals(System.Windows.Forms.Keys.Space) Then
            startStop_Click(Me, e)
            e.Handled = True
        ElseIf e.KeyCode.Equals(System.Windows.Forms.Keys.F1) And e.Alt And Not e.Control And Not e.Shift Then
            showTimeSheet()
        End If
    End Sub

    Private Sub timerWindowMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles timerWindowMenu.Popup
    End Sub

    Private Sub ComboBoxes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles empEdit.SelectedIndexChanged, feeEdit.SelectedIndexChanged, jobEdit.SelectedIndexChanged, descEdit.TextChanged
        ' Choosing a list entry in a combo, or any text change in the description box, pushes the
        ' editor values to the timer; events raised before Load creates _ui are ignored.
        If Not _ui Is Nothing Then
            _ui.syncValues()
        End If
    End Sub
#End Region

End Class

End Namespace
