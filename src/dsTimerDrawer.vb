' Side window that hides behind a registered parent form and slides out to the parent's right, or
' to its left when the virtual screen lacks room, and back again. _state records the open side,
' _hidden whether it is tucked away, and _xOffset how far it sticks out, which dragging the
' sidebar sets. registerParentForm must run first, since every placement is computed from the
' parent.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports StopWatchPlus.EvteRia.StopWatchPlus

Namespace StopWatchPlus
Public Class dsTimerDrawer

#Region "Declaration Section"
    ''' <summary>
    ''' Lazily created shared instance returned by timerDrawer; the constructor is public, so other
    ''' instances can still be built.
    ''' </summary>
    Private Shared _timerDrawer As dsTimerDrawer
    Private WithEvents _parentForm As Form
    Private _hidden As Boolean = True

    Private _timeToOpen As Integer = 500
    ''' <summary>
    ''' Frames per millisecond, seeded at 1/22 and replaced by the rate measured after each slide;
    ''' with 500 ms to open, 500/22 rounds to 23 predicted frames.
    ''' </summary>
    Private _fpms As Double = 1 / 22.0

    Private _titleBarHeight As Integer = 30
    Private _edgeWidth As Integer = 2
    Private _edgeBuffer As Integer = 8
    Private _totalWidth As Integer = 222

    ''' <summary>
    ''' Widest the drawer may stick out: 222 - 8 = 214 px, so 8 px of the drawer stays behind the
    ''' parent.
    ''' </summary>
    Private MAX_X_OFFSET As Integer = _totalWidth - _edgeBuffer
    Private _xOffset As Integer = MAX_X_OFFSET

    Private topImageLeft, topImageRight As Bitmap
    Private bottomImageLeft, bottomImageRight As Bitmap

    Public Const NOT_OPEN As Integer = 0
    Public Const LEFT_OPEN As Integer = -1
    Public Const RIGHT_OPEN As Integer = 1
    ''' <summary>
    ''' Starts RIGHT_OPEN, so a drawer registered without hiding is placed open on the right and its
    ''' first toggle closes it.
    ''' </summary>
    Private _state As Integer = RIGHT_OPEN

    Private mouseOffset As Point
    Private isMouseDown As Boolean = False
