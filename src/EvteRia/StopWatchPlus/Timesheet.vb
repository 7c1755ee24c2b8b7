' Builds and drives the main timesheet window: a grid bound to the shared table data source, entry
' boxes bound to the default record's string adapter, and menus for sorting, undo/redo, timers,
' printing and registration. Construction loads authorization, preferences and the table and sets
' the shared window before the grid is built; Load then runs the authorization check, wires
' bindings, subscriptions and the undo listener, and builds the timer menu. Edits flow from the
' grid and the boxes into the shared timesheet, and every change ends in RefreshTimeSheet, which
' recomputes totals, counts and the enabled state of the delete and print commands. A resort after
' editing the sorted column is deferred through a dirty flag and BeginInvoke, and selection
' changes are tied to insert and delete edits so undo and redo restore them.
Imports System.Windows.Forms
Imports System.Windows.Forms.PaintEventArgs
Imports System.Windows.Forms.DataGridView.HitTestInfo
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices


Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class Timesheet
    Implements IdsUndoListener
    Implements IdsListSubscriber

    'resource access streams
    Private oStream As System.IO.Stream
    Private oAssembly As System.Reflection.Assembly
    Private assemblyName As String = "StopWatchPlus"

    Private _date As dsDate
    Private _time As dsTime
    Private handlingCellChange As Boolean = False

    ''' <summary>
    ''' Maps each sort menu item to the sort name the timesheet's sortBy uses ("off" for no
    ''' sorting); refreshSortByMenu and sortByMenuItem_Click both read it.
    ''' </summary>
    Private sortMenuItemToColumnNameHash As New System.Collections.Hashtable

    Private Shared _timesheetWindow As Timesheet

    ''' <summary>
    ''' Created with the form and reused by ShowAuthorizationWindowIfNecessary whenever it has to be
    ''' shown.
    ''' </summary>
    Dim authWindow As Form = New AuthorizationForm

    ''' <summary>
    ''' Declared WithEvents so FirstRowAdded and ListChanged from the shared data source reach
    ''' handleFirstRowAddition and TimeSheetDataChanged.
    ''' </summary>
    Friend WithEvents _timesheetDataSource As dsTableDataSource

#Region "ListSubscriber"
    ' i didn't think i could (or needed to) multiply-inherit (i.e. implement multiple interfaces)
    ' the only way i could get it to work was using generated interface method prototypes and
    ' writing to glue code by hand. 
    Public Sub listChanged(ByVal identifier As Object) Implements IdsListSubscriber.listChanged
        ' The identifier is expected to be one of the three bill-code combo boxes; any other box
        ' keeps its list unchanged but still has its text restored.
        Dim cb As ComboBox = CType(identifier, ComboBox)
        ' Replacing a combo box's DataSource resets its text, so the typed value is saved here and
        ' put back after the list is swapped.
        Dim save As String = cb.Text
        If cb.Equals(empBox) Then
            cb.DataSource = dsKnownRecordItems.KnownItems().employeeStrings
        ElseIf cb.Equals(feeBox) Then
            cb.DataSource = dsKnownRecordItems.KnownItems().feeCodeStrings
        ElseIf cb.Equals(jobBox) Then
            cb.DataSource = dsKnownRecordItems.KnownItems().jobNumberStrings
        End If
        cb.Text = save
    End Sub
#End Region

#Region "windowIO"
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.InheritanceDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal e As System.Windows.Forms.Keys) As Boolean
        ' Keys.Return and Keys.Enter share one value; a key with a modifier, such as Shift+Enter,
        ' never equals these values and goes on to the base handling.
        If (Me.ActiveControl Is feeBox Or _
            Me.ActiveControl Is empBox Or _
            Me.ActiveControl Is jobBox Or _
            Me.ActiveControl Is descBox Or _
            Me.ActiveControl Is dateBox Or _
            Me.ActiveControl Is durationBox) And _
            (e.Equals(System.Windows.Forms.Keys.Return) Or _
            e.Equals(System.Windows.Forms.Keys.Enter) Or _
            e.Equals(System.Windows.Forms.Keys.LineFeed)) Then
            ' Returning True consumes the key, so the form does not also give Enter its usual
            ' dialog meaning, such as pressing a default button.
            dsTSUIdotNet.sharedTSUI.enterKeyPressed(Me)
            Return True
        Else
            Return MyBase.ProcessDialogKey(e)
        End If
    End Function
#End Region

