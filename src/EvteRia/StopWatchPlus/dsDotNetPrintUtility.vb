Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Drawing

Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Shared print helpers: device hard margins, text measurement and rectangle conversion.
''' </summary>
Public Class dsDotNetPrintUtility
    ' print support stuff (see http://www.eggheadcafe.com/articles/20040930.asp for further explanation
    ' of these routines

    Declare Function GetDeviceCaps Lib "gdi32.dll" _
    (ByVal hDc As IntPtr, ByVal funct As Short) As Short
    Public Shared HORZSIZE As Short = 4 'Physical Width of Device in MM
    Public Shared VERTSIZE As Short = 6 'Physical Height of device In MM
    Public Shared HORZRES As Short = 8 'Physical Width of Device in Pixels
    Public Shared VERTRES As Short = 10 'Physical Height of device In Pixels
    Public Shared PHYSICALOFFSETX As Short = 112 'x offset into device
    Public Shared PHYSICALOFFSETY As Short = 113 'y offset into device

    Public Shared Function hardBounds(ByVal hDC As IntPtr) As Drawing.RectangleF
        Console.WriteLine("#")
        Dim OffsetXPixels As Single = Convert.ToSingle(GetDeviceCaps(hDC, PHYSICALOFFSETX))
        Dim OffsetYPixels As Single = Convert.ToSingle(GetDeviceCaps(hDC, PHYSICALOFFSETY))
        ' These are pixel counts of the device area; divided by the size in inches below they give
        ' pixels per inch.
        Dim WidthInPixels As Single = Convert.ToSingle(GetDeviceCaps(hDC, HORZRES))
        Dim HeightInPixels As Single = Convert.ToSingle(GetDeviceCaps(hDC, VERTRES))
        Dim PhysicalWidthInInch As Single = Convert.ToSingle(GetDeviceCaps(hDC, HORZSIZE)) / 25.4F
        Dim PhysicalHeightInInch As Single = Convert.ToSingle(GetDeviceCaps(hDC, VERTSIZE)) / 25.4F

        'calculate pixels per inch
        Dim ScalingFactorX As Single
        Dim ScalingFactorY As Single
        ' e.g. 4800 pixels over 8 inches gives 600 pixels per inch. A zero physical size gives
        ' Infinity rather than an exception.
        ScalingFactorX = WidthInPixels / PhysicalWidthInInch
        ScalingFactorY = HeightInPixels / PhysicalHeightInInch
        Dim HardMarginX As Single    ' Left margin in 100ths of an inch
        Dim HardMarginY As Single     ' Top margin in 100ths of an inch
        Dim PhysicalHeight As Single
        Dim PhysicalWidth As Single
        'calculate hard margin in 100ths of an inch
        HardMarginX = OffsetXPixels / ScalingFactorX * 100
        HardMarginY = OffsetYPixels / ScalingFactorY * 100
        ' Width and height are the physical size in hundredths of an inch; e.g. 203 mm is about
        ' 7.99 inches, giving about 799.
        PhysicalHeight = PhysicalHeightInInch * 100
        PhysicalWidth = PhysicalWidthInInch * 100
        Return New RectangleF(HardMarginX, HardMarginY, PhysicalWidth, PhysicalHeight)
    End Function

    ''' <summary>
    ''' A width of 0 returns the width the text needs within the given height, using 5000 as the
    ''' width limit. Any other width returns the wrapped height at that width, and then height is
    ''' ignored.
    ''' </summary>
    Public Shared Function cellSizeForBounds(ByVal width As Single, ByVal height As Single, ByVal str As String, ByVal fnt As Font, ByVal grfx As Graphics) As Single
        Dim cellSize As Single
        Dim sizeToFit As SizeF
        Dim charsFit As Integer
        Dim linesFilled As Integer

        If width = 0 Then
            sizeToFit = New SizeF(5000, height)
            Dim measured As SizeF = grfx.MeasureString(str, fnt, sizeToFit, New StringFormat, charsFit, linesFilled)
            cellSize = measured.Width
        Else
            sizeToFit = New SizeF(width, 5000)
            Dim measured As SizeF = grfx.MeasureString(str, fnt, sizeToFit, New StringFormat, charsFit, linesFilled)
            cellSize = measured.Height
        End If

        Return cellSize
    End Function
    Public Shared Function convertRect(ByVal rect As RectangleF) As Rectangle
        Dim conversion As Rectangle
        ' CInt rounds to nearest with halves going to even, so 2.5 becomes 2 and 3.5 becomes 4.
        conversion.X = CInt(rect.X)
        conversion.Y = CInt(rect.Y)
        conversion.Width = CInt(rect.Width)
        conversion.Height = CInt(rect.Height)

        Return conversion
    End Function
End Class
End Namespace
