Option Strict On
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' Draws a page header in three layers: a top line with title, timestamp and page number; a
    ''' double horizontal rule under it; and a row of six column captions under the rule.
    ''' </summary>
    Public Class dsPageHeaderView
        Inherits dsPageAreaView

        ' boilerplate
        Private Const DATE_INDEX As Integer = 0
        Private Const DURATION_INDEX As Integer = 1
        Private Const EMPLOYEE_INDEX As Integer = 2
        Private Const FEE_CODE_INDEX As Integer = 3
        Private Const JOB_NUMBER_INDEX As Integer = 4
        Private Const DESCRIPTION_INDEX As Integer = 5

        'top 'line'
        Private Const TITLE_INDEX As Integer = 0
        Private Const TIMESTAMP_INDEX As Integer = 1
        Private Const PAGE_NUMBER_INDEX As Integer = 2

        ''' <summary>
        ''' Six captions, indexed by DATE_INDEX through DESCRIPTION_INDEX and laid out left to right
        ''' in that index order by setColumnWidths.
        ''' </summary>
        Private headerStrings(5) As dsDrawString

        Private otherTextAlignments() As StringAlignment = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}

        ''' <summary>
        ''' Horizontal inset from the frame's left and right edges, used for the top line and as the
        ''' x where the first caption column starts.
        ''' </summary>
        Private gutter As Single = 15.0F

        Private _straightLine As System.Drawing.Drawing2D.GraphicsPath

        ''' <summary>
        ''' Gap between the timestamp's bottom and the first rule. The captions sit twice this gap
        ''' plus twice the pen width below the timestamp.
        ''' </summary>
        Private hrDistanceFromTextFields As Single = 2.0F

        ''' <summary>
        ''' Three top-line items indexed by TITLE_INDEX, TIMESTAMP_INDEX and PAGE_NUMBER_INDEX.
        ''' These constants share values with the caption indices but address only this array.
        ''' </summary>
        Private otherTextStrings(2) As dsDrawString

        ''' <summary>
        ''' Height of one text line in the default font, measured on a sample phrase. It is the
        ''' minimum height given to any caption or top-line rect in setFont.
        ''' </summary>
        Private lineHeight As Single = 0.0F

        ''' <summary>
        ''' Used for the rules; its width also enters the captions' vertical offset in the
        ''' constructor.
        ''' </summary>
        Private myPen As New Pen(Color.Black, 0.5F)

        Public Sub New(ByVal frame As System.Drawing.RectangleF, ByVal defaultFont As System.Drawing.Font, ByVal grfx As System.Drawing.Graphics)
            MyBase.New(frame, defaultFont, grfx)

            Dim top As Single = 0.0F
            Dim longestStringForHeightDimension As String = "The quick brown fox"

            ' setFont recomputes this in the same way, so a later font change updates it.
            lineHeight = cellSizeForBounds(5000, 0, longestStringForHeightDimension, Me.defaultFont)

            ' Top-line widths are fixed fractions of the frame. For a 600-wide frame, the title is
            ' 150 wide at Left+15, the timestamp 200 wide at Left+215, and the page number 100
            ' wide, ending 15 before Right.
            Dim centerWidth As Single = frame.Width / 3
            Dim leftWidth As Single = frame.Width / 4
            Dim rightWidth As Single = frame.Width / 6

            ' The top line is placed at y = 0 regardless of frame.Top.
            Dim otherLeftRect As New RectangleF(frame.Left + gutter, top, leftWidth, lineHeight)
            Dim otherCenterRect As New RectangleF((frame.Left + gutter) + (frame.Width / 2) - (centerWidth / 2), top, centerWidth, lineHeight)
            Dim otherRightRect As New RectangleF(frame.Right - gutter - rightWidth, top, rightWidth, lineHeight)

            otherTextStrings(TITLE_INDEX) = New dsDrawString(otherLeftRect, Me.defaultFont, True, StringAlignment.Near, StringAlignment.Far, 0)
            otherTextStrings(TIMESTAMP_INDEX) = New dsDrawString(otherCenterRect, Me.defaultFont, True, StringAlignment.Center, StringAlignment.Far, 0)
            otherTextStrings(PAGE_NUMBER_INDEX) = New dsDrawString(otherRightRect, Me.defaultFont, True, StringAlignment.Far, StringAlignment.Far, 0.0F)

            ' This must follow the top-line setup, because the rule's y is taken from
            ' timestampRect.Bottom.
            _straightLineInit()


            For index As Integer = 0 To headerStrings.GetLength(0) - 1

                ' Every caption starts with zero size, 2*2 + 0.5*2 = 5 units below the timestamp.
                ' setFont later gives it a size and setColumnWidths an x position.
                Dim rectForHeaderString As New RectangleF(0, timestampRect.Bottom + hrDistanceFromTextFields * 2 + myPen.Width * 2, 0, 0)

                headerStrings(index) = New dsDrawString(rectForHeaderString, Me.defaultFont, True, StringAlignment.Near, StringAlignment.Near, 0.0F)

            Next
            dateString = "Date"
            descriptionString = "Description"
            durationString = "Duration"
            employeeString = "Empl."
            feeCodeString = "Code"
            jobNumberString = "Job Number"

            ' This runs after the captions have their text, because setFont measures the drawn
            ' text to size each rect and then grows the frame.
            setFont(Me.defaultFont)
        End Sub

        Public Overloads Sub drawRect(ByVal rectToDraw As RectangleF, Optional ByVal grfx As System.Drawing.Graphics = Nothing)
            ' Drawing order is base area, rules, captions, then the top line. Each dsDrawString is
            ' drawn with a zero offset, so its stored rect is its position on the page.
            MyBase.drawRect(rectToDraw, grfx)
            Console.WriteLine("1")
            If Me.grfx Is Nothing Then
                Console.WriteLine("grfx is nothing")
            End If
            ' Draws with Me.grfx; the grfx argument only reaches the base call.
            Me.grfx.DrawPath(myPen, _straightLine)
            Console.WriteLine("2")
            For index As Integer = 0 To headerStrings.GetLength(0) - 1

                headerStrings(index).Draw(Me.grfx, 0, 0)
            Next

            For index As Integer = 0 To otherTextStrings.GetLength(0) - 1

                otherTextStrings(index).Draw(Me.grfx, 0, 0)

            Next
        End Sub

        Public Function drawnSize() As SizeF

            ' Unions the rules' bounds with every text rect. Only the size of the union is
            ' returned, so its position is dropped.
            Dim r As RectangleF = _straightLine.GetBounds

            r = RectangleF.Union(r, timestampRect)
            r = RectangleF.Union(r, pageNumberRect)
            r = RectangleF.Union(r, titleRect)

            For index As Integer = 0 To headerStrings.GetLength(0) - 1

                r = RectangleF.Union(r, headerStrings(index).rect)

            Next


            Return r.Size()
        End Function

        Private Sub _straightLineInit()

            ' The rules are rebuilt from scratch on each call: one 2 units under the timestamp and
            ' another 3 units lower, both spanning the full frame width without the gutter.
            Dim hrYCoord As Single = timestampRect.Bottom + hrDistanceFromTextFields

            If _straightLine IsNot Nothing Then _straightLine.Dispose()
            _straightLine = New System.Drawing.Drawing2D.GraphicsPath()
            _straightLine.AddLine(New PointF(frame.Left, hrYCoord), New PointF(frame.Left + frame.Width, hrYCoord))
            ' CloseFigure after each line keeps the two lines in separate figures, so the end of
            ' the first is not joined to the start of the second.
            _straightLine.CloseFigure()
            _straightLine.AddLine(New PointF(frame.Left, hrYCoord + 3), New PointF(frame.Left + frame.Width, hrYCoord + 3))
            _straightLine.CloseFigure()
        End Sub
        Public Sub setFrameOrigin(ByVal origin As PointF)
            ' The old origin is captured first so the rules can be shifted by the difference;
            ' moving from (0,0) to (36,50) translates them by (36,50).
            Dim frameOrigin As New PointF(Me.frame.Left, Me.frame.Top)

            ' Set on the base, since this class's setter would rebuild the rules before the move.
            MyBase.frame = New RectangleF(origin.X, origin.Y, MyBase.frame.Width, MyBase.frame.Height)

            _straightLineTranslate(origin.X - frameOrigin.X, origin.Y - frameOrigin.Y)
        End Sub

        Private Sub _straightLineTranslate(ByVal deltaX As Single, ByVal deltaY As Single)
            ' Matrix(1,0,0,1,dx,dy) is a pure translation, and the path's points are rewritten in
            ' place.
            _straightLine.Transform(New System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, deltaX, deltaY))
        End Sub

        Protected Overrides Sub setFont(ByVal fnt As System.Drawing.Font)
            MyBase.setFont(fnt)
            Dim longestStringForHeightDimension As String = "The quick brown fox"

            ' Uses Me.defaultFont as it stands after the base setFont call.
            lineHeight = cellSizeForBounds(5000, 0, longestStringForHeightDimension, Me.defaultFont)

            ' largestHeight gathers the rect heights from before this pass, and totalHeight a
            ' running maximum of lineHeight and the drawn heights; their difference is how much
            ' the row grew.
            Dim largestHeight As Single = 0.0F
            Dim totalHeight As Single = lineHeight
            Dim formerHeightExtension As Single = 0.0F

            For index As Integer = 0 To headerStrings.GetLength(0) - 1

                Dim currRect As RectangleF = headerStrings(index).rect
                Dim currHeight As Single = currRect.Height
                If largestHeight < currHeight Then largestHeight = currHeight

                Dim currWidth As Single = headerStrings(index).drawnRect(grfx).Width
                Dim drawnHeight As Single = headerStrings(index).drawnRect(grfx).Height
                If totalHeight < drawnHeight Then totalHeight = drawnHeight


                ' Each caption gets its drawn width and the running maximum height reached so far,
                ' so a later caption can be taller than an earlier one.
                headerStrings(index).rect = New RectangleF(currRect.X, currRect.Y, currWidth, totalHeight)

            Next

            ' Example: captions start at height 0, lineHeight is 12 and no drawn text is taller,
            ' so the row grows by 12. A later call whose heights come out unchanged finds the
            ' rects already at that height and adds 0.
            formerHeightExtension = totalHeight - largestHeight
            largestHeight = 0.0F
            totalHeight = lineHeight


            For index As Integer = 0 To otherTextStrings.GetLength(0) - 1

                Dim currRect As RectangleF = otherTextStrings(index).rect
                Dim currHeight As Single = currRect.Height
                If largestHeight < currHeight Then largestHeight = currHeight

                Dim currWidth As Single = otherTextStrings(index).drawnRect(grfx).Width
                Dim drawnHeight As Single = otherTextStrings(index).drawnRect(grfx).Height
                If totalHeight < drawnHeight Then totalHeight = drawnHeight

                Dim xValue As Single = currRect.X
                Select Case index
                    Case TIMESTAMP_INDEX
                        ' Keeps the timestamp centred: a 200-wide rect at x 215 that measures 160
                        ' wide moves to x 235, so its centre stays at 315.
                        xValue -= (currWidth - currRect.Width) / 2
                    Case PAGE_NUMBER_INDEX
                        ' Keeps the page number's right edge fixed as its width changes; the title
                        ' keeps its left x.
                        xValue = currRect.Right - currWidth
                End Select

                otherTextStrings(index).rect = New RectangleF(xValue, currRect.Y, currWidth, totalHeight)

            Next
            ''''''''''' need to reset frame height to incorporate the heights
            formerHeightExtension += (totalHeight - largestHeight)
            ' Assigning Me.frame goes through this class's frame setter, which also rebuilds the
            ' rules below the resized timestamp.
            Me.frame = New RectangleF(Me.frame.X, Me.frame.Y, Me.frame.Width, Me.frame.Height + formerHeightExtension)
        End Sub

        Public Sub getColumnWidths(ByRef minColumnWidths() As Single)
            For index As Integer = 0 To headerStrings.GetLength(0) - 1
                ' The caller's array needs at least six slots. Each slot receives a caption's
                ' measured width, which dsPrintView passes on as a minimum column width.
                minColumnWidths(index) = headerStrings(index).rect.Width()
            Next
        End Sub

        Public Sub setColumnWidths(ByVal minColumnWidths() As Single, ByVal padding As Single)

            ' Columns run left to right from the gutter: widths 60 and 50 with padding 3 and frame
            ' Left 0 give x = 15, then 78, then 131.
            Dim currentX As Single = gutter + Me.frame.Left

            For index As Integer = 0 To headerStrings.GetLength(0) - 1

                setFieldFrame(headerStrings(index).rect, currentX, minColumnWidths(index))

                currentX += (minColumnWidths(index) + padding)

            Next

        End Sub

        Public Sub setPageNumber(ByVal currentPage As Integer, ByVal numPages As Integer)
            ' For example, page 2 of 5 reads "Page 2 of 5".
            pageNumberString = String.Format("Page {0} of {1}", currentPage, numPages)
        End Sub

        Public Sub setTimestamp()
            ' DateTime.Now is read twice, once for the long date and once for the long time, both
            ' in the current culture's format.
            timestampString = DateTime.Now.ToLongDateString() & " " & DateTime.Now.ToLongTimeString
        End Sub
        Public Overrides Property frame() As System.Drawing.RectangleF
            Get
                Return MyBase.frame
            End Get
            Set(ByVal value As System.Drawing.RectangleF)
                ' Any frame assignment through this property rebuilds the rules across the new
                ' frame's x span.
                MyBase.frame = value
                _straightLineInit()
            End Set
        End Property
        ' date, duration, employee, feeCode, jobNumber, description
        Public Property dateString() As String
            Get
                ' Each String and Rect property in this block reads or writes one slot of
                ' headerStrings or otherTextStrings; only dateString and titleString are public.
                Return headerStrings(DATE_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(DATE_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property dateRect() As RectangleF
            Get
                Return headerStrings(DATE_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(DATE_INDEX).rect = value
            End Set
        End Property
        Private Property durationString() As String
            Get
                Return headerStrings(DURATION_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(DURATION_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property durationRect() As RectangleF
            Get
                Return headerStrings(DURATION_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(DURATION_INDEX).rect = value
            End Set
        End Property

        Private Property employeeString() As String
            Get
                Return headerStrings(EMPLOYEE_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(EMPLOYEE_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property employeeRect() As RectangleF
            Get
                Return headerStrings(EMPLOYEE_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(EMPLOYEE_INDEX).rect = value
            End Set
        End Property
        Private Property feeCodeString() As String
            Get
                Return headerStrings(FEE_CODE_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(FEE_CODE_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property feeCodeRect() As RectangleF
            Get
                Return headerStrings(FEE_CODE_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(FEE_CODE_INDEX).rect = value
            End Set
        End Property
        Private Property jobNumberString() As String
            Get
                Return headerStrings(JOB_NUMBER_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(JOB_NUMBER_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property jobNumberRect() As RectangleF
            Get
                Return headerStrings(JOB_NUMBER_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(JOB_NUMBER_INDEX).rect = value
            End Set
        End Property
        Private Property descriptionString() As String
            Get
                Return headerStrings(DESCRIPTION_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                headerStrings(DESCRIPTION_INDEX).stringToDraw = value
            End Set
        End Property
        Private Property descriptionRect() As RectangleF
            Get
                Return headerStrings(DESCRIPTION_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                headerStrings(DESCRIPTION_INDEX).rect = value
            End Set
        End Property


        Public Property titleString() As String
            Get
                Return otherTextStrings(TITLE_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                otherTextStrings(TITLE_INDEX).stringToDraw = value
            End Set
        End Property

        Private Property titleRect() As RectangleF
            Get
                Return otherTextStrings(TITLE_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                otherTextStrings(TITLE_INDEX).rect = value
            End Set
        End Property

        Private Property timestampString() As String
            Get
                Return otherTextStrings(TIMESTAMP_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                otherTextStrings(TIMESTAMP_INDEX).stringToDraw = value
            End Set
        End Property

        Private Property timestampRect() As RectangleF
            Get
                Return otherTextStrings(TIMESTAMP_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                otherTextStrings(TIMESTAMP_INDEX).rect = value
            End Set
        End Property

        Private Property pageNumberString() As String
            Get
                Return otherTextStrings(PAGE_NUMBER_INDEX).stringToDraw
            End Get
            Set(ByVal value As String)
                otherTextStrings(PAGE_NUMBER_INDEX).stringToDraw = value
            End Set
        End Property

        Private Property pageNumberRect() As RectangleF
            Get
                Return otherTextStrings(PAGE_NUMBER_INDEX).rect
            End Get
            Set(ByVal value As RectangleF)
                otherTextStrings(PAGE_NUMBER_INDEX).rect = value
            End Set
        End Property
    End Class
End Namespace
