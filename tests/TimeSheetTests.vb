''' <summary>
''' Tests the time sheet model and its window on the demo data. It covers selection totals, adding
''' entries at their sorted place, cell edits, row deletes and sorting with undo and redo, and the
''' timer menu. It also covers duration parsing and summing, record parsing, insert positions, the
''' undo manager's limit, XML escaping and the known code lists. Most tests begin with Demo.start,
''' so the four demo entries are sorted by date, and some that add entries call it again at the end.
''' </summary>
Public Class TimeSheetTests
    <Fact>
    Public Sub SeveralSelectedRowsTotalOnTheirOwn()
        Dim window As Timesheet = Demo.start()

        ' Selecting rows 0 and 2 totals just those: 2 entries and 02:15:00. A single selected row
        ' totals the whole sheet instead: four entries and 07:30:00.
        window.selectRows(New Integer() {0, 2})
        Assert.Equal("02:15:00", window.totalTimeSelected().ToString())
        Assert.Equal("2", window.entryCountToDisplay())

        window.selectRows(New Integer() {1})
        Assert.Equal("07:30:00", window.totalTimeSelected().ToString())
        Assert.Equal("4", window.entryCountToDisplay())

        ' CopyTo fills the array with row adapters, and row 1 is the site plan entry.
        Dim copy(3) As Object
        dsTableDataSource.sharedDataSource.CopyTo(copy, 0)
        Assert.Equal("Drafting the site plan", CType(copy(1), dsRecordStringAdapter).description)
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Dim shown As ArrayList = ts.listOrdering
        ' A listOrdering one record longer than the grid does not change what rowsSelected
        ' reports; it stays row 1. The original ordering is put back afterwards.
        Dim longer As New ArrayList(shown)
        longer.Add(New dsRecord("12/9/2026", "0:10", "", "", "", "not in the grid yet"))
        ts.listOrdering = longer
        Assert.Equal(New Object() {1}, window.rowsSelected().ToArray())
        ts.listOrdering = shown
    End Sub

    <Fact>
    Public Sub AddEntryPutsTheFieldsAtTheirSortedPlaceSelectedAndResetsTheDuration()
        Dim window As Timesheet = Demo.start()
        window.durationBox.Text = "1:15"
        window.empBox.Text = "AB"
        window.feeBox.Text = "ZZ"
        window.jobBox.Text = "ACME"
        window.descBox.Text = "Site visit"
        window.dateBox.Text = "12/9/2026"

        ' The 1:15 duration is normalised to 01:15:00. The new fee code ZZ becomes known and
        ' reaches the stopwatch fee box. The entry lands last because its date is the latest, it
        ' is selected, and the undo name is Add.
        window.addEntry()

        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Assert.Equal(5, ts.size())
        Assert.Equal("12/9/2026" & vbTab & "01:15:00" & vbTab & "AB" & vbTab & "ACME" & vbTab & "ZZ" & vbTab & "Site visit", ts(4).ToString())
        Assert.Equal(New Integer() {4}, dsTSUIdotNet.sharedTSUI.selectedRows)
        Assert.Equal("00:00:00", window.durationBox.Text)
        Assert.True(dsKnownRecordItems.KnownItems.feeCodeStrings.Contains("ZZ"))
        Assert.Contains("ZZ", dsTimerWindow.stopwatchWindow.feeEdit.Items.Cast(Of String)())
        Assert.Equal("Add", ts.undoPresentationName().Trim())
        ' Ctrl+A is fed through the form's protected ProcessCmdKey by reflection, and afterwards
        ' the sheet still holds 5 entries.
        Dim processCmdKey As Reflection.MethodInfo = GetType(Form).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        processCmdKey.Invoke(window, New Object() {New Message(), Keys.Control Or Keys.A})
        Assert.Equal(5, ts.size())

        ' An earlier date goes to row 0. A date between the others lands at row 5 and pushes the
        ' latest entry to row 6.
        window.dateBox.Text = "11/30/2026"
        window.addEntry()
        Assert.Equal(New Integer() {0}, dsTSUIdotNet.sharedTSUI.selectedRows)
        window.dateBox.Text = "12/4/2026"
        window.addEntry()
        Assert.Equal("12/9/2026", ts(6).getItem("date").toStringDS)
        Assert.Equal(New Integer() {5}, dsTSUIdotNet.sharedTSUI.selectedRows)
        ' The default record's date is set back to today for later tests.
        dsRecord.defaultRecord.putItem("date", dsDate.today().ToString())
    End Sub

    <Fact>
    Public Sub EditingACellChangesTheRecordAndUndoRedoNameTheEdit()
        Dim window As Timesheet = Demo.start()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        ' With the window registered as a listener, its Undo and Redo menu texts follow the stack:
        ' the edit is named Edit Cell, and once it is undone Undo reads Can't Undo.
        ts.undoManager.registerListener(window)

        CType(dsTableDataSource.sharedDataSource(1), dsRecordStringAdapter).description = "Drafting the roof"

        Assert.Equal("Drafting the roof", ts.getCell(1, "description").toStringDS)
        Assert.Equal("Undo Edit Cell", window.UndoMenuItem.Text.Trim())
        ts.undo()
        Assert.Equal("Drafting the site plan", ts.getCell(1, "description").toStringDS)
        Assert.Equal("Can't Undo", window.UndoMenuItem.Text)
        Assert.Equal("Redo Edit Cell", window.RedoMenuItem.Text.Trim())
        ts.redo()
        Assert.Equal("Drafting the roof", ts.getCell(1, "description").toStringDS)
    End Sub

    <Fact>
    Public Sub EditingTheSortedColumnResorts()
        Demo.start()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet

        ' The first entry gets the latest date and moves last once resortBecauseSortByColumnEdited
        ' runs.
        CType(dsTableDataSource.sharedDataSource(0), dsRecordStringAdapter).dateValue = "12/9/2026"
        ts.resortBecauseSortByColumnEdited()

        Assert.Equal("Kick-off meeting with the client", Demo.descriptions()(3))

        ' Setting the sort without undo registration adds nothing to the stack, and undo then
        ' brings the entry back to row 0.
        ts.setSortByWithoutUndoRegistration(New dsXMLParser().parse("<sortBy>date</sortBy>").value)
        ts.undo()
        Assert.Equal("Kick-off meeting with the client", Demo.descriptions()(0))
        ' setCell on the sorted column resorts too, and undo followed by redo places the entry
        ' last again.
        ts.setCell(0, "date", "12/9/2026")
        ts.undo()
        ts.redo()
        Assert.Equal("Kick-off meeting with the client", Demo.descriptions()(3))
    End Sub

    <Fact>
    Public Sub DeletingRowsIsOneEditThatUndoRestoresAndRedoRepeats()
        Dim window As Timesheet = Demo.start()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet

        ' Deleting two rows is a single edit: one undo brings both back and leaves nothing to
        ' undo, and redo through the menu leaves two entries.
        ts.deleteRows(New Integer() {1, 2})

        Assert.Equal(New String() {"Kick-off meeting with the client", "Review of the drawings"}, Demo.descriptions())
        ts.undo()
        Assert.Equal(4, ts.size())
        Assert.Equal("Drafting the site plan", Demo.descriptions()(1))
        Assert.False(ts.canUndo())
        window.RedoMenuItem.PerformClick()
        Assert.Equal("2", window.entryCountDisplay.Text)
    End Sub

    <Fact>
    Public Sub SortingReordersMarksTheHeaderAndMenuAndUndoes()
        Dim window As Timesheet = Demo.start()
        window.setCurrentRow(1)
        window.selectRows(New Integer() {1})

        ' Sorting by duration keeps the delete button enabled and brings the phone call entry
        ' first. It marks the header with an asterisk, checks the menu item and is undoable as
        ' Sort by duration.
        window.sortByDurationMenuItem.PerformClick()

        Assert.True(window.deleteEntryButton.Enabled)
        Assert.Equal("Phone call about the schedule", Demo.descriptions()(0))
        Assert.Equal("Duration *", window.TimeSheetDataGrid.Columns("duration").HeaderText)
        Assert.True(window.sortByDurationMenuItem.Checked)
        Assert.Equal("Sort by duration", dsTimeSheet.sharedTimeSheet.undoPresentationName().Trim())
        window.UndoMenuItem.PerformClick()
        Assert.Equal("Kick-off meeting with the client", Demo.descriptions()(0))
        Assert.Equal("date", dsTimeSheet.sharedTimeSheet.sortBy)
        window.RedoMenuItem.PerformClick()
        Assert.Equal("Duration *", window.TimeSheetDataGrid.Columns("duration").HeaderText)
    End Sub

    <Fact>
    Public Sub TimerMenuListsEveryTimerWithItsShortcut()
        Dim window As Timesheet = Demo.start()

        ' One item per timer follows the separator, its text holding a tab and a Ctrl+number
        ' shortcut. With two timers they are the menu's last two items.
        window.rebuildTimerMenu()

        Dim menu As Menu = window.preTimersSeparatorMenuItem.Parent
        Dim first As Integer = menu.MenuItems.IndexOf(window.preTimersSeparatorMenuItem) + 1
        Assert.Equal("ACME drafting" & vbTab & "Ctrl+1", menu.MenuItems(first).Text)
        Assert.Equal(Shortcut.Ctrl2, menu.MenuItems(first + 1).Shortcut)
        Assert.Equal(first + 2, menu.MenuItems.Count)
    End Sub

    ''' <summary>
    ''' Accepted forms are h:m:s, h:m and decimal hours, where 1.75 is 1 h 45 min. Minutes are not
    ''' carried when parsing, so 0:90 shows 00:90:00. Non-numbers, an empty hour, four parts and
    ''' empty text all give zero.
    ''' </summary>
    <Theory>
    <InlineData("1:30:15", "01:30:15")>
    <InlineData("2:05", "02:05:00")>
    <InlineData("1.75", "01:45:00")>
    <InlineData("0:90", "00:90:00")>
    <InlineData("1:xx", "00:00:00")>
    <InlineData(":30", "00:00:00")>
    <InlineData("1:2:3:4", "00:00:00")>
    <InlineData("", "00:00:00")>
    Public Sub DurationsParseOrBecomeZero(ByVal text As String, ByVal shown As String)
        Assert.Equal(shown, New dsTime(text).ToString())
    End Sub

    <Fact>
    Public Sub DurationSumsAreNormalised()
        ' add carries overflowing minutes: 50 plus 20 gives 1:10, and 90 minutes plus an hour
        ' gives 2:30.
        Assert.Equal("01:10:00", dsTime.add(New dsTime("0:50"), New dsTime("0:20")).ToString())
        Assert.Equal("02:30:00", dsTime.add(New dsTime("0:90"), New dsTime("1:00")).ToString())
    End Sub

    <Fact>
    Public Sub RecordsNeedExactlySixColumnsAndTheBadLineIsNumbered()
        ' fromString needs exactly six tab-separated fields, so two fields, or seven empty ones,
        ' throw.
        Assert.Throws(Of dsParseException)(Function() dsRecord.fromString("12/1/2026" & vbTab & "1:00"))
        Assert.Throws(Of dsParseException)(Function() dsRecord.fromString(String.Join(vbTab, New String(6) {})))

        Dim good As String = "12/1/2026" & vbTab & "1:00" & vbTab & "MB" & vbTab & "ACME" & vbTab & "PH" & vbTab & "ok"
        ' The failing line is reported by its number counted from 1, here 2.
        Dim e As dsParseException = Assert.Throws(Of dsParseException)(
            Function() dsTimeSheet.sharedTimeSheet.insertRecordsFromStringWithoutUndoRegistration(good & vbCrLf & "bad line" & vbCrLf))
        Assert.Equal("2", e.lineNumberString)
        Demo.start()
        ' Lines ending in LF alone are accepted too, and they add two records to the four.
        dsTimeSheet.sharedTimeSheet.insertRecordsFromStringWithoutUndoRegistration(good & vbLf & good & vbLf)
        Assert.Equal(6, dsTimeSheet.sharedTimeSheet.size())
        Demo.start()
    End Sub

    <Fact>
    Public Sub EqualKeysGoAfterTheirEqualsAndUnsortedRowsGoLast()
        Demo.start()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Dim sameDay As New dsRecord("12/2/2026", "0:10", "", "", "", "same day")

        ' A record whose date equals an existing one goes after it, at index 2. An earlier date
        ' goes to 0 and a later one to the end, 5 once the sheet has five entries.
        Assert.Equal(2, ts.insertWithoutUndoRegistration(sameDay))
        Assert.Equal(0, ts.insertPosition(New dsRecord("1/1/2020", "0:10", "", "", "", "x")))
        Assert.Equal(5, ts.insertPosition(New dsRecord("12/31/2026", "0:10", "", "", "", "x")))

        ' With sorting off, every insert goes to the end whatever its date.
        ts.setSortByWithoutUndoRegistration("off")
        Assert.Equal(5, ts.insertWithoutUndoRegistration(New dsRecord("1/1/2020", "0:10", "", "", "", "early")))
        Assert.Equal(6, ts.insertPosition(New dsRecord("1/1/2020", "0:10", "", "", "", "x")))
        Demo.start()
    End Sub

    <Fact>
    Public Sub UndoManagerDiscardsRedoOnANewEditAndTrimsToItsLimit()
        Demo.start()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Dim um As UndoManager = ts.undoManager

        ' Undoing the second delete and then making a new edit clears the redo history.
        ts.delete(0)
        ts.delete(0)
        ts.undo()
        Assert.True(um.canRedo())
        ts.delete(1)
        Assert.False(um.canRedo())
        Assert.Equal(New String() {"Drafting the site plan", "Review of the drawings"}, Demo.descriptions())

        ' A limit of 1 trims the history to the newest edit, so a single undo empties it. The
        ' limit is set back to 0 afterwards.
        um.Limit = 1
        um.trimForLimit()
        ts.undo()
        Assert.False(um.canUndo())
        Assert.Equal(3, ts.size())
        um.Limit = 0

        ' A compound edit that was ended and then killed with die cannot be undone.
        Dim ended As New CompoundEdit()
        ended.endEdit()
        ended.die()
        Assert.False(ended.canUndo())
    End Sub

    <Fact>
    Public Sub XMLRoundTripKeepsEscapedText()
        Dim entity As New dsXMLEntity("record")
        entity.addChild("description", "a <b> & c")
        entity.addChild("fee code", "PH")

        ' Escaped characters survive the round trip, and child names are matched without regard to
        ' case.
        Dim parsed As dsXMLEntity = New dsXMLParser().parse(entity.ToString())

        Assert.Equal("a <b> & c", parsed.getChildValue("description"))
        Assert.Equal("PH", parsed.getChildValue("FEE CODE"))

        ' The parser skips the XML declaration and the comment, and getChild returns the inner a
        ' element.
        Dim nested As dsXMLEntity = New dsXMLParser().parse("<?xml version=""1.0""?><!-- saved --><a><a>x</a><b>y</b></a>")
        Assert.Equal("x", nested.getChild("a").value)
        Assert.Equal("y", nested.getChildValue("b"))
    End Sub

    <Fact>
    Public Sub KnownCodesAreCutToTheirLimitStoredOnceAndAnnounced()
        Demo.start()
        Dim known As dsKnownRecordItems = dsKnownRecordItems.KnownItems
        Dim before As Integer = known.itemCount("fee code")

        ' Codes are cut to their limit: the tab becomes a space and the result is cut to four
        ' characters, giving AB C. A second lookup returns the same object, so the count grows by
        ' one, and the new code reaches the stopwatch fee box.
        Dim code As dsFeeCode = known.getFeeCode("AB" & vbTab & "CDE")
        Dim again As dsFeeCode = known.getFeeCode("AB C")

        Assert.Equal("AB C", code.ToString())
        Assert.Same(code, again)
        Assert.Equal(before + 1, known.itemCount("fee code"))
        Assert.Contains("AB C", dsTimerWindow.stopwatchWindow.feeEdit.Items.Cast(Of String)())
    End Sub
End Class
