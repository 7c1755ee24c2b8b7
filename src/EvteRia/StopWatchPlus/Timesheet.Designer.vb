Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class Timesheet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TimeSheetDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.MenuItem
    Friend WithEvents UndoMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents RedoMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents TimeSheetMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AddRecord As System.Windows.Forms.MenuItem
    Friend WithEvents StopWatchMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ShowStopWatchWindow As System.Windows.Forms.MenuItem
    Friend WithEvents currentTimerInfo As System.Windows.Forms.MenuItem
    Friend WithEvents tableBackgroundBottom As System.Windows.Forms.PictureBox
    Friend WithEvents tableBackgroundTop As System.Windows.Forms.PictureBox
    Friend WithEvents tableBackgroundRight As System.Windows.Forms.PictureBox
    Friend WithEvents tableBackgroundLeft As System.Windows.Forms.PictureBox
    Friend WithEvents lineSeparator As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents durationDisplay As System.Windows.Forms.Label
    Friend WithEvents entryCountDisplay As System.Windows.Forms.Label
    Friend WithEvents addEntryButton As System.Windows.Forms.Button
    Friend WithEvents deleteEntryButton As System.Windows.Forms.Button
    Friend WithEvents NewTimerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents CutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents PasteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SelectAllMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents preTimersSeparatorMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents ManageBillCodesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents printTimeSheet As System.Windows.Forms.MenuItem
    Friend WithEvents PrintSelection As System.Windows.Forms.MenuItem
    Friend WithEvents AboutStopWatchMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PreferencesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByDateMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortingOffMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByDurationMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByEmployeeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByFeeCodeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByJobNumberMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents sortByDescriptionMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents transferRegistrationAndPurchaseMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents deleteRecordMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents updateCheckMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents empBox As System.Windows.Forms.ComboBox
    Friend WithEvents feeBox As System.Windows.Forms.ComboBox
    Friend WithEvents jobBox As System.Windows.Forms.ComboBox
    Friend WithEvents descBox As System.Windows.Forms.TextBox
    Friend WithEvents durationBox As System.Windows.Forms.TextBox
    Friend WithEvents dateBox As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Timesheet))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.NewTimerMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.printTimeSheet = New System.Windows.Forms.MenuItem
        Me.PrintSelection = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.ExitMenuItem = New System.Windows.Forms.MenuItem
        Me.EditMenu = New System.Windows.Forms.MenuItem
        Me.UndoMenuItem = New System.Windows.Forms.MenuItem
        Me.RedoMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.CutMenuItem = New System.Windows.Forms.MenuItem
        Me.CopyMenuItem = New System.Windows.Forms.MenuItem
        Me.PasteMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.SelectAllMenuItem = New System.Windows.Forms.MenuItem
        Me.TimeSheetMenuItem = New System.Windows.Forms.MenuItem
        Me.AddRecord = New System.Windows.Forms.MenuItem
        Me.deleteRecordMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.sortingOffMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByDateMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByDurationMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByEmployeeMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByFeeCodeMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByJobNumberMenuItem = New System.Windows.Forms.MenuItem
        Me.sortByDescriptionMenuItem = New System.Windows.Forms.MenuItem
        Me.StopWatchMenu = New System.Windows.Forms.MenuItem
        Me.ShowStopWatchWindow = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.currentTimerInfo = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.MenuItem34 = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.preTimersSeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.AboutStopWatchMenuItem = New System.Windows.Forms.MenuItem
        Me.PreferencesMenuItem = New System.Windows.Forms.MenuItem
        Me.ManageBillCodesMenuItem = New System.Windows.Forms.MenuItem
        Me.transferRegistrationAndPurchaseMenuItem = New System.Windows.Forms.MenuItem
        Me.updateCheckMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.tableBackgroundBottom = New System.Windows.Forms.PictureBox
        Me.tableBackgroundTop = New System.Windows.Forms.PictureBox
        Me.tableBackgroundRight = New System.Windows.Forms.PictureBox
        Me.tableBackgroundLeft = New System.Windows.Forms.PictureBox
        Me.lineSeparator = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.addEntryButton = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.durationDisplay = New System.Windows.Forms.Label
        Me.entryCountDisplay = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.deleteEntryButton = New System.Windows.Forms.Button
        Me.empBox = New System.Windows.Forms.ComboBox
        Me.feeBox = New System.Windows.Forms.ComboBox
        Me.jobBox = New System.Windows.Forms.ComboBox
        Me.descBox = New System.Windows.Forms.TextBox
        Me.durationBox = New System.Windows.Forms.TextBox
        Me.dateBox = New System.Windows.Forms.TextBox
        Me.TimeSheetDataGrid = New System.Windows.Forms.DataGridView
        CType(Me.tableBackgroundBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tableBackgroundTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tableBackgroundRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tableBackgroundLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lineSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeSheetDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.EditMenu, Me.TimeSheetMenuItem, Me.StopWatchMenu, Me.MenuItem41, Me.MenuItem46})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.NewTimerMenuItem, Me.MenuItem11, Me.printTimeSheet, Me.PrintSelection, Me.MenuItem14, Me.ExitMenuItem})
        Me.FileMenu.Text = "File"
        '
        'NewTimerMenuItem
        '
        Me.NewTimerMenuItem.Enabled = False
        Me.NewTimerMenuItem.Index = 0
        Me.NewTimerMenuItem.Text = "New Timer"
        '
        'MenuItem11
        '
        Me.MenuItem11.Enabled = False
        Me.MenuItem11.Index = 1
        Me.MenuItem11.Text = "-"
        '
        'printTimeSheet
        '
        Me.printTimeSheet.Index = 2
        Me.printTimeSheet.Text = "Print Time Sheet..."
        '
        'PrintSelection
        '
        Me.PrintSelection.Index = 3
        Me.PrintSelection.MdiList = True
        Me.PrintSelection.Text = "Print Selection..."
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 4
        Me.MenuItem14.Text = "-"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Index = 5
        Me.ExitMenuItem.Text = "Exit"
        '
        'EditMenu
        '
        Me.EditMenu.Index = 1
        Me.EditMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.UndoMenuItem, Me.RedoMenuItem, Me.MenuItem16, Me.CutMenuItem, Me.CopyMenuItem, Me.PasteMenuItem, Me.MenuItem19, Me.SelectAllMenuItem})
        Me.EditMenu.Text = "Edit"
        '
        'UndoMenuItem
        '
        Me.UndoMenuItem.Index = 0
        Me.UndoMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.UndoMenuItem.Text = "Undo"
        '
        'RedoMenuItem
        '
        Me.RedoMenuItem.Index = 1
        Me.RedoMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftZ
        Me.RedoMenuItem.Text = "Redo"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 2
        Me.MenuItem16.Text = "-"
        '
        'CutMenuItem
        '
        Me.CutMenuItem.Enabled = False
        Me.CutMenuItem.Index = 3
        Me.CutMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.CutMenuItem.Text = "Cut"
        '
        'CopyMenuItem
        '
        Me.CopyMenuItem.Enabled = False
        Me.CopyMenuItem.Index = 4
        Me.CopyMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.CopyMenuItem.Text = "Copy"
        '
        'PasteMenuItem
        '
        Me.PasteMenuItem.Enabled = False
        Me.PasteMenuItem.Index = 5
        Me.PasteMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.PasteMenuItem.Text = "Paste"
        '
        'MenuItem19
        '
        Me.MenuItem19.Enabled = False
        Me.MenuItem19.Index = 6
        Me.MenuItem19.Text = "-"
        '
        'SelectAllMenuItem
        '
        Me.SelectAllMenuItem.Enabled = False
        Me.SelectAllMenuItem.Index = 7
        Me.SelectAllMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.SelectAllMenuItem.Text = "Select All"
        '
        'TimeSheetMenuItem
        '
        Me.TimeSheetMenuItem.Index = 2
        Me.TimeSheetMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddRecord, Me.deleteRecordMenuItem, Me.MenuItem20, Me.MenuItem21})
        Me.TimeSheetMenuItem.Text = "Time Sheet"
        '
        'AddRecord
        '
        Me.AddRecord.Index = 0
        Me.AddRecord.Shortcut = System.Windows.Forms.Shortcut.None
        Me.AddRecord.Text = "Add record"
        '
        'deleteRecordMenuItem
        '
        Me.deleteRecordMenuItem.Index = 1
        Me.deleteRecordMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlDel
        Me.deleteRecordMenuItem.Text = "Delete Entry"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 2
        Me.MenuItem20.Text = "-"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 3
        Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.sortingOffMenuItem, Me.sortByDateMenuItem, Me.sortByDurationMenuItem, Me.sortByEmployeeMenuItem, Me.sortByFeeCodeMenuItem, Me.sortByJobNumberMenuItem, Me.sortByDescriptionMenuItem})
        Me.MenuItem21.Text = "Sort"
        '
        'sortingOffMenuItem
        '
        Me.sortingOffMenuItem.Checked = True
        Me.sortingOffMenuItem.Index = 0
        Me.sortingOffMenuItem.Text = "off"
        '
        'sortByDateMenuItem
        '
        Me.sortByDateMenuItem.Index = 1
        Me.sortByDateMenuItem.Text = "by Date"
        '
        'sortByDurationMenuItem
        '
        Me.sortByDurationMenuItem.Index = 2
        Me.sortByDurationMenuItem.Text = "by Duration"
        '
        'sortByEmployeeMenuItem
        '
        Me.sortByEmployeeMenuItem.Index = 3
        Me.sortByEmployeeMenuItem.Text = "by Employee"
        '
        'sortByFeeCodeMenuItem
        '
        Me.sortByFeeCodeMenuItem.Index = 4
        Me.sortByFeeCodeMenuItem.Text = "by Fee Code"
        '
        'sortByJobNumberMenuItem
        '
        Me.sortByJobNumberMenuItem.Index = 5
        Me.sortByJobNumberMenuItem.Text = "by Job Number"
        '
        'sortByDescriptionMenuItem
        '
        Me.sortByDescriptionMenuItem.Index = 6
        Me.sortByDescriptionMenuItem.Text = "by Description"
        '
        'StopWatchMenu
        '
        Me.StopWatchMenu.Index = 3
        Me.StopWatchMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ShowStopWatchWindow, Me.MenuItem29, Me.currentTimerInfo, Me.MenuItem30, Me.MenuItem31, Me.MenuItem32, Me.MenuItem33, Me.MenuItem34, Me.MenuItem35, Me.MenuItem36, Me.preTimersSeparatorMenuItem, Me.MenuItem38, Me.MenuItem39, Me.MenuItem40})
        Me.StopWatchMenu.Text = "Timer"
        '
        'ShowStopWatchWindow
        '
        Me.ShowStopWatchWindow.Index = 0
        Me.ShowStopWatchWindow.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.ShowStopWatchWindow.Text = "Show Timer Window"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 1
        Me.MenuItem29.Text = "-"
        Me.MenuItem29.Visible = False
        '
        'currentTimerInfo
        '
        Me.currentTimerInfo.Enabled = False
        Me.currentTimerInfo.Index = 2
        Me.currentTimerInfo.Text = "CurrentStopWatchInfo"
        Me.currentTimerInfo.Visible = False
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 3
        Me.MenuItem30.Text = "-"
        Me.MenuItem30.Visible = False
        '
        'MenuItem31
        '
        Me.MenuItem31.Enabled = False
        Me.MenuItem31.Index = 4
        Me.MenuItem31.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.MenuItem31.Text = "Start Timer"
        Me.MenuItem31.Visible = False
        '
        'MenuItem32
        '
        Me.MenuItem32.Enabled = False
        Me.MenuItem32.Index = 5
        Me.MenuItem32.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftA
        Me.MenuItem32.Text = "Add to Time Sheet"
        Me.MenuItem32.Visible = False
        '
        'MenuItem33
        '
        Me.MenuItem33.Enabled = False
        Me.MenuItem33.Index = 6
        Me.MenuItem33.Text = "Clear Timer"
        Me.MenuItem33.Visible = False
        '
        'MenuItem34
        '
        Me.MenuItem34.Enabled = False
        Me.MenuItem34.Index = 7
        Me.MenuItem34.Text = "-"
        Me.MenuItem34.Visible = False
        '
        'MenuItem35
        '
        Me.MenuItem35.Enabled = False
        Me.MenuItem35.Index = 8
        Me.MenuItem35.Text = "Previous Timer"
        Me.MenuItem35.Visible = False
        '
        'MenuItem36
        '
        Me.MenuItem36.Enabled = False
        Me.MenuItem36.Index = 9
        Me.MenuItem36.Text = "Next Timer"
        Me.MenuItem36.Visible = False
        '
        'preTimersSeparatorMenuItem
        '
        Me.preTimersSeparatorMenuItem.Enabled = False
        Me.preTimersSeparatorMenuItem.Index = 10
        Me.preTimersSeparatorMenuItem.Text = "-"
        '
        'MenuItem38
        '
        Me.MenuItem38.Enabled = False
        Me.MenuItem38.Index = 11
        Me.MenuItem38.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.MenuItem38.Text = "Timer 1"
        '
        'MenuItem39
        '
        Me.MenuItem39.Enabled = False
        Me.MenuItem39.Index = 12
        Me.MenuItem39.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.MenuItem39.Text = "Timer 2"
        '
        'MenuItem40
        '
        Me.MenuItem40.Enabled = False
        Me.MenuItem40.Index = 13
        Me.MenuItem40.Text = "..."
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 4
        Me.MenuItem41.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AboutStopWatchMenuItem, Me.PreferencesMenuItem, Me.ManageBillCodesMenuItem, Me.transferRegistrationAndPurchaseMenuItem, Me.updateCheckMenuItem})
        Me.MenuItem41.Text = "StopWatch Plus"
        '
        'AboutStopWatchMenuItem
        '
        Me.AboutStopWatchMenuItem.Index = 0
        Me.AboutStopWatchMenuItem.Text = "About StopWatch"
        '
        'PreferencesMenuItem
        '
        Me.PreferencesMenuItem.Index = 1
        Me.PreferencesMenuItem.Text = "Preferences..."
        '
        'ManageBillCodesMenuItem
        '
        Me.ManageBillCodesMenuItem.Index = 2
        Me.ManageBillCodesMenuItem.Text = "Manage Bill Codes..."
        '
        'transferRegistrationAndPurchaseMenuItem
        '
        Me.transferRegistrationAndPurchaseMenuItem.Index = 3
        Me.transferRegistrationAndPurchaseMenuItem.Text = "Transfer Registration..."
        '
        'updateCheckMenuItem
        '
        Me.updateCheckMenuItem.Index = 4
        Me.updateCheckMenuItem.Text = "Check for Updates..."
        '
        'MenuItem46
        '
        Me.MenuItem46.Index = 5
        Me.MenuItem46.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem47})
        Me.MenuItem46.Text = "Help"
        '
        'MenuItem47
        '
        Me.MenuItem47.Index = 0
        Me.MenuItem47.Text = "StopWatch Plus Help"
        '
        'tableBackgroundBottom
        '
        Me.tableBackgroundBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tableBackgroundBottom.BackgroundImage = CType(resources.GetObject("tableBackgroundBottom.BackgroundImage"), System.Drawing.Image)
        Me.tableBackgroundBottom.Location = New System.Drawing.Point(0, 413)
        Me.tableBackgroundBottom.Name = "tableBackgroundBottom"
        Me.tableBackgroundBottom.Size = New System.Drawing.Size(717, 100)
        Me.tableBackgroundBottom.TabIndex = 4
        Me.tableBackgroundBottom.TabStop = False
        '
        'tableBackgroundTop
        '
        Me.tableBackgroundTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tableBackgroundTop.BackgroundImage = CType(resources.GetObject("tableBackgroundTop.BackgroundImage"), System.Drawing.Image)
        Me.tableBackgroundTop.Location = New System.Drawing.Point(10, 0)
        Me.tableBackgroundTop.Name = "tableBackgroundTop"
        Me.tableBackgroundTop.Size = New System.Drawing.Size(697, 10)
        Me.tableBackgroundTop.TabIndex = 5
        Me.tableBackgroundTop.TabStop = False
        '
        'tableBackgroundRight
        '
        Me.tableBackgroundRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tableBackgroundRight.BackgroundImage = CType(resources.GetObject("tableBackgroundRight.BackgroundImage"), System.Drawing.Image)
        Me.tableBackgroundRight.Location = New System.Drawing.Point(697, 0)
        Me.tableBackgroundRight.Name = "tableBackgroundRight"
        Me.tableBackgroundRight.Size = New System.Drawing.Size(10, 413)
        Me.tableBackgroundRight.TabIndex = 6
        Me.tableBackgroundRight.TabStop = False
        '
        'tableBackgroundLeft
        '
        Me.tableBackgroundLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tableBackgroundLeft.BackgroundImage = CType(resources.GetObject("tableBackgroundLeft.BackgroundImage"), System.Drawing.Image)
        Me.tableBackgroundLeft.Location = New System.Drawing.Point(0, 0)
        Me.tableBackgroundLeft.Name = "tableBackgroundLeft"
        Me.tableBackgroundLeft.Size = New System.Drawing.Size(10, 413)
        Me.tableBackgroundLeft.TabIndex = 7
        Me.tableBackgroundLeft.TabStop = False
        '
        'lineSeparator
        '
        Me.lineSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lineSeparator.BackColor = System.Drawing.Color.Black
        Me.lineSeparator.Location = New System.Drawing.Point(0, 445)
        Me.lineSeparator.Name = "lineSeparator"
        Me.lineSeparator.Size = New System.Drawing.Size(717, 1)
        Me.lineSeparator.TabIndex = 11
        Me.lineSeparator.TabStop = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 455)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Date:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(89, 383)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(296, 3)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Date"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(86, 455)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Duration:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(154, 455)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Employee:"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(222, 455)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Fee Code:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(288, 455)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 16)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Job Number:"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(378, 455)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Description:"
        '
        'addEntryButton
        '
        Me.addEntryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.addEntryButton.Location = New System.Drawing.Point(628, 467)
        Me.addEntryButton.Name = "addEntryButton"
        Me.addEntryButton.Size = New System.Drawing.Size(70, 23)
        Me.addEntryButton.TabIndex = 32
        Me.addEntryButton.Text = "Add Entry"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 419)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Duration:"
        '
        'durationDisplay
        '
        Me.durationDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.durationDisplay.BackColor = System.Drawing.Color.Transparent
        Me.durationDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.durationDisplay.Location = New System.Drawing.Point(68, 419)
        Me.durationDisplay.Name = "durationDisplay"
        Me.durationDisplay.Size = New System.Drawing.Size(64, 16)
        Me.durationDisplay.TabIndex = 23
        Me.durationDisplay.Text = "15:49:05"
        '
        'entryCountDisplay
        '
        Me.entryCountDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.entryCountDisplay.BackColor = System.Drawing.Color.Transparent
        Me.entryCountDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.entryCountDisplay.Location = New System.Drawing.Point(212, 419)
        Me.entryCountDisplay.Name = "entryCountDisplay"
        Me.entryCountDisplay.Size = New System.Drawing.Size(42, 16)
        Me.entryCountDisplay.TabIndex = 25
        Me.entryCountDisplay.Text = "104"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(145, 419)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 16)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Entry Count:"
        '
        'deleteEntryButton
        '
        Me.deleteEntryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.deleteEntryButton.Location = New System.Drawing.Point(609, 418)
        Me.deleteEntryButton.Name = "deleteEntryButton"
        Me.deleteEntryButton.Size = New System.Drawing.Size(87, 23)
        Me.deleteEntryButton.TabIndex = 33
        Me.deleteEntryButton.Text = "Delete Entry"
        '
        'empBox
        '
        Me.empBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.empBox.Location = New System.Drawing.Point(154, 470)
        Me.empBox.Name = "empBox"
        Me.empBox.Size = New System.Drawing.Size(58, 21)
        Me.empBox.TabIndex = 28
        '
        'feeBox
        '
        Me.feeBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.feeBox.Location = New System.Drawing.Point(222, 470)
        Me.feeBox.Name = "feeBox"
        Me.feeBox.Size = New System.Drawing.Size(56, 21)
        Me.feeBox.TabIndex = 29
        '
        'jobBox
        '
        Me.jobBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.jobBox.Location = New System.Drawing.Point(288, 470)
        Me.jobBox.Name = "jobBox"
        Me.jobBox.Size = New System.Drawing.Size(80, 21)
        Me.jobBox.TabIndex = 30
        '
        'descBox
        '
        Me.descBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.descBox.Location = New System.Drawing.Point(378, 470)
        Me.descBox.Name = "descBox"
        Me.descBox.Size = New System.Drawing.Size(238, 20)
        Me.descBox.TabIndex = 31
        '
        'durationBox
        '
        Me.durationBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.durationBox.Location = New System.Drawing.Point(86, 470)
        Me.durationBox.Name = "durationBox"
        Me.durationBox.Size = New System.Drawing.Size(54, 20)
        Me.durationBox.TabIndex = 27
        '
        'dateBox
        '
        Me.dateBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dateBox.Location = New System.Drawing.Point(10, 470)
        Me.dateBox.Name = "dateBox"
        Me.dateBox.Size = New System.Drawing.Size(66, 20)
        Me.dateBox.TabIndex = 26
        '
        'TimeSheetDataGrid
        '
        Me.TimeSheetDataGrid.AllowUserToAddRows = False
        Me.TimeSheetDataGrid.AllowUserToDeleteRows = False
        Me.TimeSheetDataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeSheetDataGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TimeSheetDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TimeSheetDataGrid.Location = New System.Drawing.Point(11, 11)
        Me.TimeSheetDataGrid.Name = "TimeSheetDataGrid"
        Me.TimeSheetDataGrid.RowHeadersWidth = 35
        Me.TimeSheetDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TimeSheetDataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TimeSheetDataGrid.Size = New System.Drawing.Size(687, 403)
        Me.TimeSheetDataGrid.TabIndex = 7
        '
        'Timesheet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(708, 497)
        Me.Controls.Add(Me.TimeSheetDataGrid)
        Me.Controls.Add(Me.dateBox)
        Me.Controls.Add(Me.durationBox)
        Me.Controls.Add(Me.descBox)
        Me.Controls.Add(Me.jobBox)
        Me.Controls.Add(Me.feeBox)
        Me.Controls.Add(Me.empBox)
        Me.Controls.Add(Me.deleteEntryButton)
        Me.Controls.Add(Me.entryCountDisplay)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.durationDisplay)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.addEntryButton)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lineSeparator)
        Me.Controls.Add(Me.tableBackgroundLeft)
        Me.Controls.Add(Me.tableBackgroundRight)
        Me.Controls.Add(Me.tableBackgroundTop)
        Me.Controls.Add(Me.tableBackgroundBottom)
        Me.Controls.Add(Me.Label2)
        Me.Location = New System.Drawing.Point(50, 50)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(483, 260)
        Me.Name = "Timesheet"
        Me.Text = "Time Sheet"
        CType(Me.tableBackgroundBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tableBackgroundTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tableBackgroundRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tableBackgroundLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lineSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeSheetDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
