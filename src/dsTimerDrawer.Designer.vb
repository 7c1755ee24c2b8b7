Namespace StopWatchPlus
Partial Class dsTimerDrawer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            bottomImageLeft.Dispose()
            bottomImageRight.Dispose()
            topImageLeft.Dispose()
            topImageRight.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents sidebar As System.Windows.Forms.PictureBox
    Friend WithEvents leftSidebar As System.Windows.Forms.PictureBox
    Friend WithEvents bottomBar As System.Windows.Forms.PictureBox
    Friend WithEvents topBar As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(dsTimerDrawer))
        Me.Button1 = New System.Windows.Forms.Button
        Me.sidebar = New System.Windows.Forms.PictureBox
        Me.bottomBar = New System.Windows.Forms.PictureBox
        Me.topBar = New System.Windows.Forms.PictureBox
        Me.leftSidebar = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(104, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        '
        'sidebar
        '
        Me.sidebar.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.sidebar.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.sidebar.Image = CType(resources.GetObject("sidebar.Image"), System.Drawing.Image)
        Me.sidebar.Location = New System.Drawing.Point(215, 7)
        Me.sidebar.Name = "sidebar"
        Me.sidebar.Size = New System.Drawing.Size(7, 300)
        Me.sidebar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.sidebar.TabIndex = 1
        Me.sidebar.TabStop = False
        '
        'bottomBar
        '
        Me.bottomBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bottomBar.Image = CType(resources.GetObject("bottomBar.Image"), System.Drawing.Image)
        Me.bottomBar.Location = New System.Drawing.Point(0, 307)
        Me.bottomBar.Name = "bottomBar"
        Me.bottomBar.Size = New System.Drawing.Size(222, 7)
        Me.bottomBar.TabIndex = 2
        Me.bottomBar.TabStop = False
        '
        'topBar
        '
        Me.topBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.topBar.Image = CType(resources.GetObject("topBar.Image"), System.Drawing.Image)
        Me.topBar.Name = "topBar"
        Me.topBar.Size = New System.Drawing.Size(222, 7)
        Me.topBar.TabIndex = 3
        Me.topBar.TabStop = False
        '
        'leftSidebar
        '
        Me.leftSidebar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.leftSidebar.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.leftSidebar.Location = New System.Drawing.Point(0, 7)
        Me.leftSidebar.Name = "leftSidebar"
        Me.leftSidebar.Size = New System.Drawing.Size(7, 300)
        Me.leftSidebar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.leftSidebar.TabIndex = 4
        Me.leftSidebar.TabStop = False
        '
        'dsTimerDrawer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(222, 314)
        Me.Controls.Add(Me.topBar)
        Me.Controls.Add(Me.bottomBar)
        Me.Controls.Add(Me.sidebar)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.leftSidebar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "dsTimerDrawer"
        Me.ShowInTaskbar = False
        Me.Text = "dsTimerDrawer"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
