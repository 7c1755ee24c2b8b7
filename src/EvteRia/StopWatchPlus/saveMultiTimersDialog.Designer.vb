Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class saveMultiTimersDialog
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents DontAddButton As System.Windows.Forms.Button
    Friend WithEvents TimerListTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StopWatchIconPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents myCancelButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.myCancelButton = New System.Windows.Forms.Button()
        Me.DontAddButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerListTextBox = New System.Windows.Forms.TextBox()
        Me.StopWatchIconPictureBox = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "doc1"
        '
        'AddButton
        '
        Me.AddButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.AddButton.Location = New System.Drawing.Point(344, 128)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.TabIndex = 0
        Me.AddButton.Text = "Add"
        '
        'myCancelButton
        '
        Me.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.myCancelButton.Location = New System.Drawing.Point(256, 128)
        Me.myCancelButton.Name = "myCancelButton"
        Me.myCancelButton.TabIndex = 2
        Me.myCancelButton.Text = "Cancel"
        '
        'DontAddButton
        '
        Me.DontAddButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.DontAddButton.Location = New System.Drawing.Point(104, 128)
        Me.DontAddButton.Name = "DontAddButton"
        Me.DontAddButton.TabIndex = 1
        Me.DontAddButton.Text = "Don't Add"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(104, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Add Timer data to Time Sheet before deleting?"
        '
        'TimerListTextBox
        '
        Me.TimerListTextBox.AutoSize = False
        Me.TimerListTextBox.Location = New System.Drawing.Point(104, 40)
        Me.TimerListTextBox.Multiline = True
        Me.TimerListTextBox.Name = "TimerListTextBox"
        Me.TimerListTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TimerListTextBox.Size = New System.Drawing.Size(320, 50)
        Me.TimerListTextBox.TabIndex = 4
        Me.TimerListTextBox.Text = "The following timers will be deleted:" + ControlChars.CrLf + "ACME 1 -- ASTNh s atohesn " & _
            "tahoensta oetnsuh n 45:00"
        '
        'StopWatchIconPictureBox
        '
        Me.StopWatchIconPictureBox.Location = New System.Drawing.Point(16, 16)
        Me.StopWatchIconPictureBox.Name = "StopWatchIconPictureBox"
        Me.StopWatchIconPictureBox.Size = New System.Drawing.Size(72, 72)
        Me.StopWatchIconPictureBox.TabIndex = 5
        Me.StopWatchIconPictureBox.TabStop = False
        '
        'saveMultiTimersDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.myCancelButton
        Me.ClientSize = New System.Drawing.Size(432, 166)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.StopWatchIconPictureBox, Me.TimerListTextBox, Me.Label1, Me.DontAddButton, Me.myCancelButton, Me.AddButton})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "saveMultiTimersDialog"
        Me.Text = "Add Timers to Time Sheet?"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