#Region "Form Initialization"

    Public Shared ReadOnly Property timesheetWindow() As Timesheet
        Get
            If _timesheetWindow Is Nothing Then
                ' The constructor stores itself in _timesheetWindow, so creating the instance is
                ' enough for the return below to hand it back; later calls reuse it.
                Dim newWindow As New Timesheet()
            End If
            Return _timesheetWindow
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Kept false while the files load and the grid is built, and set back to true only once
        ' construction gets through.
        dsStopWatchApp.sharedApp.canExit = False


        With sortMenuItemToColumnNameHash
            .Add(Me.sortByDateMenuItem, "date")
            .Add(Me.sortingOffMenuItem, "off")
            .Add(Me.sortByEmployeeMenuItem, "employee")
            .Add(Me.sortByFeeCodeMenuItem, "fee code")
            .Add(Me.sortByJobNumberMenuItem, "job number")
            .Add(Me.sortByDurationMenuItem, "duration")
            .Add(Me.sortByDescriptionMenuItem, "description")
        End With

        'don't show the window right away, since the authorization window may be launched
        Me.Visible = False
        'initialize the authorization code first, since launching the authorizationForm is the
        ' first order of business. This will eventually allow StopWatch to check the time sheet
        ' file, for instance.
        dsFileUtil.loadAuthorization()
        ' Preferences and the table load after authorization and before the grid is bound, so
        ' initDataGrid sees the loaded data.
        dsFileUtil.loadPrefs()
        dsFileUtil.loadTable()
        ' Set before initDataGrid: adding a column raises CellEnter, whose refresh reaches
        ' timesheetWindow, which would otherwise build a second window.
        _timesheetWindow = Me
        initDataGrid()
        dsStopWatchApp.sharedApp.canExit = True

    End Sub

    Private Sub ShowAuthorizationWindowIfNecessary()
        ' Without authorization, an account that cannot write the authorization file is told to
        ' log in as administrator and keeps running in demo mode; otherwise the authorization
        ' dialog is shown modally over this form.
        If Not dsStopWatchApp.isAuthorized Then
            If Not dsFileUtil.canWriteToAuthCodeFile() Then
                MsgBox("Please note: to authorize StopWatch Plus, you will need to login as an administrator.  Please click OK to run in demo mode.")
            Else
                authWindow.ShowDialog(Me)
                ' Mono leaves the owner disabled when a dialog ends by hiding itself, as Demo does.
                Me.Enabled = True
            End If
        End If
    End Sub

    Private Sub purchase(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim prefs As dsPreferences
        prefs = dsPreferences.Prefs()
        ' The purchase query carries the URL-encoded registered name, machine ID, organization and
        ' environment data taken from preferences and the machine ID helper.
        Dim piStr As String = _
            "http://www.vendor.example/cgi/" & _
            "stopwatch_xp_purchase.cgi?" & _
            "name=" & dsFileUtil.urlEncode(prefs.registeredUserName) & "&" & _
            "machineID=" & dsFileUtil.urlEncode(dsMachineID.machineID()) & "&" & _
            "organization=" & dsFileUtil.urlEncode(prefs.organization) & "&" & _
            "envData=" & dsFileUtil.urlEncode(dsMachineID.envData())

        ' A failure to open the browser is swallowed, so the menu command does nothing visible in
        ' that case.
        Try
            dsFileUtil.openURL(piStr)
        Catch exc As System.Exception
        End Try

    End Sub

    Private Sub transferRegistration(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim transferWindow As New TransferAuthorizationForm
        transferWindow.ShowDialog(Me)
    End Sub

    Private Sub Timesheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before anything is shown, so a failed load ends the application before the
        ' authorization dialog appears.
        dsStopWatchApp.sharedApp.exitIfError()
        ShowAuthorizationWindowIfNecessary()


        ' One menu item serves both cases: authorized users get Transfer Registration, everyone
        ' else gets Purchase, and only the matching Click handler is attached.
        If dsStopWatchApp.isAuthorized Then
            transferRegistrationAndPurchaseMenuItem.Text = "Transfer Registration"
            transferRegistrationAndPurchaseMenuItem.Enabled = True
            AddHandler transferRegistrationAndPurchaseMenuItem.Click, AddressOf transferRegistration
        Else
            transferRegistrationAndPurchaseMenuItem.Text = "Purchase"
            transferRegistrationAndPurchaseMenuItem.Enabled = True
            AddHandler transferRegistrationAndPurchaseMenuItem.Click, AddressOf purchase
        End If
        Me.Icon = dsFileUtil.iconFromResourceName("StopWatch.ico")
        ' Called once by hand so the last column gets its width before any resize event arrives.
        Datagrid_Resize(Me, Nothing)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)

        ' Each box is bound two-way to the same field of the default record's string adapter;
        ' addEntry later reads the box text into the default record.
        empBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "employee"))
        feeBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "feeCode"))
        jobBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "jobNumber"))
        descBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "description"))
        dateBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "dateValue"))
        durationBox.DataBindings.Add(New Binding("Text", dsRecord.defaultRecordStringAdapter, "duration"))

        ' Registering makes the undo manager call undoStatusChanged, which keeps the Undo and Redo
        ' menu texts current.
        dsTimeSheet.sharedTimeSheet.undoManager.registerListener(Me)
        RefreshTimeSheet()
        RefreshUndoMenus()

        ' Each subscription passes this form and the box; the box comes back as listChanged's
        ' identifier when the known items change.
        dsKnownRecordItems.KnownItems.subscribeFeeCodes(Me, feeBox)
        dsKnownRecordItems.KnownItems.subscribeEmployees(Me, empBox)
        dsKnownRecordItems.KnownItems.subscribeJobNumbers(Me, jobBox)
        ' The stopwatch window must exist and be shown before rebuildTimerMenu, which reads its
        ' context menu and separator.
        dsTimerWindow.stopwatchWindow.Show()
        rebuildTimerMenu()

        refreshSortByMenu()
    End Sub

    ''' <summary>
    ''' Columns are added by hand with AutoGenerateColumns off, so only these six appear, in this
    ''' order (date, duration, employee, fee code, job number, description), and a DataSource reset
    ''' keeps them.
    ''' </summary>
    Private Sub initDataGrid()
        _timesheetDataSource = dsTableDataSource.sharedDataSource
        TimeSheetDataGrid.BorderStyle = BorderStyle.None
        TimeSheetDataGrid.AutoGenerateColumns = False
        TimeSheetDataGrid.DataSource = dsTableDataSource.sharedDataSource

        Dim column As New DataGridViewTextBoxColumn
        column.DataPropertyName = "dateValue"
        ' Name holds the sort name ("date", "fee code", "job number") while DataPropertyName holds
        ' the record property; data_grid_cell_value_changed matches edits to sortBy through Name.
        column.Name = "date"
        column.HeaderText = "Date"
        column.Width = 80
        TimeSheetDataGrid.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.DataPropertyName = "duration"
        column.Name = "duration"
        column.HeaderText = "Duration"
        column.Width = 80
        TimeSheetDataGrid.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.DataPropertyName = "employee"
        column.Name = "employee"
        column.HeaderText = "Employee"
        column.Width = 85
        TimeSheetDataGrid.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.DataPropertyName = "feeCode"
        column.Name = "fee code"
        column.HeaderText = "Fee Code"
        column.Width = 85
        TimeSheetDataGrid.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.DataPropertyName = "jobNumber"
        column.Name = "job number"
        column.HeaderText = "Job Number"
        column.Width = 120
        TimeSheetDataGrid.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.DataPropertyName = "description"
        column.Name = "description"
        column.HeaderText = "Description"
        column.Width = 170
        TimeSheetDataGrid.Columns.Add(column)


        refreshSortByMenu()

    End Sub


#End Region

#Region "Widget related"

    ''' <summary>
    ''' Maps a sort name to the property name before comparing; for example "fee code" becomes
    ''' "feeCode", whose header gets " *" appended. "off" matches no column, so every header is
    ''' reset to its plain title.
    ''' </summary>
    Public Sub setHighlightedColumn(ByVal columnName As String)

        If columnName.Equals("date") Then
            columnName = "dateValue"
        End If
        If columnName.Equals("fee code") Then
            columnName = "feeCode"
        End If
        If columnName.Equals("job number") Then
            columnName = "jobNumber"

        End If


        Dim col As DataGridViewTextBoxColumn
        For Each col In TimeSheetDataGrid.Columns
            Dim isHighlighted As Boolean = False
            If col.DataPropertyName.Equals(columnName) Then
                isHighlighted = True
            End If

            If isHighlighted Then
                col.HeaderText = dsRecord.titleForFieldName(col.DataPropertyName) & " *"
            Else
                col.HeaderText = dsRecord.titleForFieldName(col.DataPropertyName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The last column fills whatever the other columns leave. Example: row headers 40 plus
    ''' 80+80+85+85+120 gives 490; in an 800 wide client with no scrollbar, 310 is left, so a
    ''' description whose widest cell is 200 gets 310, while one of 350 gets 350 and the grid
    ''' scrolls sideways.
    ''' </summary>
    Private Sub Datagrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (TimeSheetDataGrid.Columns.Count = 0) Then

            Dim numColumns As Integer = TimeSheetDataGrid.Columns.Count
            Dim requiredWidth As Integer = TimeSheetDataGrid.RowHeadersWidth
            Dim colSizeIndex As Integer
            For colSizeIndex = 0 To numColumns - 2
                requiredWidth = requiredWidth + TimeSheetDataGrid.Columns(colSizeIndex).Width
            Next
            Dim sbWidth As Integer

            ' When fewer rows are displayed than the source holds, a vertical scrollbar is shown,
            ' so its width plus 4 is kept free.
            If TimeSheetDataGrid.DisplayedRowCount(False) < dsTableDataSource.sharedDataSource.Count Then
                sbWidth = (SystemInformation.VerticalScrollBarWidth + 4)
            Else
                sbWidth = 0
            End If
            Dim availableWidth As Integer = TimeSheetDataGrid.ClientSize.Width - sbWidth
            Dim widthOfWidestCellInLastColumn As Integer = widthOfWidestItemInColumn(numColumns - 1)
            Dim sizeAvailableToColumn As Integer = availableWidth - requiredWidth
            If sizeAvailableToColumn >= widthOfWidestCellInLastColumn Then
                TimeSheetDataGrid.Columns(numColumns - 1).Width = sizeAvailableToColumn
            Else
                TimeSheetDataGrid.Columns(numColumns - 1).Width = widthOfWidestCellInLastColumn
            End If
        End If
    End Sub

    ''' <summary>
    ''' Width is the widest of the column's sample string and every cell's text, measured
    ''' typographically in the grid's font within a 500-wide layout box, plus 10 for padding; the
    ''' sample keeps an empty sheet from collapsing the column.
    ''' </summary>
    Private Function widthOfWidestItemInColumn(ByVal colIndex As Integer) As Integer
        Dim maxColWidth As Single
        Dim rowCount As Integer = dsTableDataSource.sharedDataSource.Count
        Dim formGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(TimeSheetDataGrid.Handle)
        Dim stringFormat As New StringFormat(StringFormat.GenericTypographic)
        Dim stringSize As SizeF
        Dim row As Integer = 0
        Dim columnName As String = TimeSheetDataGrid.Columns(colIndex).DataPropertyName
        maxColWidth = formGraphics.MeasureString(dsTableDataSource.sampleStringForColumn(columnName), _
                                           TimeSheetDataGrid.Font, 500, stringFormat).Width
        While row < rowCount
            stringSize = formGraphics.MeasureString(Convert.ToString(TimeSheetDataGrid.Item(colIndex, row).Value), _
                                                   TimeSheetDataGrid.Font, 500, stringFormat)
            If stringSize.Width > maxColWidth Then
                maxColWidth = stringSize.Width
            End If
            row = row + 1
        End While
        ' The Graphics came from the grid's window handle and is disposed here once all rows are
        ' measured.
        formGraphics.Dispose()
        Return CType(maxColWidth + 10, Integer)
    End Function

#End Region

#Region "Menu interaction"
    Private Sub UndoMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UndoMenuItem.Click
        ' The sort menu and the sheet are refreshed even when nothing was undone, because undo can
        ' change the sort column and the row set.
        If dsTimeSheet.sharedTimeSheet.canUndo() Then
            dsTimeSheet.sharedTimeSheet.undo()
            TimeSheetDataGrid.Refresh()
        End If
        RefreshUndoMenus()
        refreshSortByMenu()
        RefreshTimeSheet()
    End Sub
    Private Sub updateCheckMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateCheckMenuItem.Click
        dsUpdateCheck.checkForUpdates()
    End Sub
    ''' <summary>
    ''' Menu texts take the timesheet's presentation names, e.g. "Undo " plus the name of the last
    ''' edit; with nothing to undo or redo the item is disabled and says so.
    ''' </summary>
    Private Sub RefreshUndoMenus()
        Dim timesheet As dsTimeSheet
        timesheet = dsTimeSheet.sharedTimeSheet()

        If timesheet.canUndo() Then
            UndoMenuItem.Enabled = True
            UndoMenuItem.Text = "Undo " & timesheet.undoPresentationName
        Else
            UndoMenuItem.Enabled = False
            UndoMenuItem.Text = "Can't Undo"
        End If

        If timesheet.canRedo() Then
            RedoMenuItem.Enabled = True
            RedoMenuItem.Text = "Redo " & timesheet.redoPresentationName
        Else
            RedoMenuItem.Enabled = False
            RedoMenuItem.Text = "Can't Redo"
        End If
    End Sub

    ''' <summary>
    ''' Exactly the item whose sort name equals sortBy is checked and highlighted; if sortBy matches
    ''' no item, all are unchecked and the headers are left as they were.
    ''' </summary>
    Public Sub refreshSortByMenu()
        Dim currentSort As String
        currentSort = dsTimeSheet.sharedTimeSheet.sortBy
        Dim menuEnum As System.Collections.IEnumerator = sortMenuItemToColumnNameHash.Keys.GetEnumerator
        Dim mi As MenuItem
        While menuEnum.MoveNext
            mi = CType(menuEnum.Current, MenuItem)
            Dim colName As String
            colName = CType(sortMenuItemToColumnNameHash.Item(mi), String)
            If colName.Equals(currentSort) Then
                mi.Checked = True
                setHighlightedColumn(colName)
            Else
                mi.Checked = False
            End If
        End While

    End Sub

    ''' <summary>
    ''' Timer n sits at separator index plus n in both this form's menu and the stopwatch's context
    ''' menu. Existing items are reused, missing ones added, and items past the last timer removed.
    ''' Example: separator at 5 and three timers give items 6, 7 and 8, and anything from 9 on is
    ''' dropped.
    ''' </summary>
    Public Sub rebuildTimerMenu()
        Dim tab As Char = CType(vbTab, Char)
        Dim timers As dsTimerArray = dsTimerArray.TimerArray
        Dim thisMenu As Menu = Me.preTimersSeparatorMenuItem.Parent
        Dim stopwatch As dsTimerWindow = dsTimerWindow.stopwatchWindow
        Dim otherMenu As ContextMenu = stopwatch.ContextMenu
        Dim thisSepIndex, thatSepIndex As Integer
        thisSepIndex = thisMenu.MenuItems.IndexOf(Me.preTimersSeparatorMenuItem)
        If Not otherMenu Is Nothing Then
            thatSepIndex = otherMenu.MenuItems.IndexOf(stopwatch.preTimersSeparatorMenuItem)
        End If

        Dim count As Integer = timers.length
        Dim timerNumber As Integer
        For timerNumber = 1 To count
            Dim timer As dsTimer = timers.timerFromIndex(timerNumber)
            Dim title As String = timer.title
            If timer.running Then
                title = title & " (running)"
            End If
            If thisMenu.MenuItems.Count > thisSepIndex + timerNumber Then
                ' Items 1 to 9 carry the Ctrl suffix added below, so they never equal title and are
                ' rewritten on every pass. This keeps the suffix from being appended twice.
                If Not thisMenu.MenuItems(thisSepIndex + timerNumber).Text.Equals(title) Then
                    thisMenu.MenuItems(thisSepIndex + timerNumber).Text = title
                End If
                ' A reused item already has the handler; it is removed first so it runs once.
                RemoveHandler thisMenu.MenuItems(thisSepIndex + timerNumber).Click, AddressOf Me.timerMenuItemClicked
                AddHandler thisMenu.MenuItems(thisSepIndex + timerNumber).Click, AddressOf Me.timerMenuItemClicked
            Else
                thisMenu.MenuItems.Add(title)
                AddHandler thisMenu.MenuItems(thisSepIndex + timerNumber).Click, AddressOf Me.timerMenuItemClicked
            End If
            If timerNumber < 10 Then
                ' Keys.D0 plus n gives Ctrl+1 to Ctrl+9 for timers 1 to 9; timers from 10 on have
                ' no shortcut.
                thisMenu.MenuItems(thisSepIndex + timerNumber).Shortcut = _
                    CType(Keys.Control + Keys.D0 + timerNumber, Shortcut)
                ' The shortcut stays active but hidden, and the key is written into the text after
                ' a tab instead.
                thisMenu.MenuItems(thisSepIndex + timerNumber).ShowShortcut = False
                thisMenu.MenuItems(thisSepIndex + timerNumber).Text &= tab & "Ctrl+" & timerNumber.ToString
            End If
            thisMenu.MenuItems(thisSepIndex + timerNumber).Enabled = True

            If otherMenu IsNot Nothing Then
                If otherMenu.MenuItems.Count > thatSepIndex + timerNumber Then
                    If Not otherMenu.MenuItems(thatSepIndex + timerNumber).Text.Equals(title) Then
                        otherMenu.MenuItems(thatSepIndex + timerNumber).Text = title
                    End If
                    RemoveHandler otherMenu.MenuItems(thatSepIndex + timerNumber).Click, AddressOf stopwatch.timerMenuItemClicked
                    AddHandler otherMenu.MenuItems(thatSepIndex + timerNumber).Click, AddressOf stopwatch.timerMenuItemClicked
                Else
                    otherMenu.MenuItems.Add(title)
                    AddHandler otherMenu.MenuItems(thatSepIndex + timerNumber).Click, AddressOf stopwatch.timerMenuItemClicked
                End If
                If timerNumber < 10 Then
                    otherMenu.MenuItems(thatSepIndex + timerNumber).Shortcut = _
                        CType(Keys.Control + Keys.D0 + timerNumber, Shortcut)
                    otherMenu.MenuItems(thatSepIndex + timerNumber).ShowShortcut = False
                    otherMenu.MenuItems(thatSepIndex + timerNumber).Text &= tab & "Ctrl+" & timerNumber.ToString
                End If
                otherMenu.MenuItems(thatSepIndex + timerNumber).Enabled = True
            End If
        Next
        Dim i As Integer
        ' Runs backwards so each RemoveAt leaves the indices still to be visited unchanged; every
        ' item after the timers is treated as a stale timer item.
        For i = thisMenu.MenuItems.Count - 1 To thisSepIndex + count + 1 Step -1
            RemoveHandler thisMenu.MenuItems(i).Click, AddressOf Me.timerMenuItemClicked
            thisMenu.MenuItems.RemoveAt(i)
        Next
        If otherMenu IsNot Nothing Then
            For i = otherMenu.MenuItems.Count - 1 To thatSepIndex + count + 1 Step -1
                RemoveHandler otherMenu.MenuItems(i).Click, AddressOf stopwatch.timerMenuItemClicked
                otherMenu.MenuItems.RemoveAt(i)
            Next
            ' Previous and next timer commands need at least two timers to move between.
            If count >= 2 Then
                stopwatch.previousTimerMenuItem.Enabled = True
                stopwatch.nextTimerMenuItem.Enabled = True
            Else
                stopwatch.previousTimerMenuItem.Enabled = False
                stopwatch.nextTimerMenuItem.Enabled = False
            End If
        End If
    End Sub

    'private because we also rebuild the dsTimerWindow's menu in the same call
    Private Sub timerMenuItemClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mi As MenuItem = CType(sender, MenuItem)
        Dim menu As Menu = Me.preTimersSeparatorMenuItem.Parent
        Dim baseIndex As Integer = menu.MenuItems.IndexOf(Me.preTimersSeparatorMenuItem)
        ' The offset from the separator is the 1-based timer number; selectTCFromList takes it
        ' 0-based, and nothing is selected when that timer is already in front.
        Dim index As Integer = menu.MenuItems.IndexOf(mi) - baseIndex

        If Not dsTimerArray.TimerArray.frontMostTimerController.number = index Then
            dsTimerWindow.stopwatchWindow.timerUI.selectTCFromList(index - 1) 'Zero-based index for list
        End If
        showStopWatch()
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub RedoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoMenuItem.Click
        If dsTimeSheet.sharedTimeSheet.canRedo() Then
            dsTimeSheet.sharedTimeSheet.redo()
            TimeSheetDataGrid.Refresh()
        End If
        RefreshUndoMenus()
        refreshSortByMenu()
        RefreshTimeSheet()
    End Sub

    Private Sub datasource_did_change(ByVal sender As Object, ByVal e As System.EventArgs)
        TimeSheetDataGrid.Refresh()
    End Sub

    ''' <summary>
    ''' The first row added to an empty source needs the grid rebound, not just repainted.
    ''' </summary>
    Private Sub handleFirstRowAddition() Handles _timesheetDataSource.FirstRowAdded
        hardRefreshTimeSheetDataGrid()
    End Sub

    ''' <summary>
    ''' Passing True also resorts when the sorted column was edited; both paths autosave and refresh
    ''' the totals and buttons.
    ''' </summary>
    Private Sub handleCellChange(ByVal forTableValidation As Boolean)
        If forTableValidation Then
            resortIfDirtyRelativeToSort()
        End If
        dsFileUtil.autosave()
        RefreshTimeSheet()
    End Sub

    ''' <summary>
    ''' Grid positions recorded by the cell enter and cell leave handlers.
    ''' </summary>
    Private oldCurrentRow As Integer = -1
    Private oldCurrentColumn As Integer = -1
    Private newCurrentRow As Integer = -1
    Private newCurrentColumn As Integer = -1
    Private oldCurrentCellValue As String = ""
    Private Sub data_grid_cell_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeSheetDataGrid.CellEnter
        newCurrentRow = TimeSheetDataGrid.CurrentCell.RowIndex
        ' Deferred: the resort sets CurrentCell, which the grid refuses inside its own CellEnter.
        ' The sheet is sorted again when it is read, so the order saved here does not matter.
        If dirtyRelativeToSort Then BeginInvoke(New MethodInvoker(AddressOf resortIfDirtyRelativeToSort))
        handleCellChange(False)
        Return
    End Sub

    Private Sub data_grid_validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        handleCellChange(True)
    End Sub

    ''' <summary>
    ''' Set when a cell in the column named by sortBy changes; cleared by
    ''' resortIfDirtyRelativeToSort before it resorts, so each edit resorts at most once.
    ''' </summary>
    Private dirtyRelativeToSort As Boolean = False

    Private Sub data_grid_cell_begin_edit(ByVal sender As System.Object, ByVal e As DataGridViewCellCancelEventArgs) Handles TimeSheetDataGrid.CellBeginEdit
        ' Mono starts a cell edit on Ctrl shortcuts such as Ctrl+Z, which belong to the menu.
        e.Cancel = (Control.ModifierKeys And Keys.Control) = Keys.Control
    End Sub

    Private Sub data_grid_cell_value_changed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TimeSheetDataGrid.CellValueChanged
        Dim rowIndex As Integer = e.RowIndex
        Dim colIndex As Integer = e.ColumnIndex
        If colIndex > -1 And colIndex < TimeSheetDataGrid.ColumnCount Then
            If TimeSheetDataGrid.Columns(colIndex).Name.Equals(dsTimeSheet.sharedTimeSheet.sortBy) Then
                dirtyRelativeToSort = True
            End If
        End If
    End Sub

    Private Sub data_grid_cell_leave(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles TimeSheetDataGrid.CellLeave
        oldCurrentRow = e.RowIndex
        oldCurrentColumn = e.ColumnIndex
    End Sub

    Private Sub data_grid_endEditing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeSheetDataGrid.CellEndEdit
        ' i don't understand why this gets setup but it makes the code work
        If Not TimeSheetDataGrid.Focused Then
            ' Deferred: under Mono the edit ends inside the grid's own move of its current cell,
            ' which a resort in between breaks.
            BeginInvoke(New MethodInvoker(AddressOf resortIfDirtyRelativeToSort))
        End If
    End Sub

    ''' <summary>
    ''' A click on a column header (column set, row -1) sorts by that column; clicking the column
    ''' already sorted turns sorting off. fieldNameFromVBFieldName turns the property name back into
    ''' the sort name setSortBy expects.
    ''' </summary>
    Private Sub selection_did_change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeSheetDataGrid.Click
        Dim pt As Point = TimeSheetDataGrid.PointToClient(Cursor.Position)
        Dim hit As DataGridView.HitTestInfo
        hit = TimeSheetDataGrid.HitTest(pt.X, pt.Y)
        If (Not hit.ColumnIndex = -1 And hit.RowIndex = -1) Then
            Dim fieldName As String
            fieldName = dsRecord.fieldNameFromVBFieldName(TimeSheetDataGrid.Columns(hit.ColumnIndex).DataPropertyName)
            If dsTimeSheet.sharedTimeSheet.sortBy.Equals(fieldName) Then
                fieldName = "off"
            End If
            dsTSUIdotNet.sharedTSUI.setSortBy(fieldName)
        End If
        ' Under Mono a bound grid selects only the row it moves to before Ctrl toggles it, so the
        ' selection from before the press is put back with the clicked row toggled.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control And hit.RowIndex >= 0 Then
            ' Toggles the clicked row in the selection captured at mouse-down; the whole list is
            ' then applied through selectRows.
            If rowsSelectedBeforeClick.Contains(hit.RowIndex) Then
                rowsSelectedBeforeClick.Remove(hit.RowIndex)
            Else
                rowsSelectedBeforeClick.Add(hit.RowIndex)
            End If
            selectRows(arrayListOfIntegersToArrayOfIntegers(rowsSelectedBeforeClick))
        End If
        RefreshTimeSheet()
    End Sub

    Private rowsSelectedBeforeClick As New System.Collections.ArrayList
    Private Sub data_grid_mouse_down(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles TimeSheetDataGrid.MouseDown
        ' Taken at mouse-down, before the grid changes the selection, so the Ctrl-click handling
        ' in selection_did_change can rebuild it.
        rowsSelectedBeforeClick = rowsSelected()
    End Sub

    ''' <summary>
    ''' Keeps the edited record under the cursor across the resort: the record at the current row is
    ''' captured, the sheet resorted, and its new index found. The same column is made current
    ''' there, or the row is just selected when the column is out of range.
    ''' </summary>
    Private Sub resortIfDirtyRelativeToSort()
        If dirtyRelativeToSort Then
            dirtyRelativeToSort = False
            Dim row As Integer = TimeSheetDataGrid.CurrentCell.RowIndex
            Dim col As Integer = TimeSheetDataGrid.CurrentCell.ColumnIndex
            Dim currentRecord As dsRecord = Nothing
            If row >= 0 And row < TimeSheetDataGrid.RowCount Then
                currentRecord = dsTimeSheet.sharedTimeSheet.Item(row)
            End If
            dsTimeSheet.sharedTimeSheet.resortBecauseSortByColumnEdited()
            If currentRecord IsNot Nothing Then
                row = dsTimeSheet.sharedTimeSheet.IndexOf(currentRecord)
                If col < 0 Or col >= TimeSheetDataGrid.ColumnCount Then
                    selectRow(row, False)
                Else
                    TimeSheetDataGrid.CurrentCell = TimeSheetDataGrid(col, row)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies boxed integers into a typed array; an empty list gives an empty array.
    ''' </summary>
    Private Function arrayListOfIntegersToArrayOfIntegers(ByVal ints As System.Collections.ArrayList) As Integer()
        Dim index As Integer = 0
        Dim array(ints.Count - 1) As Integer
        For index = 0 To ints.Count - 1
            array(index) = CType(ints.Item(index), Integer)
        Next
        Return array
    End Function

    Private Sub deleteSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles deleteRecordMenuItem.Click, deleteEntryButton.Click
        Dim selection As System.Collections.ArrayList 'of int
        selection = rowsSelected()
        Dim tsui As IdsTimeSheetUI = dsTSUIdotNet.sharedTSUI
        Dim sheet As dsTimeSheet = dsTimeSheet.sharedTimeSheet

        ' RefreshTimeSheet disables both delete triggers when no row is selected, so selection
        ' is expected to hold at least one index.
        If Not IsNothing(selection) Then
            ' Picks the row to select after deleting. For selected rows 3, 4 and 5, index = 5 - 3
            ' + 1 = 3, the row that followed the block. On a 6-row sheet 3 >= 6 - 3, so it becomes
            ' 2, the new last row; on a 10-row sheet it stays 3.
            Dim index As Integer = CType(selection.Item(selection.Count - 1), Integer) - selection.Count + 1
            If index >= sheet.size() - selection.Count Then
                index = sheet.size() - selection.Count - 1
            End If
            Dim firstSelect As New dsSelectionChangeCommand(tsui, index)

            If Not IsNothing(selection) Then
                Dim i As Integer
                For i = 0 To selection.Count - 1
                    ' Rows are deselected before deletion so no selection points at rows that are
                    ' about to vanish.
                    tsui.deselectRow(CType(selection.Item(i), Integer))
                Next

                sheet.deleteRows(arrayListOfIntegersToArrayOfIntegers(selection))

                Dim edit As CompoundEdit
                ' deleteRows leaves a CompoundEdit on top of the undo manager; the selection
                ' command is tied to it with ALWAYS_SECOND timing so undo and redo also restore
                ' the selection.
                edit = CType(sheet.undoManager.editToBeUndone(), CompoundEdit)
                firstSelect.invoke()
                edit.tiedAction = firstSelect
                edit.tiedActionTiming = AbstractUndoableEditWithTiedAction.ALWAYS_SECOND
                tsui.refresh()
                dsFileUtil.autosave()
            End If
        End If

        RefreshTimeSheet()
    End Sub
#End Region

#Region "Window interactions"
    ''' <summary>
    ''' When the close is cancelled the form stays alive and hidden, and the timesheetWindow
    ''' property keeps returning it.
    ''' </summary>
    Private Sub Window_Closed(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing while the timer window is visible only hides this form and brings the timer
        ' forward. Otherwise the whole application exits.
        ' Application.Exit closes every window as it is (Mono raises Closing for it too).
        If e.CloseReason = CloseReason.ApplicationExitCall Then Return
        If dsTimerWindow.stopwatchWindow.Visible Then
            Me.Hide()
            e.Cancel = True
            showStopWatch()
        Else
            Application.Exit()
        End If
    End Sub


    ''' <summary>
    ''' Restores a minimized stopwatch window before activating it, so it actually comes to the
    ''' front.
    ''' </summary>
    Private Sub showStopWatch()
        Dim stopwatch As dsTimerWindow = dsTimerWindow.stopwatchWindow
        stopwatch.Show()
        If stopwatch.WindowState = FormWindowState.Minimized Then
            stopwatch.WindowState = FormWindowState.Normal
        End If
        stopwatch.Activate()
    End Sub

    Private Sub ShowStopWatchWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowStopWatchWindow.Click
        showStopWatch()
    End Sub

    Private Sub ManageBillCodes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManageBillCodesMenuItem.Click
        BillCodeManager.showBillCodeManager()
    End Sub

    Private Sub StopWatchPlusHelpMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Try
            dsFileUtil.openURL("http://www.vendor.example/support/sp_questions.html")
        Catch exc As System.Exception
            'nothing, really 
        End Try
    End Sub

    ''' <summary>
    ''' Goes through the shared property, which is this instance once construction has run.
    ''' </summary>
    Private Sub HideThisWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Timesheet.timesheetWindow.Hide()
    End Sub
#End Region

#Region "Selection handling"
    Public Sub displayEntryCount(ByVal ecStr As String)
        entryCountDisplay.Text = ecStr
    End Sub

    Public Sub displayTotalTime(ByVal timeStr As String)
        durationDisplay.Text = timeStr
    End Sub

    ''' <summary>
    ''' Standard Win32 values: the non-client left-button-down message and the hit-test code for the
    ''' caption.
    ''' </summary>
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HTCAPTION As Integer = 2

    Private Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Declare Function ReleaseCapture Lib "user32.dll" () As Boolean

    ''' <summary>
    ''' Releasing mouse capture and posting a caption press makes Windows treat a drag on the form
    ''' or its background panels as a drag of the title bar, so the borderless areas move the
    ''' window.
    ''' </summary>
    Private Sub Form_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, _
        tableBackgroundBottom.MouseDown, _
        tableBackgroundTop.MouseDown, _
        tableBackgroundRight.MouseDown, _
        tableBackgroundLeft.MouseDown
        ReleaseCapture()
        SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

    Public Sub TimeSheetDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles _timesheetDataSource.ListChanged
        RefreshTimeSheet()
    End Sub

    ''' <summary>
    ''' While an add or delete is under way the grid's row count lags the source; refreshing then
    ''' could index missing rows, so it waits for the counts to match.
    ''' </summary>
    Public Sub RefreshTimeSheet()
        If TimeSheetDataGrid.RowCount <> _timesheetDataSource.Count Then
            'Catch the intermediate datasource state between add and delete -- skip
        Else
            dsTimeSheetUICF.TimeSheetUI.setDurationDisplay(totalTimeSelected.ToString())
            dsTimeSheetUICF.TimeSheetUI.setEntryDisplay(entryCountToDisplay())
            Dim rowList As System.Collections.ArrayList
            rowList = rowsSelected()
            Dim rowCount As Integer = rowList.Count
            If rowCount > 1 Then
                deleteEntryButton.Text = "Delete Entries"
                deleteRecordMenuItem.Text = "Delete Entries"
                If TimeSheetDataGrid.CurrentCell.RowIndex <> -1 Then
                End If
            Else
                deleteEntryButton.Text = "Delete Entry"
                deleteRecordMenuItem.Text = "Delete Entry"
                ' With exactly one row selected, the current cell is moved onto that row so the
                ' two agree.
                If rowCount = 1 Then
                    Dim row As Integer = CType(rowList.Item(0), Integer)
                    If Not TimeSheetDataGrid.CurrentCell.RowIndex = row Then
                        selectRow(row, False)
                    End If
                End If
            End If

            ' Delete and Print Selection need at least one selected row; deleteSelection relies on
            ' this.
            If rowCount = 0 Then
                PrintSelection.Enabled = False
                deleteEntryButton.Enabled = False
                deleteRecordMenuItem.Enabled = False
            Else
                PrintSelection.Enabled = True
                deleteEntryButton.Enabled = True
                deleteRecordMenuItem.Enabled = True
            End If
            TimeSheetDataGrid.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Setting DataSource to Nothing and back forces the grid to rebuild its rows from the source;
    ''' the hand-made columns stay because AutoGenerateColumns is off.
    ''' </summary>
    Public Sub hardRefreshTimeSheetDataGrid()
        TimeSheetDataGrid.DataSource = Nothing
        TimeSheetDataGrid.DataSource = dsTableDataSource.sharedDataSource
        TimeSheetDataGrid.Refresh()
    End Sub

    Private Sub timeSheetDataView_DataError(ByVal sender As System.Object, ByVal e As DataGridViewDataErrorEventArgs) Handles TimeSheetDataGrid.DataError
        ' Do not throw exception because of constraint exception
        ' instead use as a sign to indicate the error and disallow the change.

        MessageBox.Show("Error happened " & e.Context.ToString())
        If e.Context = DataGridViewDataErrorContexts.Commit Then MessageBox.Show("Commit error")
        If e.Context = DataGridViewDataErrorContexts.CurrentCellChange Then MessageBox.Show("Cell change")
        If e.Context = DataGridViewDataErrorContexts.Parsing Then MessageBox.Show("parsing error")
        If e.Context = DataGridViewDataErrorContexts.LeaveControl Then MessageBox.Show("leave control error")

        Console.WriteLine(e.Exception.StackTrace)

        ' Only a ConstraintException is marked on the row and cell and kept from being thrown;
        ' other errors keep the grid's default ThrowException setting.
        If TypeOf e.Exception Is ConstraintException Then
            Dim view As DataGridView = CType(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"
            e.ThrowException = False
        End If

    End Sub

    ''' <summary>
    ''' With zero or one row selected the total covers every row of the sheet; with two or more only
    ''' the selected rows are summed, starting from a zero dsTime.
    ''' </summary>
    Public Function totalTimeSelected() As dsTime
        Dim rowNumbers As System.Collections.ArrayList
        rowNumbers = rowsSelected()
        If rowNumbers.Count = 0 Or rowsSelected.Count = 1 Then
            rowNumbers.Clear()
            Dim rowIndex As Integer
            For rowIndex = 0 To _
                        dsTimeSheet.sharedTimeSheet.size() - 1
                rowNumbers.Add(rowIndex)
            Next
        End If

        Dim total As New dsTime(0)
        Dim index As Integer
        For index = 0 To rowNumbers.Count - 1
            total = dsTime.add(CType(dsTimeSheet.sharedTimeSheet.getCell(CType(rowNumbers(index), Integer), _
                                      "duration"), dsTime), total)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Follows the same rule as totalTimeSelected: with 10 rows and 3 selected it returns "3", with
    ''' 1 or none selected it returns "10".
    ''' </summary>
    Public Function entryCountToDisplay() As String
        Dim rowNumbers As System.Collections.ArrayList
        Dim retVal As String
        rowNumbers = rowsSelected()
        If rowNumbers.Count = 0 Or rowNumbers.Count = 1 Then
            retVal = dsTimeSheet.sharedTimeSheet.size.ToString
        Else
            retVal = rowNumbers.Count.ToString
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Returns selected row indices in ascending order, walking every row of the bound source; an
    ''' index the grid does not have yet raises ArgumentOutOfRangeException, which is logged and
    ''' skipped.
    ''' </summary>
    Public Function rowsSelected() As System.Collections.ArrayList
        Dim selection As New System.Collections.ArrayList
        Dim row As Integer
        For row = 0 To CType((TimeSheetDataGrid.DataSource), dsTableDataSource).Count - 1
            Try
                If TimeSheetDataGrid.SelectedRows.Contains(TimeSheetDataGrid.Rows(row)) Then
                    selection.Add(row)
                End If
            Catch e As ArgumentOutOfRangeException
                Console.WriteLine("rowsSelected: caught ArgumentOutOfRangeException")
            End Try
        Next
        Return selection
    End Function

    'The semantics of the method are "the currently active cell"
    Public Function currentRow() As Integer
        Return TimeSheetDataGrid.CurrentCell.RowIndex
    End Function

#End Region

#Region "Entry Addition"
    Private Sub addEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRecord.Click, addEntryButton.Click
        addEntry()
    End Sub

    ''' <summary>
    ''' The insert may place the record anywhere when the sheet is sorted, so its index is looked up
    ''' afterwards. The selection command is tied to the insert's undo edit so undo and redo also
    ''' move the selection.
    ''' </summary>
    Public Sub addEntry(ByVal rec As dsRecord)
        ' The selection from before the insert is kept for undo; the new one is the row the
        ' record took.
        Dim oldSelection() As Integer = dsTimeSheetUICF.TimeSheetUI().selectedRows
        dsTimeSheet.sharedTimeSheet.insert(rec)
        Dim index As Integer = dsTimeSheet.sharedTimeSheet.indexOf(rec)
        Dim selectionCommand As New dsSelectionChangeCommand( _
                                            dsTimeSheetUICF.TimeSheetUI(), New Integer() {index}, oldSelection)

        Dim edit As insertCommand = CType(dsTimeSheet.sharedTimeSheet.undoManager.editToBeUndone, insertCommand)
        edit.tiedAction = selectionCommand
        edit.tiedActionTiming = AbstractUndoableEditWithTiedAction.ALWAYS_SECOND
        selectionCommand.invoke()
        dsTimeSheetUICF.TimeSheetUI.scrollToRow(index)
        If TimeSheetDataGrid.RowCount = 1 Then
            ' A first row needs the grid rebound before it shows.
            handleFirstRowAddition()
        End If
        dsFileUtil.autosave()
        RefreshTimeSheet()
    End Sub


    ''' <summary>
    ''' The box texts are copied into the default record, and a clone of it is added so later edits
    ''' to the default record don't touch the new entry. Only the duration is reset afterwards, so
    ''' employee, codes, date and description carry over to the next entry.
    ''' </summary>
    Public Sub addEntry()

        pushValuesToRecord()
        Dim rec As dsRecord = dsRecord.defaultRecord.clone
        addEntry(rec)
        dsRecord.defaultRecordStringAdapter.duration = "0:00:00"
        durationBox.Text = dsRecord.defaultRecordStringAdapter.duration.ToString()

    End Sub

    ''' <summary>
    ''' Keys use the sort names ("fee code", "job number", "date") rather than the property names
    ''' the bindings use.
    ''' </summary>
    Private Sub pushValuesToRecord()
        Dim rec As dsRecord = dsRecord.defaultRecord
        rec.putItem("employee", _
            empBox.Text)
        rec.putItem("description", _
                descBox.Text)
        rec.putItem("fee code", _
                feeBox.Text)
        rec.putItem("duration", _
                durationBox.Text)
        rec.putItem("job number", _
                jobBox.Text)
        rec.putItem("date", _
                dateBox.Text)
    End Sub

#End Region

#Region "File / Printing Related"
    ''' <summary>
    ''' print(False) prints the whole sheet; the selection variant below passes True and is enabled
    ''' only when a row is selected.
    ''' </summary>
    Private Sub MenuPrintTimeSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles printTimeSheet.Click
        dsTimeSheetUICF.TimeSheetUI.print(False)
    End Sub

    Private Sub MenuPrintTimeSheetSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintSelection.Click
        dsTimeSheetUICF.TimeSheetUI.print(True)
    End Sub
#End Region

#Region "UndoListener"
    Public Sub undoStatusChanged() Implements IdsUndoListener.undoStatusChanged
        RefreshUndoMenus()
    End Sub
#End Region


#Region "Other Menu and button options"
    Private Sub AboutStopWatchMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutStopWatchMenuItem.Click
        Dim aboutWindow As New dsAboutWindow
        aboutWindow.ShowDialog(Me)
    End Sub

    Private Sub PreferencesMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesMenuItem.Click
        Dim preferencesView As New dsPreferencesView
        preferencesView.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The sender itself is the key into sortMenuItemToColumnNameHash, so only items added to it in
    ''' the constructor can be handled here.
    ''' </summary>
    Private Sub sortByMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sortByDateMenuItem.Click, _
        sortingOffMenuItem.Click, _
        sortByEmployeeMenuItem.Click, _
        sortByDurationMenuItem.Click, _
        sortByFeeCodeMenuItem.Click, _
        sortByJobNumberMenuItem.Click, _
        sortByDescriptionMenuItem.Click
        Dim columnName As String
        columnName = CType(sortMenuItemToColumnNameHash.Item(sender), String)
        dsTSUIdotNet.sharedTSUI.setSortBy(columnName)
        RefreshTimeSheet()
    End Sub

#End Region

    ''' <summary>
    ''' Equal records in a row get successive positions. For [A, A, A] with A at rows 2, 5 and 7:
    ''' the first gets 2; the second sees last index 7 is not 2 and searches from 3, giving 5; the
    ''' third searches from 6, giving 7. With one A at row 2, later copies fall back to 2.
    ''' </summary>
    Public Function indicesForRecords(ByVal recs As dsRecord()) As Integer()
        Dim indices(recs.Length - 1) As Integer
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet()
        Dim i As Integer
        For i = 0 To recs.Length - 1
            If i = 0 Then
                indices(i) = ts.IndexOf(recs(i))
            Else
                If recs(i).Equals(recs(i - 1)) Then
                    If ts.LastIndexOf(recs(i)) <> indices(i - 1) Then
                        indices(i) = ts.IndexOf(recs(i), indices(i - 1) + 1)
                    Else
                        indices(i) = ts.IndexOf(recs(i))
                    End If
                Else
                    indices(i) = ts.IndexOf(recs(i))
                End If
            End If
        Next
        Return indices
    End Function

    Public Sub deselectRow(ByVal row As Integer)
        TimeSheetDataGrid.Rows(row).Selected = False
    End Sub

    ''' <summary>
    ''' Rows are checked against the data source count, not the grid's row count, which can lag it
    ''' during adds and deletes.
    ''' </summary>
    Public Function rowColumnInRange(ByVal row As Integer, ByVal col As Integer) As Boolean
        If row < 0 Or col < 0 Then
            Return False
        ElseIf row >= _timesheetDataSource.Count Or col >= TimeSheetDataGrid.ColumnCount Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Without multipleSelection every other row is deselected first; the row must exist in the
    ''' grid.
    ''' </summary>
    Public Sub selectRow(ByVal row As Integer, ByVal multipleSelection As Boolean)
        If Not multipleSelection Then
            deselectAll()
        End If
        TimeSheetDataGrid.Rows(row).Selected = True
    End Sub

    Public Sub selectRows(ByVal rows As Integer())
        deselectAll()
        If Not IsNothing(rows) Then
            Dim row As Integer
            For row = 0 To rows.Length - 1
                TimeSheetDataGrid.Rows(rows(row)).Selected = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears only the rows rowsSelected reports, which means a pass over every row of the source.
    ''' </summary>
    Public Sub deselectAll()
        Dim rows As System.Collections.ArrayList
        rows = rowsSelected() ' expensive operation
        Dim index As Integer
        For index = 0 To rows.Count - 1
            TimeSheetDataGrid.Rows(CType(rows.Item(index), Integer)).Selected = False
        Next
    End Sub

    Public Sub setCurrentRow(ByVal row As Integer)
        ' Index 1 is the duration column in initDataGrid's order; the row must be within the grid.
        Dim col As Integer = 1 ' don't care
        TimeSheetDataGrid.CurrentCell = TimeSheetDataGrid(col, row)
    End Sub

    Private Sub FileMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenu.Click

    End Sub
End Class
End Namespace
