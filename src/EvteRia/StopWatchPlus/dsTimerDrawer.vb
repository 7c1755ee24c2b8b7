Option Strict On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTimerDrawer
    Inherits System.Windows.Forms.Form
#Region "Properties"
    Private WithEvents _parentForm As Form
    Private _hidden As Boolean = True
    Private Shared _timerDrawer As dsTimerDrawer

    ' Some constants'
    Private _timeToOpen As Integer = 500   '/* Measured in milliseconds */ '
    ''' <summary>
    ''' 500 ms times this rate is about 22.7, which CInt rounds to 23 frames on the first slide.
    ''' </summary>
    Private _fpms As Double = 1 / 22.0   '/* Frames per millisecond (initial).  Becomes updated, however */'
    Private _titleBarHeight As Integer = 30     '/* The height of the pixel column which runs down the top side of the timer drawer. */'
    Private _edgeWidth As Integer = 2    '/* The width of the pixel column which runs down the far left side of the timer drawer. */'
    Private _edgeBuffer As Integer = 8   '/* Optional area which can be used to force a "margin" onto the drawer before it gets hidden completely. */'
    Private _totalWidth As Integer = 222     '/* The total width of the drawer */'
    ''' <summary>
    ''' 222 - 8 = 214 px is the furthest the drawer's right edge may sit past the parent's right
    ''' edge.
    ''' </summary>
    Private MAX_X_OFFSET As Integer = scalePixelCount(_totalWidth - _edgeBuffer)

    'The distance between the right edge of the form and the left edge of the drawer'
    Private _xOffset As Integer = MAX_X_OFFSET

    'Two versions of the top and bottom bar pictures (this prevents the need to Flip them every time)'
    Private topImageLeft, topImageRight, bottomImageLeft, bottomImageRight As Bitmap

    '--BEGIN PUBLIC SIDE OF PROPERTY REGION--'

    Public Shared ReadOnly Property timerDrawer() As dsTimerDrawer
        Get
            ' The shared instance is created on first access.
            If _timerDrawer Is Nothing Then
                _timerDrawer = New dsTimerDrawer
            End If

            Return _timerDrawer
        End Get
    End Property

    'Keeps track of what state the timer drawer is currently open on.  -1 means left-open, 1 means right-open'
    'This also serves as a reflection of whether or not a drawer is open in the first place.'
    Public Const NOT_OPEN As Integer = 0
    Public Const LEFT_OPEN As Integer = -1
    Public Const RIGHT_OPEN As Integer = 1
    ''' <summary>
    ''' _state starts as RIGHT_OPEN, so the first toggleDrawer call runs closeDrawer, not
    ''' openDrawer.
    ''' </summary>
    Private _state As Integer = RIGHT_OPEN

#End Region

    Private mouseOffset As Point
    Private isMouseDown As Boolean = False

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
    End Sub

    Public Overloads Sub Activate()
        MyBase.Activate()
    End Sub

    Public Overloads Function Focus() As Boolean
        ' Focus goes to the parent, and this always returns False.
        Me._parentForm.Focus()

        Return False
    End Function

    Private Sub dsTimerDrawer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Once the form has loaded, set its width to the width of the drawer.
        Me.Width = scalePixelCount(_totalWidth)

        'Set up the drawer with the appropriate bars on the appropriate sides.
        Dim flippedSidebar As Bitmap = New Bitmap(Me.sidebar.Image)
        ' This mirrored copy of the right-edge image is used for the left edge.
        flippedSidebar.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Me.leftSidebar.Image = flippedSidebar

        'In order to avoid potentially lagging the drawer when opening or closing,
        'we create two versions of both the horizontally moving top and bottom bar pictures.
        'one with the normal resource orientation (the graphic designer's left on the left), 
        'and one with the reversed orientation.'
        Me.topImageRight = New Bitmap(Me.topBar.Image)
        ' Flipped copies are made once here, so prepareBorderImages only swaps references.
        Me.topImageLeft = New Bitmap(Me.topBar.Image)
        Me.topImageLeft.RotateFlip(RotateFlipType.RotateNoneFlipX)

        Me.bottomImageRight = New Bitmap(Me.bottomBar.Image)
        Me.bottomImageLeft = New Bitmap(Me.bottomBar.Image)
        Me.bottomImageLeft.RotateFlip(RotateFlipType.RotateNoneFlipX)

        ' The drawer stays invisible until openDrawer runs.
        Me.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        toggleDrawer()
    End Sub

    Private Sub sidebar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseDown
        If e.Button = MouseButtons.Left Then
            Dim xOffset As Integer = -e.X - SystemInformation.FrameBorderSize.Width

            Dim yOffset As Integer = -e.Y - SystemInformation.CaptionHeight - SystemInformation.FrameBorderSize.Height
            mouseOffset = New Point(xOffset, yOffset)
            isMouseDown = True
        End If
    End Sub

    Private Sub sidebar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseMove
        If isMouseDown Then
            Dim mousePos As Point = Control.MousePosition
            mousePos.Offset(mouseOffset.X, mousePos.Y)

            Dim newX As Integer = mousePos.X
            ' newX is the drawer's right edge, clamped between the parent's right edge and
            ' MAX_X_OFFSET beyond it.
            If newX < Me._parentForm.Location.X + Me._parentForm.Width Then
                newX = Me._parentForm.Location.X + Me._parentForm.Width
            ElseIf newX > Me._parentForm.Location.X + Me._parentForm.Width + Me.MAX_X_OFFSET Then
                newX = Me._parentForm.Location.X + Me._parentForm.Width + Me.MAX_X_OFFSET
            End If

            ' Subtracting Width turns the right edge back into Left.
            Me.Location = New Point(newX - Me.Width, Me.Location.Y)
        End If

    End Sub

    Private Sub sidebar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sidebar.MouseUp
        If e.Button = MouseButtons.Left Then
            isMouseDown = False
            ' This stores how far the drawer's right edge sits past the parent's right edge.
            ' Dragging fully shut gives 0, and the opening code then resets that to the full
            ' width.
            _xOffset = Me.Left - (_parentForm.Left + _parentForm.Width) + Me.Width
        End If
    End Sub

    Public Sub registerParentForm(ByVal parent As Form, Optional ByVal hidden As Boolean = False)
        Me._parentForm = parent
        Me._hidden = hidden

        refreshLocationRelativeToParent()

        ' The drawer owns the parent, so the parent is kept in front of it and the drawer seems to
        ' slide out from behind.
        Me._parentForm.Owner = Me
        Me._parentForm.TopLevel = True

    End Sub
    Public Overloads Sub BringToFront()
        MyBase.BringToFront()
        ' The parent is raised last so it stays on top of the drawer.
        Me._parentForm.BringToFront()
    End Sub

    Public Sub repaint()
        refreshLocationRelativeToParent(False)
        Me.Update()
    End Sub

#Region "Move positioning methods"
    '/** Event-handling method to allow the timer drawer to slidein and out as a unit with the window'
    '* which has it as an owner window.
    '*/'
    Public Sub parentFormMoved(ByVal sender As Object, ByVal e As System.EventArgs) Handles _parentForm.Move
        ' Position only; the drawer is not redrawn on every move.
        refreshLocationRelativeToParent(False)
    End Sub

    Public Sub refreshLocationRelativeToParent(Optional ByVal shouldRedraw As Boolean = True)
        ' With right edges aligned, the drawer lies fully behind the parent.
        If Me._hidden Then 'Then hide the timer drawer second from the edge of the parent form'
            Me.Left = leftWithRightSidesAligned()
            Me.Visible = False
        Else
            If Me.sideOpen = LEFT_OPEN Then
                Me.Left = leftOpenLeft()
            Else 'Otherwise move it according to the one side that we know it is NOT on.'
                Me.Left = leftOpenRight()
            End If

            'And now, set the top and height of the widget to match that of the form it is attached to
            Me.Top = _parentForm.Top + scalePixelCount(_titleBarHeight)
            ' The drawer sits below the 30 px title area and is 34 px shorter than the parent.
            Me.Height = _parentForm.Height - scalePixelCount(_titleBarHeight + 2 * _edgeWidth)
        End If

        If shouldRedraw Then
            Me.Refresh()
        End If
    End Sub


    Private Function leftWithRightSidesAligned() As Integer
        Return _parentForm.Left + _parentForm.Width - Me.Width
    End Function

    Private Function leftOpenLeft() As Integer
        ' A zero or negative offset falls back to Width - edgeBuffer, which is 214 at the default
        ' sizes.
        If Me._xOffset <= 0 Then
            Me._xOffset = Me.Width - scalePixelCount(Me._edgeBuffer)
        End If

        ' This mirrors leftOpenRight: the offset is measured out from the parent's left edge.
        Return _parentForm.Left - _xOffset
    End Function

    Private Function leftOpenRight() As Integer
        If Me._xOffset <= 0 Then
            Me._xOffset = Me.Width - scalePixelCount(Me._edgeBuffer)
        End If

        Return _parentForm.Left + _parentForm.Width - Me.Width + _xOffset
    End Function

#End Region


    '/**
    '* Adjusts the images in the top and bottom bars to point in the opposite direction of the Drawer's current side.'
    '*/'
    Private Sub prepareBorderImages(ByVal side As Integer)
        If side = LEFT_OPEN Then
            Me.topBar.Image = Me.topImageLeft
            Me.bottomBar.Image = Me.bottomImageLeft
        Else
            Me.topBar.Image = topImageRight
            Me.bottomBar.Image = bottomImageRight
        End If
    End Sub


    Public Sub openDrawer()
        ' Opening only happens from NOT_OPEN, so repeated calls while open do nothing.
        If Me._state = NOT_OPEN Then    'We can assume that the drawer is closed if _state == NONE: otherwise it would be open'
            Me.Visible = True
            Me.Refresh()

            ' The parent is raised after the drawer is shown, so the drawer starts out hidden
            ' behind it.
            _parentForm.BringToFront()

            'Set up the top and height of the widget to match that of the form it is attached to
            Me.Top = _parentForm.Top + scalePixelCount(Me._titleBarHeight)
            Me.Height = _parentForm.Height - scalePixelCount(Me._titleBarHeight + 2 * Me._edgeWidth)

            'Then move it according to the one side that we know it is NOT on.'
            If Me._xOffset <= 0 Then
                Me._xOffset = Me.Width - scalePixelCount(Me._edgeBuffer)
            End If

            If drawerHasSpaceToOpenOnRight() Then
                prepareBorderImages(RIGHT_OPEN)
                animateSlideMovement(leftWithRightSidesAligned(), leftOpenRight(), Me._timeToOpen)

                'Track which side we are opening on'
                Me._state = RIGHT_OPEN
            Else
                prepareBorderImages(LEFT_OPEN)
                animateSlideMovement(leftWithRightSidesAligned(), leftOpenLeft(), Me._timeToOpen)

                'Track which side we are opening on.'
                Me._state = LEFT_OPEN
            End If

            Me._hidden = False
            ' The dsTimerArray flag is set only after the slide has finished.
            dsTimerArray.TimerArray().drawerOpen = True
        End If
    End Sub

    Public ReadOnly Property sideOpen() As Integer
        Get
            Return Me._state
        End Get
    End Property

    Public ReadOnly Property drawerOpen() As Boolean
        Get
            Return Me.sideOpen = LEFT_OPEN Or Me.sideOpen = RIGHT_OPEN
        End Get
    End Property

    Public Sub closeDrawer()
        If Me._state <> NOT_OPEN Then   'We can assume that the drawer is open if its Widget state is not NOT_OPEN'
            'Set the reference offset for closed right drawers to be the closing offset when next opened
            If Me._xOffset <= 0 Then
                Me._xOffset = Me.Width - scalePixelCount(Me._edgeBuffer)
            End If

            'Set up the top and height of the widget to match that of the form it is attached to
            Me.Top = _parentForm.Top + scalePixelCount(Me._titleBarHeight)
            Me.Height = _parentForm.Height - scalePixelCount(Me._titleBarHeight + 2 * Me._edgeWidth)

            If Me._state = RIGHT_OPEN Then   'We can assume that the drawer is RIGHT_OPEN if the Widget state is RIGHT_OPEN.'
                'This sets the drawer to be closed. It moves it fully to the edge of the parent form and hides it.
                animateSlideMovement(leftOpenRight(), leftWithRightSidesAligned(), Me._timeToOpen)
            Else
                animateSlideMovement(leftOpenLeft(), leftWithRightSidesAligned(), Me._timeToOpen)
            End If

            ' The drawer is hidden only after the slide back behind the parent has finished.
            Me.Visible = False
            Me._state = NOT_OPEN
            Me._hidden = True
            dsTimerArray.TimerArray().drawerOpen = False
        End If
    End Sub

    Private Sub animateSlideMovement(ByVal startX As Integer, ByVal endX As Integer, ByVal timeMillis As Integer)
        'Set the starting time'
        Dim startTime As Long = dsDateTimeConversion.currentTimeMillis()

        Me.Left = startX
        Dim framesToDraw As Integer = CInt(Me._fpms * timeMillis)
        Dim framesDrawn As Integer = 0

        '/* Loop until either
        ' * A) the window has gotten fully to its location, or
        ' * B) the [millisecond] timer has expired.'
        '*/'
        While Me.Left <> endX
            ' framesToDraw is not counted down, so each step covers a fixed fraction of the
            ' remaining gap and the slide slows as it nears the end. For example, 214 px left over
            ' 23 frames gives a step of about 9 px.
            Dim before As Integer = Me.Left
            Me.Left = CInt(Me.Left + CDbl(endX - Me.Left) / CDbl(framesToDraw))
            ' A step that rounds to nothing moves one pixel, so the slide never stalls.
            If Me.Left = before Then Me.Left = before + Math.Sign(endX - before)
            framesDrawn += 1

            Dim timeElapsed As Long = dsDateTimeConversion.currentTimeMillis() - startTime
            If timeMillis > timeElapsed And timeElapsed <> 0 Then
                ' This re-estimates the frames that still fit from the rate measured so far. For
                ' example, 5 frames in 100 ms with 400 ms left gives 400 * 0.05 = 20 frames. It is
                ' skipped while no time has elapsed.
                framesToDraw = CInt((timeMillis - timeElapsed) * (CDbl(framesDrawn) / CDbl(timeElapsed)))
            End If

            ' Snapping to endX here also guarantees the loop ends. When framesToDraw reaches 0 the
            ' loop exits before the next pass divides by it.
            If Math.Abs(endX - Me.Left) <= 5 Or timeElapsed > timeMillis Or framesToDraw = 0 Then
                Me.Left = endX
                framesDrawn += 1
            End If
        End While

        ' The measured rate carries over to the next slide, where it sets that slide's first frame
        ' count. A slide within one millisecond counts as one, so the rate stays finite.
        Me._fpms = CDbl(framesDrawn) / CDbl(Math.Max(1, dsDateTimeConversion.currentTimeMillis() - startTime))

    End Sub

    Private Function scalePixelCount(ByVal pix96dpi As Integer) As Integer
        ' This returns its input unchanged, so all sizes are used as 96-dpi pixel counts.
        Return pix96dpi
    End Function

    Public Sub toggleDrawer()

        printInfo()

        If Me.sideOpen = NOT_OPEN Then
            Me.openDrawer()
        Else
            Me.closeDrawer()
        End If

        printInfo()
    End Sub

    Private Function drawerHasSpaceToOpenOnRight() As Boolean
        Dim screenWidth As Integer = SystemInformation.VirtualScreen.Right ' This should, hopefully, be a little more adaptive to multiple monitors.

        ' The drawer opens on the right only if the parent's right edge plus 214 fits within the
        ' virtual screen's right edge. For example, 1800 + 214 > 1920 sends it to the left.
        If _parentForm.Width + _parentForm.Left + Me.scalePixelCount(Me._totalWidth - Me._edgeBuffer) <= screenWidth Then
            Return True
        End If

        Return False
    End Function

    Private Sub printInfo()

    End Sub
#Region " Form owner_child methods"
    Private Sub parentDidClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles _parentForm.Closed
        Me.Hide()
    End Sub

    Private Sub parentVisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _parentForm.VisibleChanged
        ' A closed drawer stays hidden when the parent reappears.
        If Me._state = NOT_OPEN Then Return

        If Me._parentForm.Visible Then
            Me.refreshLocationRelativeToParent()
            MyBase.Show()
        Else
            Me.Hide()
        End If
    End Sub
#End Region

    Public ReadOnly Property listWidth() As Integer
        Get
            ' At the default sizes this is 222 - 8 - 16 = 198 px.
            Return _totalWidth - _edgeBuffer - timerList.Location.X
        End Get
    End Property
End Class
End Namespace
