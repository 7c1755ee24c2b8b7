Imports System.Drawing
Imports System.Drawing.Printing
Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Table of strings laid out over pages. Fixed columns are sized to their content, the last column
''' wraps in the width left over, cells in a row share a height, and rows are split into pages.
''' </summary>
Public Class dsDrawStringArray
    Private _strings(,) As dsDrawString
    Private _pageSize As SizeF
    Private _minRowHeight As Single
    Private _minColumnWidths() As Single
    Private _columnWidths() As Single
    Private _wrappingColumnIndex As Integer
    Private _cellPadding As Single
    Private _lastRowOnPage As ArrayList
    Private _topMargin, _leftMargin, _bottomMargin As Single

    ''' <summary>
    ''' strings is indexed (column, row) and minColumnWidths needs an entry per column.
    ''' prepareToDraw must run before drawPage, printAll or numPages.
    ''' </summary>
    Public Sub New(ByVal strings(,) As String, ByVal pageSize As SizeF, ByVal minColumnWidths() As Single, ByVal minRowHeight As Single, ByVal cellPadding As Single, ByVal fnt As Font, ByVal topMargin As Single, ByVal leftMargin As Single, ByVal bottomMargin As Single, ByVal grfx As Graphics)
        Dim numColumns As Integer = strings.GetLength(0)
        Dim numRows As Integer = strings.GetLength(1)

        'find the minimum cell height to accomodate the font
        Dim sampleText As String = "The quick brown fox"
        ' One line of this sample text in fnt is the smallest allowed row height.
        Dim minCellHeight As Single = dsDotNetPrintUtility.cellSizeForBounds(5000, 0, sampleText, fnt, grfx)


        'create a drawString  for each string
        Dim cellBounds As RectangleF
        cellBounds.X = 0
        cellBounds.Y = 0

        _leftMargin = leftMargin
        _bottomMargin = bottomMargin
        _topMargin = topMargin


        ' Every cell starts at the origin with its column's minimum width; prepareToDraw sets the
        ' real positions and sizes.
        Dim drawStrings(numColumns - 1, numRows - 1) As dsDrawString
        For column As Integer = 0 To numColumns - 1
            cellBounds.Width = minColumnWidths(column)
            cellBounds.Height = minRowHeight
            For row As Integer = 0 To numRows - 1
                Dim cell As New dsDrawString(cellBounds, fnt, False, StringAlignment.Near, StringAlignment.Near, 0)
                cell.stringToDraw = strings(column, row)
                drawStrings(column, row) = cell
            Next
        Next
        _strings = drawStrings
        _pageSize = pageSize
        _minColumnWidths = minColumnWidths
        ' e.g. a minRowHeight of 10 with a 14 unit line of text gives 14.
        _minRowHeight = Math.Max(minRowHeight, minCellHeight)
        _cellPadding = cellPadding
        ' The last column wraps. With no columns this is -1, the value prepareToDraw checks as no
        ' wrapping column.
        _wrappingColumnIndex = numColumns - 1
        _columnWidths = New Single(numColumns - 1) {}
    End Sub
    ''' <summary>
    ''' Draws every page on one surface, each a page height below the one before.
    ''' </summary>
    Public Sub printAll(ByVal grfx As Graphics)
        Dim topOfPage As Single = 0
        For pageNumber As Integer = 1 To _lastRowOnPage.Count
            drawPage(pageNumber, grfx, topOfPage)
            topOfPage += _pageSize.Height
        Next

    End Sub

    ''' <summary>
    ''' pageNumber starts at 1, and pages past numPages draw nothing. Entry n - 1 of _lastRowOnPage
    ''' is the last row of page n. offsetY moves the page down the surface.
    ''' </summary>
    Public Sub drawPage(ByVal pageNumber As Integer, ByVal grfx As Graphics, Optional ByVal offsetY As Single = 0)
        'check for input sanity
        If pageNumber <= numPages Then
            Dim row As Integer
            Dim col As Integer

            Dim firstRow As Integer

            If pageNumber > 1 Then
                ' e.g. with last rows 12, 25, 30, page 2 draws rows 13 to 25.
                firstRow = CInt(_lastRowOnPage(pageNumber - 2)) + 1
            Else
                firstRow = 0
            End If

            Dim lastRow As Integer = CInt(_lastRowOnPage(pageNumber - 1))

            For row = firstRow To lastRow
                For col = 0 To numColumns - 1
                    _strings(col, row).Draw(grfx, 0, offsetY)
                Next
            Next
        End If
    End Sub

    Public Sub prepareToDraw(ByVal grfx As Graphics)
        _lastRowOnPage = New ArrayList
        Dim col, row As Integer
        Dim widthSum As Single = 0
        'make all of the minColumnWidths adequate w/ text wrapping/collapsing
        'ignore the wrapping column
        For col = 0 To numColumns - 1
            ' Each fixed-column cell is measured at the full page width so it stays unwrapped. The
            ' column takes the widest result or its minimum, whichever is larger.
            If Not col = _wrappingColumnIndex Then
                Dim maxWidth As Single = _minColumnWidths(col)

                For row = 0 To numRows - 1
                    Dim cellStr As dsDrawString = _strings(col, row)
                    cellStr.Width = _pageSize.Width
                    maxWidth = Math.Max(maxWidth, cellStr.drawnRect(grfx).Width)
                Next
                _columnWidths(col) = maxWidth
                ' e.g. a page width of 700 and a left margin of 20 with fixed columns 100 and 150
                ' and padding 5 leave 700 - 20 - 260 = 420 for the wrapping column.
                widthSum += maxWidth + _cellPadding
                For row = 0 To numRows - 1
                    _strings(col, row).Width = maxWidth
                Next
            End If
        Next

        If Not _wrappingColumnIndex = -1 Then
            ' Columns start at the left margin. If the fixed columns use the whole page width,
            ' this is zero or negative.
            _columnWidths(_wrappingColumnIndex) = _pageSize.Width - _leftMargin - widthSum
            For row = 0 To numRows - 1
                _strings(_wrappingColumnIndex, row).Width = _columnWidths(_wrappingColumnIndex)
            Next
        End If
        'make sure that all of the cells in each row have the same height
        'if there is a wrapping column, fit the height of the row to the text in the wrapping column   
        For row = 0 To numRows - 1
            Dim maxHeight As Single = _minRowHeight

            ' Only the wrapping column's text can raise a row above the minimum height.
            If Not _wrappingColumnIndex = -1 Then
                maxHeight = Math.Max(_strings(_wrappingColumnIndex, row).drawnRect(grfx).Height, maxHeight)
            End If

            For col = 0 To numColumns - 1
                _strings(col, row).Height = maxHeight
            Next
        Next

        'find the x coordinate for each column, and the y coordinate for each row 
        Dim leftMargin As Single = _leftMargin
        ' Column 0 sets page breaks and each row's Y, and later columns copy that Y. That is why
        ' the outer loop runs over columns, starting at 0.
        For col = 0 To numColumns - 1
            Dim topMargin As Single = _topMargin
            For row = 0 To numRows - 1
                Dim cell As dsDrawString = _strings(col, row)
                If Not col = 0 Then
                    cell.Y = _strings(0, row).Y
                Else
                    ' A row that would pass the bottom margin starts a new page, and the row
                    ' before it ends the previous page. If row 0 alone does not fit, -1 is
                    ' recorded.
                    If topMargin + cell.Height + _cellPadding + _bottomMargin > _pageSize.Height Then
                        _lastRowOnPage.Add(row - 1)
                        topMargin = _topMargin
                    End If
                    ' The last row always ends the final page.
                    If row = numRows - 1 Then
                        _lastRowOnPage.Add(row)
                    End If
                    cell.Y = topMargin
                    topMargin += cell.Height + _cellPadding
                End If
                cell.X = leftMargin
            Next
            ' e.g. a left margin of 20, widths 100 and 150 and padding 5 put the columns at X 20,
            ' 125 and 280.
            leftMargin += _columnWidths(col) + _cellPadding
        Next
    End Sub

    Public ReadOnly Property numColumns() As Integer
        Get
            Return _strings.GetLength(0)
        End Get
    End Property

    Public ReadOnly Property numRows() As Integer
        Get
            Return _strings.GetLength(1)
        End Get
    End Property
    Public ReadOnly Property numPages() As Integer
        Get
            Return _lastRowOnPage.Count
        End Get
    End Property

    Public ReadOnly Property cellPadding() As Single
        Get
            Return _cellPadding
        End Get
    End Property
    Public ReadOnly Property columnWidths() As Single()
        Get
            Return _columnWidths
        End Get
    End Property

End Class
End Namespace
