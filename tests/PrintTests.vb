''' <summary>
''' Checks printing of the time sheet. It covers the strings, entry count and duration total copied
''' from the sheet, how dsDrawStringArray splits rows over pages, and where dsPrintView and a page
''' header draw. Private members are reached by reflection with the non-public instance flags.
''' Drawing goes to in-memory bitmaps, whose pixels are then scanned for anything that is not white.
''' </summary>
Public Class PrintTests
    Private Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' What dsTSUIdotNet.print copies from the sheet before it prints: the strings, the entry
    ''' count and the total duration.
    ''' </summary>
    Private Shared Function copiedForPrinting(ByVal selectionOnly As Boolean) As Object()
        Dim tsui As dsTSUIdotNet = dsTSUIdotNet.sharedTSUI
        GetType(dsTSUIdotNet).GetMethod("_copyStringArrayForPrinting", flags).Invoke(tsui, New Object() {selectionOnly})
        Return New String() {"stringArray", "entryCount", "durationString"}.Select(Function(name) GetType(dsTSUIdotNet).GetField(name, flags).GetValue(tsui)).ToArray()
    End Function

    ''' <summary>
    ''' Lays out rows one-line entries in a single column on a 500 by 100 page, using a 10 by 10
    ''' bitmap only for its Graphics. Returns the private _lastRowOnPage list, the index of the last
    ''' row on each page.
    ''' </summary>
    Private Shared Function lastRowOnPage(ByVal rows As Integer) As Integer()
        Dim strings(0, rows - 1) As String
        For row As Integer = 0 To rows - 1
            strings(0, row) = "Entry " & row
        Next
        Using page As New Bitmap(10, 10), grfx As Graphics = Graphics.FromImage(page)
            Dim table As New dsDrawStringArray(strings, New SizeF(500, 100), New Single() {0}, 20, 0, New Font("Helvetica", 6), 0, 0, 0, grfx)
            table.prepareToDraw(grfx)
            Return CType(GetType(dsDrawStringArray).GetField("_lastRowOnPage", flags).GetValue(table), ArrayList).Cast(Of Integer)().ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ThePrintViewDrawsTheSheetOnItsPages()
        Demo.start()
        Dim copied() As Object = copiedForPrinting(False)

        ' An 827 by 1169 page on which print(1) draws page 1.
        Using page As New Bitmap(827, 1169), grfx As Graphics = Graphics.FromImage(page)
            grfx.Clear(Color.White)
            Dim view As New dsPrintView(CType(copied(0), String(,)), New SizeF(827, 1169), New Font("Helvetica", 12), grfx, CInt(copied(1)), CStr(copied(2)))
            view.print(1)

            Assert.Equal(1, view.numPages)
            ' Each of three horizontal bands must contain ink: the top 20 rows, rows 40 to 119,
            ' and the bottom 19 rows. Every third column is sampled.
            For Each band As Integer() In New Integer()() {New Integer() {0, 20}, New Integer() {40, 120}, New Integer() {1150, 1169}}
                Dim inked As Boolean = False
                For y As Integer = band(0) To band(1) - 1
                    For x As Integer = 0 To 826 Step 3
                        inked = inked Or page.GetPixel(x, y).ToArgb() <> Color.White.ToArgb()
                    Next
                Next
                Assert.True(inked, "nothing drawn in rows " & band(0) & " to " & band(1))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EntriesFillAPageBeforeTheNextOneStarts()
        ' With these settings five rows fit a page. Five rows end page one at row 4, six rows push
        ' row 5 onto a second page, and eleven rows give pages ending at 4, 9 and 10.
        Assert.Equal(New Integer() {4}, lastRowOnPage(5))
        Assert.Equal(New Integer() {4, 5}, lastRowOnPage(6))
        Assert.Equal(New Integer() {4, 9, 10}, lastRowOnPage(11))
    End Sub

    <Fact>
    Public Sub PagesDrawnTogetherFollowEachOtherInsideTheMargins()
        Dim strings(0, 5) As String
        For row As Integer = 0 To 5
            strings(0, row) = "Entry " & row & " with a description long enough to wrap"
        Next
        Using page As New Bitmap(500, 200), grfx As Graphics = Graphics.FromImage(page)
            grfx.Clear(Color.White)
            ' The descriptions wrap, so six rows overflow one 100-high page. printAll draws the
            ' next page directly below the first, so rows 100 to 199 of the bitmap must show ink.
            Dim table As New dsDrawStringArray(strings, New SizeF(300, 100), New Single() {0}, 20, 0, New Font("Helvetica", 6), 0, 20, 0, grfx)
            table.prepareToDraw(grfx)
            table.printAll(grfx)

            ' The single column comes out 280 wide on the 300-wide page.
            Assert.Equal(280.0F, table.columnWidths(0))
            Dim inked As Boolean = False
            For y As Integer = 100 To 199
                For x As Integer = 0 To 299
                    inked = inked Or page.GetPixel(x, y).ToArgb() <> Color.White.ToArgb()
                Next
            Next
            Assert.True(inked, "nothing drawn on the second page")

            Dim header As New dsPageHeaderView(New RectangleF(0, 0, 300, 100), New Font("Helvetica", 6), grfx)
            Dim width As Single = header.drawnSize().Width
            ' Moving the header's frame origin right by 10 widens its drawn size by the same 10.
            header.setFrameOrigin(New PointF(10, 0))
            Assert.Equal(width + 10, header.drawnSize().Width)
        End Using
    End Sub

    <Fact>
    Public Sub TheFooterCountsAndTotalsOnlyWhatIsPrinted()
        Dim window As Timesheet = Demo.start()

        ' The whole demo sheet copies as four entries totalling 07:30:00. With selectionOnly, only
        ' rows 0 and 2 are copied, totalling 02:15:00.
        Dim all() As Object = copiedForPrinting(False)
        Assert.Equal(4, all(1))
        Assert.Equal("07:30:00", all(2))

        window.selectRows(New Integer() {0, 2})
        Dim selection() As Object = copiedForPrinting(True)
        Assert.Equal(2, selection(1))
        Assert.Equal("02:15:00", selection(2))
        ' The string table is indexed column first; column 5, row 1 holds the description of the
        ' second selected entry.
        Assert.Equal("Phone call about the schedule", CType(selection(0), String(,))(5, 1))
    End Sub
End Class
