Namespace StopWatchPlus.EvteRia.StopWatchPlus

Partial Class dsTimerWindow

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        detailBackground.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents clearButton As System.Windows.Forms.PictureBox
    Friend WithEvents playPauseButton As System.Windows.Forms.PictureBox
    Friend WithEvents addButton As System.Windows.Forms.PictureBox
    Friend WithEvents drawerButton As System.Windows.Forms.PictureBox
    Friend WithEvents newTimerButton As System.Windows.Forms.PictureBox
    Friend WithEvents previousTimerButton As System.Windows.Forms.PictureBox
    Friend WithEvents nextTimerButton As System.Windows.Forms.PictureBox
    Friend WithEvents timerTitleLabel As System.Windows.Forms.Label
    Friend WithEvents detailSwitchButton As System.Windows.Forms.PictureBox
    Friend WithEvents descEdit As System.Windows.Forms.TextBox
    Friend WithEvents feeEdit As System.Windows.Forms.ComboBox
    Friend WithEvents jobEdit As System.Windows.Forms.ComboBox
    Friend WithEvents empEdit As System.Windows.Forms.ComboBox
    Friend WithEvents feeCodeLabel As System.Windows.Forms.Label
    Friend WithEvents jobNumberLabel As System.Windows.Forms.Label
    Friend WithEvents employeeLabel As System.Windows.Forms.Label
    Friend WithEvents descriptionLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents timeSheetButton As System.Windows.Forms.PictureBox
    Friend WithEvents englishToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents maximizeButton As System.Windows.Forms.PictureBox
    Friend WithEvents closeButton As System.Windows.Forms.PictureBox
    Friend WithEvents minimizeButton As System.Windows.Forms.PictureBox
    Friend WithEvents timerWindowMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents preTimersSeparatorMenuItem As System.Windows.Forms.MenuItem
    Public WithEvents previousTimerMenuItem As System.Windows.Forms.MenuItem
    Public WithEvents nextTimerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents showTimeSheetWindowMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents startStopTimerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents addToTimeSheetMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents simpleDetailModeToggleMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents newTimerMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents clearMenuItem As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(dsTimerWindow))
        Me.timerTitleLabel = New System.Windows.Forms.Label
        Me.clearButton = New System.Windows.Forms.PictureBox
        Me.playPauseButton = New System.Windows.Forms.PictureBox
        Me.addButton = New System.Windows.Forms.PictureBox
        Me.drawerButton = New System.Windows.Forms.PictureBox
        Me.newTimerButton = New System.Windows.Forms.PictureBox
        Me.previousTimerButton = New System.Windows.Forms.PictureBox
        Me.nextTimerButton = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.detailSwitchButton = New System.Windows.Forms.PictureBox
        Me.empEdit = New System.Windows.Forms.ComboBox
        Me.descEdit = New System.Windows.Forms.TextBox
        Me.feeCodeLabel = New System.Windows.Forms.Label
        Me.jobNumberLabel = New System.Windows.Forms.Label
        Me.feeEdit = New System.Windows.Forms.ComboBox
        Me.employeeLabel = New System.Windows.Forms.Label
        Me.jobEdit = New System.Windows.Forms.ComboBox
        Me.descriptionLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.timeSheetButton = New System.Windows.Forms.PictureBox
        Me.englishToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.maximizeButton = New System.Windows.Forms.PictureBox
        Me.closeButton = New System.Windows.Forms.PictureBox
        Me.minimizeButton = New System.Windows.Forms.PictureBox
        Me.timerWindowMenu = New System.Windows.Forms.ContextMenu
        Me.showTimeSheetWindowMenuItem = New System.Windows.Forms.MenuItem
        Me.newTimerMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.startStopTimerMenuItem = New System.Windows.Forms.MenuItem
        Me.addToTimeSheetMenuItem = New System.Windows.Forms.MenuItem
        Me.clearMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.previousTimerMenuItem = New System.Windows.Forms.MenuItem
        Me.nextTimerMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.simpleDetailModeToggleMenuItem = New System.Windows.Forms.MenuItem
        Me.preTimersSeparatorMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'timerTitleLabel
        '
        Me.timerTitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.timerTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.timerTitleLabel.Location = New System.Drawing.Point(16, 40)
        Me.timerTitleLabel.Name = "timerTitleLabel"
        Me.timerTitleLabel.Size = New System.Drawing.Size(200, 16)
        Me.timerTitleLabel.TabIndex = 10
        Me.timerTitleLabel.Text = "gregarious monks"
        Me.timerTitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'clearButton
        '
        Me.clearButton.BackColor = System.Drawing.Color.Transparent
        Me.clearButton.BackgroundImage = CType(resources.GetObject("clearButton.BackgroundImage"), System.Drawing.Image)
        Me.clearButton.Location = New System.Drawing.Point(7, 112)
        Me.clearButton.Name = "clearButton"
        Me.clearButton.Size = New System.Drawing.Size(26, 26)
        Me.clearButton.TabIndex = 11
        Me.clearButton.TabStop = False
        '
        'playPauseButton
        '
        Me.playPauseButton.BackColor = System.Drawing.Color.Transparent
        Me.playPauseButton.BackgroundImage = CType(resources.GetObject("playPauseButton.BackgroundImage"), System.Drawing.Image)
        Me.playPauseButton.Location = New System.Drawing.Point(35, 112)
        Me.playPauseButton.Name = "playPauseButton"
        Me.playPauseButton.Size = New System.Drawing.Size(26, 26)
        Me.playPauseButton.TabIndex = 11
        Me.playPauseButton.TabStop = False
        '
        'addButton
        '
        Me.addButton.BackColor = System.Drawing.Color.Transparent
        Me.addButton.BackgroundImage = CType(resources.GetObject("addButton.BackgroundImage"), System.Drawing.Image)
        Me.addButton.Location = New System.Drawing.Point(63, 112)
        Me.addButton.Name = "addButton"
        Me.addButton.Size = New System.Drawing.Size(26, 26)
        Me.addButton.TabIndex = 11
        Me.addButton.TabStop = False
        '
        'drawerButton
        '
        Me.drawerButton.BackColor = System.Drawing.Color.Transparent
        Me.drawerButton.BackgroundImage = CType(resources.GetObject("drawerButton.BackgroundImage"), System.Drawing.Image)
        Me.drawerButton.Location = New System.Drawing.Point(195, 112)
        Me.drawerButton.Name = "drawerButton"
        Me.drawerButton.Size = New System.Drawing.Size(26, 26)
        Me.drawerButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.drawerButton.TabIndex = 11
        Me.drawerButton.TabStop = False
        '
        'newTimerButton
        '
        Me.newTimerButton.BackColor = System.Drawing.Color.Transparent
        Me.newTimerButton.BackgroundImage = CType(resources.GetObject("newTimerButton.BackgroundImage"), System.Drawing.Image)
        Me.newTimerButton.Location = New System.Drawing.Point(167, 112)
        Me.newTimerButton.Name = "newTimerButton"
        Me.newTimerButton.Size = New System.Drawing.Size(26, 26)
        Me.newTimerButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.newTimerButton.TabIndex = 11
        Me.newTimerButton.TabStop = False
        '
        'previousTimerButton
        '
        Me.previousTimerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.previousTimerButton.BackColor = System.Drawing.Color.Transparent
        Me.previousTimerButton.BackgroundImage = CType(resources.GetObject("previousTimerButton.BackgroundImage"), System.Drawing.Image)
        Me.previousTimerButton.Location = New System.Drawing.Point(167, 304)
        Me.previousTimerButton.Name = "previousTimerButton"
        Me.previousTimerButton.Size = New System.Drawing.Size(26, 26)
        Me.previousTimerButton.TabIndex = 11
        Me.previousTimerButton.TabStop = False
        '
        'nextTimerButton
        '
        Me.nextTimerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nextTimerButton.BackColor = System.Drawing.Color.Transparent
        Me.nextTimerButton.BackgroundImage = CType(resources.GetObject("nextTimerButton.BackgroundImage"), System.Drawing.Image)
        Me.nextTimerButton.Location = New System.Drawing.Point(195, 304)
        Me.nextTimerButton.Name = "nextTimerButton"
        Me.nextTimerButton.Size = New System.Drawing.Size(26, 26)
        Me.nextTimerButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.nextTimerButton.TabIndex = 11
        Me.nextTimerButton.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(55, 309)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(110, 19)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'detailSwitchButton
        '
        Me.detailSwitchButton.BackColor = System.Drawing.Color.Transparent
        Me.detailSwitchButton.Image = CType(resources.GetObject("detailSwitchButton.Image"), System.Drawing.Image)
        Me.detailSwitchButton.Location = New System.Drawing.Point(12, 146)
        Me.detailSwitchButton.Name = "detailSwitchButton"
        Me.detailSwitchButton.Size = New System.Drawing.Size(11, 14)
        Me.detailSwitchButton.TabIndex = 13
        Me.detailSwitchButton.TabStop = False
        '
        'empEdit
        '
        Me.empEdit.Location = New System.Drawing.Point(92, 164)
        Me.empEdit.Name = "empEdit"
        Me.empEdit.Size = New System.Drawing.Size(119, 21)
        Me.empEdit.TabIndex = 14
        Me.empEdit.Text = "empCodeBox"
        '
        'descEdit
        '
        Me.descEdit.AutoSize = False
        Me.descEdit.Location = New System.Drawing.Point(92, 255)
        Me.descEdit.Multiline = True
        Me.descEdit.Name = "descEdit"
        Me.descEdit.Size = New System.Drawing.Size(120, 32)
        Me.descEdit.TabIndex = 18
        Me.descEdit.Text = "description"
        '
        'feeCodeLabel
        '
        Me.feeCodeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.feeCodeLabel.BackColor = System.Drawing.Color.Transparent
        Me.feeCodeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.feeCodeLabel.Location = New System.Drawing.Point(11, 200)
        Me.feeCodeLabel.Name = "feeCodeLabel"
        Me.feeCodeLabel.Size = New System.Drawing.Size(71, 16)
        Me.feeCodeLabel.TabIndex = 22
        Me.feeCodeLabel.Text = "Fee Code:"
        Me.feeCodeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'jobNumberLabel
        '
        Me.jobNumberLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.jobNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.jobNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.jobNumberLabel.Location = New System.Drawing.Point(5, 229)
        Me.jobNumberLabel.Name = "jobNumberLabel"
        Me.jobNumberLabel.Size = New System.Drawing.Size(77, 15)
        Me.jobNumberLabel.TabIndex = 21
        Me.jobNumberLabel.Text = "Job Number:"
        Me.jobNumberLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'feeEdit
        '
        Me.feeEdit.Location = New System.Drawing.Point(92, 195)
        Me.feeEdit.Name = "feeEdit"
        Me.feeEdit.Size = New System.Drawing.Size(119, 21)
        Me.feeEdit.TabIndex = 16
        Me.feeEdit.Text = "fee code"
        '
        'employeeLabel
        '
        Me.employeeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.employeeLabel.BackColor = System.Drawing.Color.Transparent
        Me.employeeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.employeeLabel.Location = New System.Drawing.Point(11, 168)
        Me.employeeLabel.Name = "employeeLabel"
        Me.employeeLabel.Size = New System.Drawing.Size(71, 16)
        Me.employeeLabel.TabIndex = 20
        Me.employeeLabel.Text = "Employee:"
        Me.employeeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'jobEdit
        '
        Me.jobEdit.Location = New System.Drawing.Point(92, 225)
        Me.jobEdit.Name = "jobEdit"
        Me.jobEdit.Size = New System.Drawing.Size(119, 21)
        Me.jobEdit.TabIndex = 17
        Me.jobEdit.Text = "job #"
        '
        'descriptionLabel
        '
        Me.descriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.descriptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.descriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.descriptionLabel.Location = New System.Drawing.Point(5, 260)
        Me.descriptionLabel.Name = "descriptionLabel"
        Me.descriptionLabel.Size = New System.Drawing.Size(77, 17)
        Me.descriptionLabel.TabIndex = 19
        Me.descriptionLabel.Text = "Description:"
        Me.descriptionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 42.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 48)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "101:54:15"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'timeSheetButton
        '
        Me.timeSheetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.timeSheetButton.BackColor = System.Drawing.Color.Transparent
        Me.timeSheetButton.BackgroundImage = CType(resources.GetObject("timeSheetButton.BackgroundImage"), System.Drawing.Image)
        Me.timeSheetButton.Location = New System.Drawing.Point(26, 304)
        Me.timeSheetButton.Name = "timeSheetButton"
        Me.timeSheetButton.Size = New System.Drawing.Size(26, 26)
        Me.timeSheetButton.TabIndex = 24
        Me.timeSheetButton.TabStop = False
        '
        'englishToolTip
        '
        Me.englishToolTip.AutomaticDelay = 150
        '
        'maximizeButton
        '
        Me.maximizeButton.BackgroundImage = CType(resources.GetObject("maximizeButton.BackgroundImage"), System.Drawing.Image)
        Me.maximizeButton.Location = New System.Drawing.Point(181, 4)
        Me.maximizeButton.Name = "maximizeButton"
        Me.maximizeButton.Size = New System.Drawing.Size(20, 21)
        Me.maximizeButton.TabIndex = 25
        Me.maximizeButton.TabStop = False
        '
        'closeButton
        '
        Me.closeButton.BackgroundImage = CType(resources.GetObject("closeButton.BackgroundImage"), System.Drawing.Image)
        Me.closeButton.Location = New System.Drawing.Point(204, 4)
        Me.closeButton.Name = "closeButton"
        Me.closeButton.Size = New System.Drawing.Size(20, 21)
        Me.closeButton.TabIndex = 26
        Me.closeButton.TabStop = False
        '
        'minimizeButton
        '
        Me.minimizeButton.BackgroundImage = CType(resources.GetObject("minimizeButton.BackgroundImage"), System.Drawing.Image)
        Me.minimizeButton.Location = New System.Drawing.Point(158, 4)
        Me.minimizeButton.Name = "minimizeButton"
        Me.minimizeButton.Size = New System.Drawing.Size(20, 21)
        Me.minimizeButton.TabIndex = 27
        Me.minimizeButton.TabStop = False
        '
        'timerWindowMenu
        '
        Me.timerWindowMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.showTimeSheetWindowMenuItem, Me.newTimerMenuItem, Me.MenuItem2, Me.startStopTimerMenuItem, Me.addToTimeSheetMenuItem, Me.clearMenuItem, Me.MenuItem6, Me.previousTimerMenuItem, Me.nextTimerMenuItem, Me.MenuItem3, Me.simpleDetailModeToggleMenuItem, Me.preTimersSeparatorMenuItem, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12})
        '
        'showTimeSheetWindowMenuItem
        '
        Me.showTimeSheetWindowMenuItem.Index = 0
        Me.showTimeSheetWindowMenuItem.ShowShortcut = False
        Me.showTimeSheetWindowMenuItem.Text = "Show Time Sheet Window"
        '
        'newTimerMenuItem
        '
        Me.newTimerMenuItem.Index = 1
        Me.newTimerMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.newTimerMenuItem.Text = "New Timer"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'startStopTimerMenuItem
        '
        Me.startStopTimerMenuItem.Index = 3
        Me.startStopTimerMenuItem.ShowShortcut = False
        Me.startStopTimerMenuItem.Text = "Start Timer"
        '
        'addToTimeSheetMenuItem
        '
        Me.addToTimeSheetMenuItem.Index = 4
        Me.addToTimeSheetMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftA
        Me.addToTimeSheetMenuItem.Text = "Add to Time Sheet"
        '
        'clearMenuItem
        '
        Me.clearMenuItem.Index = 5
        Me.clearMenuItem.Text = "Clear Timer"
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Index = 6
        Me.MenuItem6.Text = "-"
        '
        'previousTimerMenuItem
        '
        Me.previousTimerMenuItem.Enabled = False
        Me.previousTimerMenuItem.Index = 7
        Me.previousTimerMenuItem.Text = "Previous Timer"
        '
        'nextTimerMenuItem
        '
        Me.nextTimerMenuItem.Enabled = False
        Me.nextTimerMenuItem.Index = 8
        Me.nextTimerMenuItem.Text = "Next Timer"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 9
        Me.MenuItem3.Text = "-"
        '
        'simpleDetailModeToggleMenuItem
        '
        Me.simpleDetailModeToggleMenuItem.Index = 10
        Me.simpleDetailModeToggleMenuItem.ShowShortcut = False
        Me.simpleDetailModeToggleMenuItem.Text = "Detail Mode"
        '
        'preTimersSeparatorMenuItem
        '
        Me.preTimersSeparatorMenuItem.Enabled = False
        Me.preTimersSeparatorMenuItem.Index = 11
        Me.preTimersSeparatorMenuItem.ShowShortcut = False
        Me.preTimersSeparatorMenuItem.Text = "-"
        '
        'MenuItem10
        '
        Me.MenuItem10.Enabled = False
        Me.MenuItem10.Index = 12
        Me.MenuItem10.Text = "Timer 1"
        '
        'MenuItem11
        '
        Me.MenuItem11.Enabled = False
        Me.MenuItem11.Index = 13
        Me.MenuItem11.Text = "Timer 2"
        '
        'MenuItem12
        '
        Me.MenuItem12.Enabled = False
        Me.MenuItem12.Index = 14
        Me.MenuItem12.Text = "..."
        '
        'dsTimerWindow
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(227, 331)
        Me.ContextMenu = Me.timerWindowMenu
        Me.Controls.Add(Me.minimizeButton)
        Me.Controls.Add(Me.closeButton)
        Me.Controls.Add(Me.maximizeButton)
        Me.Controls.Add(Me.timeSheetButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.descEdit)
        Me.Controls.Add(Me.feeCodeLabel)
        Me.Controls.Add(Me.jobNumberLabel)
        Me.Controls.Add(Me.feeEdit)
        Me.Controls.Add(Me.employeeLabel)
        Me.Controls.Add(Me.jobEdit)
        Me.Controls.Add(Me.descriptionLabel)
        Me.Controls.Add(Me.empEdit)
        Me.Controls.Add(Me.detailSwitchButton)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.clearButton)
        Me.Controls.Add(Me.timerTitleLabel)
        Me.Controls.Add(Me.playPauseButton)
        Me.Controls.Add(Me.addButton)
        Me.Controls.Add(Me.drawerButton)
        Me.Controls.Add(Me.newTimerButton)
        Me.Controls.Add(Me.previousTimerButton)
        Me.Controls.Add(Me.nextTimerButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dsTimerWindow"
        Me.Text = "StopWatch Plus"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.ResumeLayout(False)

    End Sub

End Class

End Namespace
