Imports Microsoft.VisualBasic
Imports System.Drawing
Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' Lays out and prints a time sheet, with a header view and a footer view around a
    ''' dsDrawStringArray table, all drawing on one Graphics.
    ''' </summary>
    Public Class dsPrintView
        Private dsa As dsDrawStringArray
        Private footer As dsPageFooterView
        Private header As dsPageHeaderView

        Public Sub New(ByVal strings(,) As String, ByVal pageSize As SizeF, ByVal fnt As Font, ByVal grfx As Graphics, ByVal entryCount As Integer, ByVal duration As String, Optional ByVal portraitMode As Boolean = True)

            ' Assigned before the header and footer exist, so here only _grfx is stored; the views
            ' receive the Graphics through their constructors.
            Me.grfx = grfx
            ' Mono has no gdi32 to ask for the hard margins: there the whole page is printable.
            Dim hardBounds As New RectangleF(New PointF(0, 0), pageSize)
            If Type.GetType("Mono.Runtime") Is Nothing Then
                ' The device context is released right after use, since GDI+ cannot draw with the
                ' Graphics while its HDC is held.
                Dim hdc As IntPtr = grfx.GetHdc
                hardBounds = dsDotNetPrintUtility.hardBounds(hdc)
                grfx.ReleaseHdc(hdc)
            End If

            ' Landscape swaps the axes: hard bounds (18, 12, 576, 756) become (12, 18, 756, 576).
            If Not portraitMode Then
                Dim realBounds As New RectangleF()
                realBounds.Y = hardBounds.X
                realBounds.X = hardBounds.Y
                realBounds.Width = hardBounds.Height
                realBounds.Height = hardBounds.Width


                hardBounds = realBounds
            End If

            ' Header and footer are built at the origin, so only the printable size feeds their
            ' layout.
            Dim measureRect As RectangleF = hardBounds
            measureRect.X = 0
            measureRect.Y = 0
            footer = New dsPageFooterView(measureRect, fnt, grfx)
            header = New dsPageHeaderView(measureRect, fnt, grfx)

            Dim minRowHeight As Single = 10.0F
            Dim cellPadding As Single = 3.0F
            Dim minColumnWidths(5) As Single
            header.getColumnWidths(minColumnWidths)

            ' Footer space is the footer's height plus the bottom hard margin; a 792-high page
            ' with printable top 18 and height 756 gives a margin of 18.
            Dim footerSpace As Single = footer.drawnSize().Height + (pageSize.Height - hardBounds.Top - hardBounds.Height)
            Dim headerSpace As Single = header.drawnSize().Height + hardBounds.Top

            Dim cellPadTop As Single = 3.0F

            Dim cellPadBottom As Single = 5.0F

            ' Header caption widths go in as minimum column widths. The table's final widths are
            ' fed back to the header below, so the captions line up with the columns.
            dsa = New dsDrawStringArray(strings, hardBounds.Size, minColumnWidths, minRowHeight, cellPadding, fnt, headerSpace + cellPadTop, footer.gutter, footerSpace + cellPadBottom, grfx)
            dsa.prepareToDraw(grfx)
            header.setTimestamp()
            header.titleString = "Time Sheet Report:"
            header.setColumnWidths(dsa.columnWidths, dsa.cellPadding)
            footer.entryCount = entryCount
            footer.duration = duration
            ' The footer's entry count is positioned from the last column's width.
            footer.entryCountX = dsa.columnWidths(dsa.columnWidths.Length - 1)
        End Sub

        Public Sub print(Optional ByVal pageNumber As Integer = -1)
            ' -1 means every page; otherwise pages are numbered from 1, as printAll passes them.
            If pageNumber = -1 Then
                printAll()
            Else
                Dim numPages As Integer = dsa.numPages
                header.setPageNumber(pageNumber, numPages)
                ' The header is drawn with the page number set just above, then the table page,
                ' then the footer.
                header.drawRect(header.frame)
                dsa.drawPage(pageNumber, _grfx)
                footer.drawRect(footer.frame)

            End If
        End Sub

        Public Sub printAll()
            For currentPage As Integer = 1 To dsa.numPages
                print(currentPage)
            Next
        End Sub

        Public ReadOnly Property numPages() As Integer
            Get
                Return dsa.numPages
            End Get
        End Property

        Private _grfx As System.Drawing.Graphics
        Public WriteOnly Property grfx() As System.Drawing.Graphics

            Set(ByVal value As System.Drawing.Graphics)
                _grfx = value
                ' Forwarded only once the views exist; before that only _grfx changes.
                If Not (footer Is Nothing) Then
                    footer.grfx = value
                End If
                If Not (header Is Nothing) Then
                    header.grfx = value
                End If
            End Set
        End Property
    End Class
End Namespace
