' Prints the bottom strip of a page: two horizontal rules above a bold entry count and a bold
' duration line. The constructor sizes and places both text cells from a sample label, builds the
' rules from the entry count's top edge, then calls setFont to fit each cell's height to its text
' and grow or shrink the frame by the difference. drawRect strokes the rules and draws both cells
' on the current Graphics.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsPageFooterView
    Inherits dsPageAreaView

    ''' <summary>
    ''' Slot 0 is the entry count and slot 1 the duration; the private properties below read and
    ''' write these two cells by index.
    ''' </summary>
    Private drawStrings(1) As dsDrawString
    Public gutter As Single = 15
    '******************************************************
    'instance vars for lines
    '******************************************************
    Private _straightLine As New Drawing2D.GraphicsPath
    ''' <summary>
    ''' Gap between the lower rule and the top of the entry count text; the two rules are a further
    ''' 3 units apart.
    ''' </summary>
    Private hrDistanceFromTextFields As Single = 2

    '******************************************************
    'instance var for render
    '******************************************************
    Private myPen As New Pen(Color.Black, 0.5)   ' the line width is used on render

    Public Sub New(ByVal frame As RectangleF, ByVal defaultFont As Font, ByVal grfx As Graphics)
        MyBase.New(frame, defaultFont, grfx)

        Dim empty As RectangleF
        drawStrings(0) = New dsDrawString(empty, Me.defaultFont, True, StringAlignment.Near, StringAlignment.Near, 0)
        drawStrings(1) = New dsDrawString(empty, Me.defaultFont, True, StringAlignment.Near, StringAlignment.Near, 0)
        Dim minX As Single = 0
        Dim modelText As String = "Entry Count: 400000"
        ' The sample label is measured once for height in a 5000-wide box and once for width, and
        ' those sizes set the cells before any real text exists.
        Dim cellHeight As Single = Me.cellSizeForBounds(5000, 0, modelText, Me.defaultFont)
        Dim cellWidth As Single = Me.cellSizeForBounds(0, 5000, modelText, Me.defaultFont)
        ' With a frame height of 100 and a cell height of 14, both cells start at Y 86, counted
        ' from zero rather than from frame.Top.
        Dim minY As Single = frame.Height - cellHeight
        Me.entryCountRect = New RectangleF(minX, minY, cellWidth, cellHeight)
        Me.durationRect = New RectangleF(gutter + frame.Left, minY, 383, cellHeight)

        ' Has to follow the entryCountRect assignment, because the rule positions are derived from
        ' its top edge.
        _straightLineInit()
        setFont(Me.defaultFont)
    End Sub

    Public Overloads Sub drawRect(ByVal rectToDraw As RectangleF, Optional ByVal grfx As Graphics = Nothing)
        MyBase.drawRect(rectToDraw, grfx)
        Console.WriteLine("1")
        If Me.grfx Is Nothing Then
            Console.WriteLine("grfx is nothing")
        End If
        Me.grfx.DrawPath(myPen, _straightLine)
        Console.WriteLine("2")
        For i As Integer = 0 To drawStrings.GetLength(0) - 1      ' just loop through the array and draw each string object
            drawStrings(i).Draw(Me.grfx)
        Next
    End Sub
    Public Function drawnSize() As SizeF
        ' Union of the rules' bounds and both text cells; only the size is returned, the union's
        ' origin is dropped.
        Dim result As RectangleF = _straightLine.GetBounds
        result = RectangleF.Union(result, entryCountRect)
        result = RectangleF.Union(result, durationRect)
        Return result.Size
    End Function

    Private Sub _straightLineInit()
        'intialize the straight line part of the footer
        'get the vertical distance from the model
        Dim ruleY As Single = Me.entryCountRect.Top - Me.hrDistanceFromTextFields - 3
        ' Continuing the example with entry count top 86: the upper rule sits at 86 - 2 - 3 = 81
        ' and the lower at 84, each spanning the frame's full width.
        _straightLine.AddLine(New PointF(frame.Left, ruleY), New PointF(frame.Left + frame.Width, ruleY))
        _straightLine.CloseFigure()
        _straightLine.AddLine(New PointF(frame.Left, ruleY + 3), New PointF(frame.Left + frame.Width, ruleY + 3))
        _straightLine.CloseFigure()
    End Sub

    Public Sub setFrameOrigin(ByVal origin As PointF)
        Dim frameOrigin As PointF = New PointF(frame.Left, frame.Top)
        ' Only the frame and the rules are shifted by the offset; the two text cells keep their
        ' coordinates.
        frame = New RectangleF(origin.X, origin.Y, MyBase.frame.Width, MyBase.frame.Height)
        _straightLineTranslate((origin.X - frameOrigin.X), (origin.Y - frameOrigin.Y))
    End Sub
    Private Sub _straightLineTranslate(ByVal deltaX As Single, ByVal deltaY As Single)
        _straightLine.Transform(New Matrix(1, 0, 0, 1, deltaX, deltaY))
    End Sub
    ''' <summary>
    ''' Each cell keeps its width and gets the height its text needs at that width. The frame then
    ''' changes by the tallest measured height minus the tallest previous height: cells of 14
    ''' measuring 18 and 16 add 4, and a smaller measured height shrinks the frame.
    ''' </summary>
    Protected Overrides Sub setFont(ByVal fnt As Font)
        MyBase.setFont(fnt)
        Dim maxDrawHeight As Single = 0
        Dim maxCellHeight As Single = 0
        Dim adequateHeight As Single = 0

        For i As Integer = 0 To drawStrings.GetLength(0) - 1
            Dim rect As RectangleF = drawStrings(i).rect
            Dim drawHeight As Single = rect.Height
            If maxDrawHeight < drawHeight Then
                maxDrawHeight = drawHeight
            End If
            Dim modelCellHeight As Single = Me.cellSizeForBounds(rect.Width, 0, drawStrings(i).stringToDraw)
            If maxCellHeight < modelCellHeight Then    ' store the string that requires the largest cellHeight
                maxCellHeight = modelCellHeight
            End If
            drawStrings(i).rect = New RectangleF(rect.X, rect.Y, rect.Width, modelCellHeight)
        Next
        adequateHeight = maxCellHeight - maxDrawHeight
        frame = New RectangleF(frame.X, frame.Y, frame.Width, frame.Height + adequateHeight)
    End Sub

    Public Sub setEntryCountColumn(ByVal xValue As Single)
        ' The gutter is added to the given column position, so a column at 200 puts the entry
        ' count at 215 with the default gutter of 15.
        entryCountRect = New RectangleF(xValue + gutter, entryCountRect.Y, entryCountRect.Width, entryCountRect.Height)
    End Sub
    Public WriteOnly Property entryCount() As Integer
        Set(ByVal Value As Integer)
            Me.entryCountString = String.Format("Entry Count: {0}", Value)
            drawStrings(0).stringToDraw = Me.entryCountString

        End Set
    End Property

    Public WriteOnly Property duration() As String
        Set(ByVal Value As String)
            Me.durationString = String.Format("Duration: {0}", Value)
            drawStrings(1).stringToDraw = Me.durationString
        End Set
    End Property

    Private Property entryCountString() As String
        Get
            Return drawStrings(0).stringToDraw
        End Get
        Set(ByVal Value As String)
            drawStrings(0).stringToDraw = Value
        End Set
    End Property

    Private Property entryCountRect() As RectangleF
        Get
            Return drawStrings(0).rect
        End Get
        Set(ByVal Value As RectangleF)
            drawStrings(0).rect = Value
        End Set
    End Property

    Private Property durationString() As String
        Get
            Return drawStrings(1).stringToDraw
        End Get
        Set(ByVal Value As String)
            drawStrings(1).stringToDraw = Value
        End Set
    End Property

    Private Property durationRect() As RectangleF
        Get
            Return drawStrings(1).rect
        End Get
        Set(ByVal Value As RectangleF)
            drawStrings(1).rect = Value
        End Set
    End Property

    Public Property entryCountX() As Single
        Get
            Return entryCountRect.X
        End Get
        Set(ByVal Value As Single)
            ' RectangleF is a value type, so the rect is copied, changed and written back for the
            ' new X to take effect.
            Dim temp As RectangleF = entryCountRect
            temp.X = Value
            entryCountRect = temp
        End Set
    End Property

End Class
End Namespace
