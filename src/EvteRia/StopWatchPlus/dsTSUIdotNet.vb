' Implements the time sheet UI as a single shared instance. It passes display, selection and
' scrolling calls on to the time sheet window, and it prints the time sheet. Printing runs in a
' fixed order: print copies the chosen rows into a six-column string table with a row count and a
' summed duration, the user picks a printer and chooses preview or print, and then the print
' document raises QueryPageSettings and PrintPage once per page. The page handler builds one
' dsPrintView per job and drops it after the last page. setSortBy keeps the same records selected
' across a re-sort.
Imports System.Drawing.Printing

Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTSUIdotNet
   Implements IdsTimeSheetUI, IdsControlWithEnterListener

   ' Private member variables
   Private printDoc As PrintDocument = New PrintDocument()
   Private myPageSettings As System.Drawing.Printing.PageSettings = New PageSettings()
   ' Printing variables that may/should be removed
   Private myPen As Pen = New Pen(Color.Black, 0.75F)
   Private fnt As Font = New Font("Helvetica", 12.0F, FontStyle.Regular)
   ''' <summary>
   ''' Page to print next, counted from 1; print resets it to 1 and the page handler advances it
   ''' after each page.
   ''' </summary>
   Private pageNumber As Integer = 0
   ''' <summary>
   ''' Set by the page handler from each page's settings and read by OnQueryPageSettings for the
   ''' page after it.
   ''' </summary>
   Private inPortraitMode As Boolean = True
   ' Printing variables that should remain
   Private printView As dsPrintView
   ''' <summary>
   ''' Copy of the rows to print, indexed as (column, row) with six columns;
   ''' _copyStringArrayForPrinting refills it before each print.
   ''' </summary>
   Private stringArray(,) As String
   Private entryCount As Integer
   ''' <summary>
   ''' Total duration text handed to the print view; each print overwrites it with the sum of the
   ''' printed rows.
   ''' </summary>
   Private durationString As String = "15:00:10"

   ' Singleton functions
   Private Shared _tsui As dsTSUIdotNet
   ''' <summary>
   ''' Creates the instance on the first call and returns the same one afterwards; the constructor
   ''' is private, so callers outside the class can only get the instance here.
   ''' </summary>
   Public Shared Function sharedTSUI() As dsTSUIdotNet
      If _tsui Is Nothing Then
         _tsui = New dsTSUIdotNet()
      End If
      Return _tsui
   End Function

   ' Constructor
   Private Sub New()
      ' Hooked once here, so every job on the shared PrintDocument goes through the two handlers
      ' below.
      AddHandler printDoc.PrintPage, AddressOf Me.printDocumentOnPrintPage
      AddHandler printDoc.QueryPageSettings, AddressOf Me.OnQueryPageSettings
   End Sub

   ' User requests table be printed
   Public Sub print(Optional ByVal selectionOnly As Boolean = False) Implements IdsTimeSheetUI.print
      ' The rows are copied before the dialog opens, so the print view sees the table as it was
      ' when printing was requested.
      _copyStringArrayForPrinting(selectionOnly)
      printDoc.DocumentName = "EvteRia Time Sheet " & System.DateTime.Now.ToLongTimeString()

      ' select a printer
      Dim selector As dsSimplePrinterSelectionDialog = New dsSimplePrinterSelectionDialog(Timesheet.timesheetWindow.Location)
      selector.PrinterName = printDoc.PrinterSettings.PrinterName
      If selector.ShowDialog() = DialogResult.OK Then
         printDoc.PrinterSettings.PrinterName = selector.PrinterName
         ' Mono's preview leaves its own controller on the document, which then draws nothing.
         printDoc.PrintController = New StandardPrintController()

         ' Each job starts at page 1, whatever page an earlier job stopped on.
         pageNumber = 1

         ' Preview draws the pages through the same PrintPage handler and its dialog is disposed
         ' when closed; otherwise the job goes straight to the chosen printer.
         If selector.preview Then
            Dim printPreview As PrintPreviewDialog = New PrintPreviewDialog()
            printPreview.Document = printDoc
            printPreview.ShowDialog()
            printPreview.Dispose()
         Else
            ' print without confirmation
            printDoc.Print()
         End If
      Else
         ' Don't print
      End If
   End Sub

   ' IdsControlWithEnterListener implementation (detects the enter key when typing)
   Public Sub enterKeyPressed(ByVal ctrl As Object) Implements IdsControlWithEnterListener.enterKeyPressed
      ' An Enter key reported by a listened control adds a time sheet entry.
      Timesheet.timesheetWindow().addEntry()
   End Sub

   ' Private Functions
   Private Sub _copyStringArrayForPrinting(ByVal selectionOnly As Boolean)
      Dim selection() As Integer
      ' With selectionOnly set, the selected row indices are used; otherwise every index from 0 to
      ' size - 1 is listed, so a sheet of 3 rows gives {0, 1, 2}.
      If selectionOnly Then
         selection = selectedRows()
         If selection Is Nothing Then selectionOnly = False
      Else
         Dim allRows() As Integer = New Integer(dsTimeSheet.sharedTimeSheet.size() - 1) {}
         Dim i As Integer
         For i = 0 To allRows.Length - 1
            allRows(i) = i
         Next
         selection = allRows
      End If

      ' Column-major table: strings(c, r) holds column c of the r-th printed row, in the order
      ' date, duration, employee, fee code, job number, description.
      Dim strings(,) As String = New String(5, selection.Length - 1) {}
      Dim dur As New dsTime(0)
      Dim index As Integer
      Dim column As Integer
      For index = 0 To selection.Length - 1
         Dim rowIndex As Integer = selection(index)
         Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet()
         Dim rowArray() As String = New String() {ts.getCell(rowIndex, "date").toStringDS, ts.getCell(rowIndex, "duration").toStringDS, ts.getCell(rowIndex, "employee").toStringDS, ts.getCell(rowIndex, "fee code").toStringDS, ts.getCell(rowIndex, "job number").toStringDS, ts.getCell(rowIndex, "description").toStringDS}
         ' Durations are summed with dsTime starting from zero, so an empty selection prints a
         ' zero total.
         dur = dsTime.add(dur, ts.row(rowIndex).duration)
         For column = 0 To 5
            strings(column, index) = rowArray(column)
         Next
      Next
      ' These three fields are what the page handler passes to a new dsPrintView.
      stringArray = strings
      entryCount = selection.Length()
      durationString = dur.ToString()
   End Sub

   ' Timesheet UI Controls
   Public Sub setDurationDisplay(ByVal totalTime As String) Implements IdsTimeSheetUI.setDurationDisplay
      ' Each display, selection and scroll call in this group is passed straight on to the time
      ' sheet window.
      Timesheet.timesheetWindow().displayTotalTime(totalTime)
   End Sub

   Public Sub setEntryDisplay(ByVal number As String) Implements IdsTimeSheetUI.setEntryDisplay
      Timesheet.timesheetWindow().displayEntryCount(number)
   End Sub

   Public Sub setEditLocation(ByVal row As Integer, ByVal column As Integer, ByVal selectContents As Boolean) Implements IdsTimeSheetUI.setEditLocation
   End Sub

   Public Sub setHighlightedColumn(ByVal columnName As String) Implements IdsTimeSheetUI.setHighlightedColumn
      Timesheet.timesheetWindow().setHighlightedColumn(columnName)
   End Sub

   Public Sub refresh() Implements IdsTimeSheetUI.refresh
      Timesheet.timesheetWindow().Refresh()
   End Sub

   ''' <summary>
   ''' A full window refresh also redraws the table.
   ''' </summary>
   Public Sub refreshTable() Implements IdsTimeSheetUI.refreshTable
      refresh()
   End Sub

   Public Sub selectRow(ByVal row As Integer, ByVal selectMultiple As Boolean) Implements IdsTimeSheetUI.selectRow
      Timesheet.timesheetWindow().selectRow(row, selectMultiple)
   End Sub

   Public Sub selectRows(ByVal rows() As Integer) Implements IdsTimeSheetUI.selectRows
      Timesheet.timesheetWindow().selectRows(rows)
   End Sub

   Public Sub deselectRow(ByVal row As Integer) Implements IdsTimeSheetUI.deselectRow
      Timesheet.timesheetWindow().deselectRow(row)
   End Sub

   Public Sub scrollToRow(ByVal row As Integer) Implements IdsTimeSheetUI.scrollToRow
      Timesheet.timesheetWindow().setCurrentRow(row)
   End Sub

   Public ReadOnly Property selectedRow() As Integer Implements IdsTimeSheetUI.selectedRow
      Get
         ' The time sheet window's current row stands in as the selected row.
         Return (Timesheet.timesheetWindow().currentRow())
      End Get
   End Property

   ReadOnly Property selectedRows() As Integer() Implements IdsTimeSheetUI.selectedRows
      Get
         ' Copies the window's list of selected rows into an Integer array; with nothing selected
         ' the result is an empty array, not Nothing.
         Dim rowList As ArrayList = Timesheet.timesheetWindow().rowsSelected()
         If rowList.Count() = 0 Then
            selectedRows = New Integer() {}
         Else
            Dim rows(rowList.Count() - 1) As Integer
            Dim index As Integer = 0
            Dim rowEnumerator As IEnumerator = rowList.GetEnumerator()
            While (rowEnumerator.MoveNext)
               rows(index) = CType(rowEnumerator.Current, Integer)
               index = index + 1
            End While
            selectedRows = rows
         End If
      End Get
   End Property

   Public Property visible() As Boolean Implements IdsTimeSheetUI.visible
      Get
         Return False
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property

   Public Function selectedRecords() As dsRecord()
      ' Turns each selected row index into its record through the time sheet's default indexer, so
      ' the records can be found again after the rows move.
      Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet()
      Dim selection() As Integer = selectedRows()
      Dim records(selection.Length - 1) As dsRecord
      Dim index As Integer
      For index = 0 To selection.Length - 1
         records(index) = ts(selection(index))
      Next
      selectedRecords = records
   End Function

   Public Sub setSortBy(ByVal sortBy As String)
      ' Records and old indices are read before sortBy changes, because after the sort the same
      ' indices point at different rows.
      Dim records() As dsRecord = selectedRecords()
      Dim selection() As Integer = selectedRows()
      dsTimeSheet.sharedTimeSheet().sortBy = sortBy
      ' After the re-sort the window reports where the same records now sit, and the selection
      ' command moves from the old indices to these.
      Dim newSelect() As Integer = Timesheet.timesheetWindow().indicesForRecords(records)
      Dim selectCommand As dsSelectionChangeCommand = New dsSelectionChangeCommand(dsTimeSheetUICF.TimeSheetUI(), newSelect, selection)
      selectCommand.invoke()
      ' The cast depends on the sortBy assignment having left a sortCommand as the edit to be
      ' undone; the selection change is then tied to it with ALWAYS_SECOND timing.
      Dim sort As sortCommand = CType(dsTimeSheet.sharedTimeSheet().undoManager().editToBeUndone(), sortCommand)
      sort.tiedAction = selectCommand
      sort.tiedActionTiming = AbstractUndoableEditWithTiedAction.ALWAYS_SECOND
      Timesheet.timesheetWindow().refreshSortByMenu()
      dsFileUtil.autosave()
   End Sub

   ' Print Document functions
   Private Sub printDocumentOnPrintPage(ByVal obj As Object, ByVal ppea As PrintPageEventArgs)
      ' Get the graphics object
      Dim grfx As Graphics = ppea.Graphics
      ' Get the size of the print area (which may vary with the page setup for printing.
      Dim pageSize As New SizeF
      ' The size comes from the page being printed, with the chosen printer's settings.
      pageSize.Width = ppea.PageSettings.Bounds.Width
      pageSize.Height = ppea.PageSettings.Bounds.Height
      ' Mono draws text on a printer in points whatever the page unit, and takes the font's size
      ' in hundredths of an inch for points, so there the page is laid out in points with a font
      ' scaled to match.
      Dim pageFont As Font = fnt
      ' PageSettings.Bounds is in hundredths of an inch and 0.72 turns that into points: an 850 by
      ' 1100 letter page becomes 612 by 792, and the 12-point font becomes 8.64. Preview pages are
      ' left unscaled.
      If Type.GetType("Mono.Runtime") IsNot Nothing And Not printDoc.PrintController.IsPreview Then
         grfx.PageUnit = GraphicsUnit.Point
         pageSize = New SizeF(pageSize.Width * 0.72F, pageSize.Height * 0.72F)
         pageFont = New Font(fnt.FontFamily, fnt.SizeInPoints * 0.72F, fnt.Style)
      End If

      ' Find out if we printing landscape or portrate
      If ppea.PageSettings.Landscape Then
         inPortraitMode = False
      Else
         inPortraitMode = True
      End If

      ' Create a new print view if one has not been created already
      If printView Is Nothing Then
         ' Only a job's first page builds the view from the copied rows; later pages just hand it
         ' their own Graphics object.
         printView = New dsPrintView(stringArray, pageSize, pageFont, grfx, entryCount, durationString, inPortraitMode)
      Else
         printView.grfx = grfx
      End If

      ' Print the page
      printView.print(pageNumber)

      ' Set that are more pages if needed (place book mark)
      pageNumber += 1
      ' pageNumber already names the next page. With numPages 3, pages 1 and 2 ask for more and
      ' page 3 ends the job. Ending resets the counter and discards the view, so the next job
      ' builds a fresh one.
      If printView.numPages >= pageNumber Then
         ppea.HasMorePages = True
      Else
         ppea.HasMorePages = False
         pageNumber = 1
         printView = Nothing
      End If
   End Sub

   Private Sub OnQueryPageSettings(ByVal obj As Object, ByVal qpsea As QueryPageSettingsEventArgs)
      ' Each page's orientation follows inPortraitMode, which the page handler sets from the
      ' settings of the page before.
      If inPortraitMode Then
         qpsea.PageSettings.Landscape = False
      Else
         qpsea.PageSettings.Landscape = True
      End If
   End Sub

End Class
End Namespace
