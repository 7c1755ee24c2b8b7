Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class dsSimplePrinterSelectionDialog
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
    Friend WithEvents printerLabel As System.Windows.Forms.Label
    Friend WithEvents printerComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents previewButton As System.Windows.Forms.Button
    Friend WithEvents printButton As System.Windows.Forms.Button
    Friend WithEvents myCancelButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.printerLabel = New System.Windows.Forms.Label
        Me.printerComboBox = New System.Windows.Forms.ComboBox
        Me.previewButton = New System.Windows.Forms.Button
        Me.printButton = New System.Windows.Forms.Button
        Me.myCancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'printerLabel
        '
        Me.printerLabel.Location = New System.Drawing.Point(8, 12)
        Me.printerLabel.Name = "printerLabel"
        Me.printerLabel.Size = New System.Drawing.Size(56, 16)
        Me.printerLabel.TabIndex = 4
        Me.printerLabel.Text = "Printer:"
        '
        'printerComboBox
        '
        Me.printerComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.printerComboBox.Location = New System.Drawing.Point(64, 8)
        Me.printerComboBox.Name = "printerComboBox"
        Me.printerComboBox.Size = New System.Drawing.Size(216, 21)
        Me.printerComboBox.TabIndex = 0
        '
        'previewButton
        '
        Me.previewButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.previewButton.Location = New System.Drawing.Point(24, 40)
        Me.previewButton.Name = "previewButton"
        Me.previewButton.Size = New System.Drawing.Size(80, 23)
        Me.previewButton.TabIndex = 1
        Me.previewButton.Text = "Preview"
        '
        'printButton
        '
        Me.printButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.printButton.Location = New System.Drawing.Point(112, 40)
        Me.printButton.Name = "printButton"
        Me.printButton.Size = New System.Drawing.Size(80, 23)
        Me.printButton.TabIndex = 2
        Me.printButton.Text = "Print"
        '
        'myCancelButton
        '
        Me.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.myCancelButton.Location = New System.Drawing.Point(200, 40)
        Me.myCancelButton.Name = "myCancelButton"
        Me.myCancelButton.Size = New System.Drawing.Size(80, 23)
        Me.myCancelButton.TabIndex = 3
        Me.myCancelButton.Text = "Cancel"
        '
        'dsSimplePrinterSelectionDialog
        '
        Me.AcceptButton = Me.printButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.myCancelButton
        Me.ClientSize = New System.Drawing.Size(288, 72)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.myCancelButton, Me.printButton, Me.previewButton, Me.printerComboBox, Me.printerLabel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dsSimplePrinterSelectionDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Print Time Sheet"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