#End Region

    Public Shared ReadOnly Property timerDrawer() As dsTimerDrawer
        Get
            If _timerDrawer Is Nothing Then _timerDrawer = New dsTimerDrawer
            Return _timerDrawer
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.DoubleBuffer _
                    Or ControlStyles.AllPaintingInWmPaint _
                    Or ControlStyles.UserPaint, True)

        ' Sets the style to double buffer, paint on its own, and avoid erasing the background

    End Sub
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)

    End Sub

    Public Overloads Sub Activate()
        MyBase.Activate()

    End Sub

    ''' <summary>
    ''' Sends focus to the parent and reports False, so the drawer itself does not take focus
    ''' through this call.
    ''' </summary>
    Public Overloads Function Focus() As Boolean
        _parentForm.Focus()
        Return False
    End Function

    Private Sub dsTimerDrawer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Width = _totalWidth
        ' The artwork is drawn for the right side. Flipped copies are made once here, and
        ' prepareBorderImages swaps them in when the drawer opens to the left.
        Dim flippedSidebar As New Bitmap(sidebar.Image)

        flippedSidebar.RotateFlip(RotateFlipType.RotateNoneFlipX)
        leftSidebar.Image = flippedSidebar

        topImageRight = New Bitmap(topBar.Image)
        topImageLeft = New Bitmap(topBar.Image)
        topImageLeft.RotateFlip(RotateFlipType.RotateNoneFlipX)

        bottomImageRight = New Bitmap(bottomBar.Image)
        bottomImageLeft = New Bitmap(bottomBar.Image)
        bottomImageLeft.RotateFlip(RotateFlipType.RotateNoneFlipX)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        toggleDrawer()
    End Sub

    Private Sub sidebar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Stores the negative of the click point, frame border and caption sizes; MouseMove
            ' adds the X part to the cursor position to place the drawer.
            Dim xOffset As Integer = 0 - e.X - SystemInformation.FrameBorderSize.Width
            Dim yOffset As Integer = 0 - e.Y - SystemInformation.CaptionHeight - SystemInformation.FrameBorderSize.Height
            mouseOffset = New Point(xOffset, yOffset)
            isMouseDown = True
        End If
    End Sub

    Private Sub sidebar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseMove
        If isMouseDown Then
            Dim mousePos As Point = MousePosition
            mousePos.Offset(mouseOffset.X, mousePos.Y)
            Dim x As Integer = mousePos.X

            ' Clamps x between the parent's right edge and MAX_X_OFFSET beyond it, then puts the
            ' drawer's right edge at x; a parent at Left 100 with Width 300 allows 400 to 614.
            If x < _parentForm.Location.X + _parentForm.Width Then
                x = _parentForm.Location.X + _parentForm.Width
            ElseIf x > _parentForm.Location.X + _parentForm.Width + MAX_X_OFFSET Then
                x = _parentForm.Location.X + _parentForm.Width + MAX_X_OFFSET
            End If

            Location = New Point(x - Width, Location.Y)

        End If
    End Sub

    Private Sub sidebar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isMouseDown = False
            ' Saves how far the drawer's right edge now sits past the parent's right edge, which
            ' later placements reuse.
            _xOffset = Left - (_parentForm.Left + _parentForm.Width) + Width
        End If
    End Sub

    Public Sub registerParentForm(ByVal parent As Windows.Forms.Form, Optional ByVal hidden As Boolean = False)
        _parentForm = parent
        _hidden = hidden
        ' A drawer registered hidden is closed, so the first toggle opens it.
        If hidden Then _state = NOT_OPEN

        refreshLocationRelativeToParent(True)
        ' Making the drawer the parent's owner keeps the parent window above it, so the drawer
        ' appears to slide out from behind the parent.
        _parentForm.Owner = Me
        _parentForm.TopLevel = True
    End Sub
    Public Overloads Sub BringToFront()
        MyBase.BringToFront()
        _parentForm.BringToFront()
    End Sub
    Public Sub repaint()
        refreshLocationRelativeToParent(False)
        Update()
    End Sub
    Public Sub parentFormMoved(ByVal sender As Object, ByVal e As EventArgs) Handles _parentForm.Move
        refreshLocationRelativeToParent(False)

    End Sub


    Public Sub refreshLocationRelativeToParent(Optional ByVal shouldRedraw As Boolean = True)
        If _hidden Then
            ' Hidden means tucked fully behind the parent with right edges lined up, and
            ' invisible. Top and Height are left unchanged, so openDrawer sets them itself.
            Left = leftWithRightSidesAligned()

            Visible = False
        Else
            If sideOpen = LEFT_OPEN Then
                Me.Left = leftOpenLeft()
            Else
                Me.Left = leftOpenRight()
            End If
            Me.Top = _parentForm.Top + _titleBarHeight
            ' Height drops the title bar and both edges, so a 400 px parent gives 400 - 30 - 4 =
            ' 366 px.
            Me.Height = _parentForm.Height - _titleBarHeight - 2 * _edgeWidth
        End If

        If shouldRedraw Then
            Refresh()
        End If
    End Sub

    Private Function leftWithRightSidesAligned() As Integer
        Return _parentForm.Left + _parentForm.Width - Me.Width
    End Function

    Private Function leftOpenLeft() As Integer

        ' A zero or negative offset falls back to the full stick-out, Width minus the edge buffer,
        ' which is 214 px at the default width.
        If (_xOffset <= 0) Then
            _xOffset = Me.Width - _edgeBuffer
        End If
        ' The drawer's left edge sits _xOffset px left of the parent's left edge, so with 214 px
        ' and a 222 px width, 8 px stays behind the parent.
        Return _parentForm.Left - _xOffset

    End Function

    Private Function leftOpenRight() As Integer
        If (_xOffset <= 0) Then
            _xOffset = Me.Width - _edgeBuffer
        End If
        Return _parentForm.Left + _parentForm.Width - Me.Width + _xOffset
    End Function

    Private Sub prepareBorderImages(ByVal side As Integer)
        If side = LEFT_OPEN Then
            topBar.Image = topImageLeft
            bottomBar.Image = bottomImageLeft
        Else
            topBar.Image = topImageRight
            bottomBar.Image = bottomImageRight

        End If
    End Sub

    Public Sub openDrawer()
        If _state = NOT_OPEN Then
            Visible = True
            Refresh()
            _parentForm.BringToFront()

            ' Set here because hidden placement updates only Left, and the parent may have moved
            ' or resized in the meantime.
            Me.Top = _parentForm.Top + _titleBarHeight
            Me.Height = _parentForm.Height - _titleBarHeight - 2 * _edgeWidth

            If _xOffset <= 0 Then
                _xOffset = Me.Width - _edgeBuffer
            End If

            If drawerHasSpaceToOpenOnRight() Then
                prepareBorderImages(RIGHT_OPEN)
                animateSlideMovement(leftWithRightSidesAligned(), leftOpenRight(), _timeToOpen)
                _state = RIGHT_OPEN
            Else
                prepareBorderImages(LEFT_OPEN)
                animateSlideMovement(leftWithRightSidesAligned(), leftOpenLeft(), _timeToOpen)
                _state = LEFT_OPEN
            End If
            _hidden = False
        End If
    End Sub

    Public ReadOnly Property sideOpen() As Integer
        Get
            Return _state
        End Get
    End Property

    Public Sub closeDrawer()

        If _state <> NOT_OPEN Then
            If _xOffset <= 0 Then
                _xOffset = Me.Width - _edgeBuffer
            End If

            Me.Top = _parentForm.Top + _titleBarHeight
            Me.Height = _parentForm.Height - _titleBarHeight - 2 * _edgeWidth

            If _state = RIGHT_OPEN Then
                animateSlideMovement(leftOpenRight(), leftWithRightSidesAligned(), _timeToOpen)
            Else
                ' Closing reverses the opening slide from whichever side is open, then hides the
                ' window and marks it closed.
                animateSlideMovement(leftOpenLeft(), leftWithRightSidesAligned(), _timeToOpen)
            End If
            Visible = False
            _state = NOT_OPEN
            _hidden = True
        End If

    End Sub

    Private Sub animateSlideMovement(ByVal startX As Integer, ByVal endX As Integer, ByVal timeMillis As Integer)
        Dim timestart As Long = dsDateTimeConversion.currentTimeMillis()
        Me.Left = startX

        Dim predicted_frames As Integer = CInt(_fpms * timeMillis)

        Dim count As Integer = 0
        Do While Me.Left <> endX
            Dim before As Integer = Me.Left
            ' Each step covers 1/predicted_frames of the remaining gap; opening 214 px over 23
            ' frames first moves about 9 px, and later steps shrink as the gap closes.
            Me.Left = CInt(Left + (endX - Left) / predicted_frames)
            ' A step that rounds to nothing moves one pixel, so the slide never stalls.
            If Me.Left = before Then Me.Left = before + Math.Sign(endX - before)
            count += 1
            Dim loopTime As Long = dsDateTimeConversion.currentTimeMillis() - timestart
            If Not (timeMillis <= loopTime) And Not (loopTime = 0) Then
                ' Re-estimates the frames left from the rate so far: after 5 frames in 50 ms with
                ' 500 ms allowed, (500 - 50) * (5 / 50) = 45.
                predicted_frames = CInt((timeMillis - loopTime) * (count / loopTime))
            End If
            ' Snaps to the end within 5 px, once time runs out, or when no frames remain, which
            ' ends the loop.
            If Math.Abs(endX - Me.Left) <= 5 Or loopTime > timeMillis Or predicted_frames = 0 Then
                Me.Left = endX
                count += 1
            End If

        Loop
        ' A slide within one millisecond counts as one, so the rate stays finite.
        _fpms = count / Math.Max(1, dsDateTimeConversion.currentTimeMillis() - timestart)
    End Sub

    Public Sub toggleDrawer()
        printInfo()
        If sideOpen = NOT_OPEN Then
            openDrawer()
        Else
            closeDrawer()
        End If
        printInfo()

    End Sub

    Private Function drawerHasSpaceToOpenOnRight() As Boolean
        ' Uses the right edge of all monitors combined, so the drawer may open onto a neighbouring
        ' screen.
        Dim screenWidth As Integer = SystemInformation.VirtualScreen.Right
        ' For example, a parent at Left 1000 with Width 300 needs the virtual screen to reach 1300 +
        ' 214 = 1514 px.
        If _parentForm.Width + _parentForm.Left + _totalWidth - _edgeBuffer <= screenWidth Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub printInfo()

    End Sub
End Class
End Namespace
