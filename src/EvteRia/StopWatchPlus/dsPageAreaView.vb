' Base for rectangular regions of a printed page, holding the region's frame, a default font and
' the Graphics surface to draw on. The drawing and measuring helpers work through the grfx
' property, which callers may swap by passing a Graphics to drawRect or drawRectangle.
Imports System.Drawing
Imports System.Drawing.Printing
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsPageAreaView
    Private _frame As RectangleF
    Private _grfx As Graphics
    Private _defaultFont As Font

    Public Sub New(ByVal frame As RectangleF, ByVal defaultFont As Font, ByVal grfx As Graphics)
        _frame = frame
        _grfx = grfx
        _defaultFont = defaultFont
    End Sub

    ''' <summary>
    ''' In this base class the call only replaces the stored Graphics when one is passed and draws
    ''' nothing; dsPageFooterView overloads it to do the drawing.
    ''' </summary>
    Public Sub drawRect(ByVal rectToDraw As RectangleF, Optional ByVal grfx As Graphics = Nothing)
        If Not grfx Is Nothing Then
            _grfx = grfx
        End If
    End Sub
    Public Sub drawRectangle(ByVal rectToDraw As RectangleF, Optional ByVal grfx As Graphics = Nothing)
        'draws a rectangle around the frame of the view
        If Not grfx Is Nothing Then
            _grfx = grfx
        End If
        Dim framePen As New Pen(Color.Black)
        _grfx.DrawRectangle(framePen, dsDotNetPrintUtility.convertRect(rectToDraw))
        framePen.Dispose()
    End Sub
    Protected Sub setFieldFrame(ByRef field As Drawing.RectangleF, ByVal xValue As Single, ByVal width As Single)
        ' field is passed ByRef and replaced whole because a RectangleF is a value; Y and Height
        ' are kept and only X and Width change.
        field = New RectangleF(xValue, field.Y, width, field.Height)
    End Sub
    Public Sub drawString(ByVal str As String, ByVal rect As Drawing.RectangleF, Optional ByVal bold As Boolean = False, Optional ByVal format As StringFormat = Nothing)
        Dim fnt As Font
        If bold Then
            fnt = New Font(_defaultFont, FontStyle.Bold)
        Else
            fnt = New Font(_defaultFont, FontStyle.Regular)
        End If
        ' format may be Nothing, and the temporary bold or regular copy of the default font is
        ' disposed once drawn.
        grfx.DrawString(str, fnt, Brushes.Black, rect, format)
        fnt.Dispose()
    End Sub

    Protected Overridable Sub setFont(ByVal fnt As Font)
        _defaultFont = fnt
    End Sub
    Public Function defaultFont() As Font
        Return _defaultFont
    End Function

    ''' <summary>
    ''' A zero width returns the width the string needs within the given height; any other width
    ''' returns the height it needs within that width.
    ''' </summary>
    Public Function cellSizeForBounds(ByVal width As Single, ByVal height As Single, ByVal str As String, Optional ByVal fnt As Font = Nothing) As Single
        If fnt Is Nothing Then
            fnt = _defaultFont
        End If
        Return dsDotNetPrintUtility.cellSizeForBounds(width, height, str, fnt, grfx)
    End Function

    Public Overridable Property frame() As Drawing.RectangleF
        Get
            Return _frame
        End Get
        Set(ByVal Value As Drawing.RectangleF)
            _frame = Value
        End Set
    End Property

    Public Property grfx() As Drawing.Graphics
        Get
            Return _grfx
        End Get
        Set(ByVal Value As Drawing.Graphics)
            _grfx = Value
        End Set
    End Property
End Class
End Namespace
