Namespace StopWatchPlus.EvteRia.StopWatchPlus
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillCodeAdder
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
    Friend WithEvents AddCodesButton As System.Windows.Forms.Button
    Friend WithEvents codesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents instructionsTextBox As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.codesTextBox = New System.Windows.Forms.TextBox
        Me.instructionsTextBox = New System.Windows.Forms.TextBox
        Me.AddCodesButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'codesTextBox
        '
        Me.codesTextBox.Location = New System.Drawing.Point(96, 64)
        Me.codesTextBox.Multiline = True
        Me.codesTextBox.Name = "codesTextBox"
        Me.codesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.codesTextBox.Size = New System.Drawing.Size(100, 96)
        Me.codesTextBox.TabIndex = 0
        Me.codesTextBox.Text = ""
        '
        'instructionsTextBox
        '
        Me.instructionsTextBox.Location = New System.Drawing.Point(8, 8)
        Me.instructionsTextBox.Multiline = True
        Me.instructionsTextBox.Name = "instructionsTextBox"
        Me.instructionsTextBox.ReadOnly = True
        Me.instructionsTextBox.Size = New System.Drawing.Size(280, 48)
        Me.instructionsTextBox.TabIndex = 1
        Me.instructionsTextBox.Text = "To add new bill codes, simply type them in the box below, separated by returns, t" & _
            "hen click the Add Codes button below."
        '
        'AddCodesButton
        '
        Me.AddCodesButton.Location = New System.Drawing.Point(200, 168)
        Me.AddCodesButton.Name = "AddCodesButton"
        Me.AddCodesButton.Size = New System.Drawing.Size(80, 23)
        Me.AddCodesButton.TabIndex = 2
        Me.AddCodesButton.Text = "Add Codes"
        '
        'BillCodeAdder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 197)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AddCodesButton, Me.instructionsTextBox, Me.codesTextBox})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 224)
        Me.Name = "BillCodeAdder"
        Me.ShowInTaskbar = False
        Me.Text = "Add Bill Codes"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
