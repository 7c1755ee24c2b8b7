Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class dsPreferencesView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents timeSheetFileLabel As System.Windows.Forms.Label
    Friend WithEvents timeSheetFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents chooseButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents myCancelButton As System.Windows.Forms.Button
    Friend WithEvents timeSheetFileDialog As System.Windows.Forms.SaveFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.timeSheetFileLabel = New System.Windows.Forms.Label
        Me.timeSheetFileTextBox = New System.Windows.Forms.TextBox
        Me.chooseButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.myCancelButton = New System.Windows.Forms.Button
        Me.timeSheetFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'timeSheetFileLabel
        '
        Me.timeSheetFileLabel.Location = New System.Drawing.Point(8, 12)
        Me.timeSheetFileLabel.Name = "timeSheetFileLabel"
        Me.timeSheetFileLabel.Size = New System.Drawing.Size(96, 16)
        Me.timeSheetFileLabel.TabIndex = 5
        Me.timeSheetFileLabel.Text = "Time sheet file:"
        '
        'timeSheetFileTextBox
        '
        Me.timeSheetFileTextBox.Location = New System.Drawing.Point(8, 32)
        Me.timeSheetFileTextBox.Name = "timeSheetFileTextBox"
        Me.timeSheetFileTextBox.Size = New System.Drawing.Size(304, 20)
        Me.timeSheetFileTextBox.TabIndex = 0
        '
        'chooseButton
        '
        Me.chooseButton.Location = New System.Drawing.Point(320, 30)
        Me.chooseButton.Name = "chooseButton"
        Me.chooseButton.Size = New System.Drawing.Size(80, 23)
        Me.chooseButton.TabIndex = 1
        Me.chooseButton.Text = "Choose..."
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(232, 64)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(80, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        '
        'myCancelButton
        '
        Me.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.myCancelButton.Location = New System.Drawing.Point(320, 64)
        Me.myCancelButton.Name = "myCancelButton"
        Me.myCancelButton.Size = New System.Drawing.Size(80, 23)
        Me.myCancelButton.TabIndex = 3
        Me.myCancelButton.Text = "Cancel"
        '
        'timeSheetFileDialog
        '
        Me.timeSheetFileDialog.OverwritePrompt = False
        Me.timeSheetFileDialog.Title = "Time Sheet File"
        '
        'dsPreferencesView
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.myCancelButton
        Me.ClientSize = New System.Drawing.Size(408, 96)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.myCancelButton, Me.OKButton, Me.chooseButton, Me.timeSheetFileTextBox, Me.timeSheetFileLabel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dsPreferencesView"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
