' Holds one piece of text together with the rectangle, font, weight and alignment used to print
' it, and either draws it or reports the smaller rectangle the text actually occupies. Draw
' renders into rect as given. drawnRect measures the text through
' dsDotNetPrintUtility.cellSizeForBounds and places the result inside rect by vertical alignment
' and spacing. Layout code can move or resize a cell through X, Y, Width and Height between
' measuring and drawing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D


Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsDrawString
    Private _stringToDraw As String
    Private _fontToUse As Font
    Private _bold As Boolean = False
    Private _rect As RectangleF
    Private _horizontalAlignment As StringAlignment
    Private _verticalAlignment As StringAlignment
    Private _verticalSpacing As Single = 0

    ''' <summary>
    ''' Assigns through the public properties, so the result is the same as setting them afterwards;
    ''' stringToDraw stays Nothing until a caller sets it.
    ''' </summary>
    Public Sub New(ByVal r As RectangleF, ByVal fnt As Font, Optional ByVal bld As Boolean = False, Optional ByVal hAlign As StringAlignment = StringAlignment.Near, Optional ByVal vAlign As StringAlignment = StringAlignment.Near, Optional ByVal vSpacing As Single = 0)
        rect = r
        fontToUse = fnt
        bold = bld
        horizontalAlignment = hAlign
        verticalAlignment = vAlign
        verticalSpacing = vSpacing
    End Sub

    ''' <summary>
    ''' A new bold or regular Font is built from fontToUse on each call and disposed after. The
    ''' offsets apply to a copy, so rect itself is unchanged.
    ''' </summary>
    Public Sub Draw(ByVal grfx As Graphics, Optional ByVal offsetX As Single = 0, Optional ByVal offsetY As Single = 0)
        Dim fnt As Font
        If bold Then
            fnt = New Font(fontToUse, FontStyle.Bold)
        Else
            fnt = New Font(fontToUse, FontStyle.Regular)
        End If
        Dim strFmt As New StringFormat
        ' Only the horizontal alignment reaches the StringFormat; vertical alignment and
        ' verticalSpacing affect drawnRect alone, not where Draw puts the text.
        strFmt.Alignment = horizontalAlignment
        Dim offsetedRect As RectangleF = rect
        offsetedRect.X += offsetX
        offsetedRect.Y += offsetY
        grfx.DrawString(stringToDraw, fnt, Brushes.Black, offsetedRect, strFmt)
        fnt.Dispose()
        strFmt.Dispose()
    End Sub

    ''' <summary>
    ''' Measures twice: first the height the text needs when wrapped to rect.Width, then the width
    ''' it takes in a 5000-unit-wide box of that height. The font is rebuilt bold or regular exactly
    ''' as in Draw so the measurements match what Draw prints.
    ''' </summary>
    Public Function drawnRect(ByVal grfx As Graphics) As RectangleF
        Dim fnt As Font
        If bold Then
            fnt = New Font(fontToUse, FontStyle.Bold)
        Else
            fnt = New Font(fontToUse, FontStyle.Regular)
        End If
        Dim strFmt As New StringFormat
        strFmt.Alignment = horizontalAlignment
        Dim widthToFill As Single = rect.Width
        ' A zero width means no width was set, so the text is measured against a 5000-unit width
        ' and wraps only past that.
        If widthToFill = 0 Then
            widthToFill = 5000
        End If
        Dim height As Single = dsDotNetPrintUtility.cellSizeForBounds(widthToFill, 0, stringToDraw, fnt, grfx)
        Dim smallWidth As Single = dsDotNetPrintUtility.cellSizeForBounds(0, height, stringToDraw, fnt, grfx)
        fnt.Dispose()
        strFmt.Dispose()
        Dim resultRect As RectangleF = rect
        resultRect.Width = smallWidth
        ' X is kept, Width becomes the measured width, and Y and Height move per alignment. With
        ' rect.Y 10, rect.Height 100, a text height of 20 and spacing 4: Near gives Y 14, Far
        ' gives 10 + 100 - 20 - 4 = 86, and center gives 10 + 50 - 10 + 4 = 54, so spacing pushes
        ' Near and center down but Far up.
        If _verticalAlignment = StringAlignment.Near Then
            resultRect.Y += verticalSpacing
            resultRect.Height = height
        ElseIf verticalAlignment = StringAlignment.Far Then
            resultRect.Y = resultRect.Y + resultRect.Height - height - verticalSpacing
            resultRect.Height = height
        Else
            'center
            Dim centerY As Single = resultRect.Y + (rect.Height / 2)
            resultRect.Y = centerY - height / 2 + verticalSpacing
            resultRect.Height = height
        End If
        Return resultRect
    End Function


    Public Property stringToDraw() As String
        Get
            Return _stringToDraw
        End Get
        Set(ByVal Value As String)
            _stringToDraw = Value
        End Set
    End Property

    Public Property fontToUse() As Font
        Get
            Return _fontToUse
        End Get
        Set(ByVal Value As Font)
            _fontToUse = Value
        End Set
    End Property

    Public Property bold() As Boolean
        Get
            Return _bold
        End Get
        Set(ByVal Value As Boolean)
            _bold = Value
        End Set
    End Property

    Public Property rect() As RectangleF
        Get
            Return _rect
        End Get
        Set(ByVal Value As RectangleF)
            _rect = Value
        End Set
    End Property

    Public Property horizontalAlignment() As StringAlignment
        Get
            Return _horizontalAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _horizontalAlignment = Value
        End Set
    End Property

    Public Property verticalAlignment() As StringAlignment
        Get
            Return _verticalAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _verticalAlignment = Value
        End Set
    End Property

    Public Property verticalSpacing() As Single
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal Value As Single)
            _verticalSpacing = Value
        End Set
    End Property

    ''' <summary>
    ''' RectangleF is a structure, so the rect property hands out a copy and setting rect.X through
    ''' it would change nothing; these four properties write straight into _rect.
    ''' </summary>
    Public Property X() As Single
        Get
            Return _rect.X
        End Get
        Set(ByVal Value As Single)
            _rect.X = Value
        End Set
    End Property
    Public Property Y() As Single
        Get
            Return _rect.Y
        End Get
        Set(ByVal Value As Single)
            _rect.Y = Value
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return _rect.Width
        End Get
        Set(ByVal Value As Single)
            _rect.Width = Value
        End Set
    End Property
    Public Property Height() As Single
        Get
            Return _rect.Height
        End Get
        Set(ByVal Value As Single)
            _rect.Height = Value
        End Set
    End Property


End Class
End Namespace
