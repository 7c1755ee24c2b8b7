Option Explicit Off

Namespace StopWatchPlus.EvteRia.StopWatchPlus
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransferAuthorizationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents transferButton As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TransferCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents submitButton As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents cancelOrQuitButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TransferAuthorizationForm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.transferButton = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TransferCodeTextBox = New System.Windows.Forms.TextBox
        Me.submitButton = New System.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.cancelOrQuitButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(71, 71)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.CausesValidation = False
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(104, 10)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(363, 37)
        Me.TextBox1.TabIndex = 10
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "To transfer registration from this machine to another, please follow these steps:" & _
            ""
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.CausesValidation = False
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(102, 55)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(391, 58)
        Me.TextBox2.TabIndex = 10
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = "1. Click the Transfer button to erase this machine's registration and generate a " & _
            "transfer code.  Please note that you cannot cancel after clicking this button."
        '
        'transferButton
        '
        Me.transferButton.Location = New System.Drawing.Point(387, 90)
        Me.transferButton.Name = "transferButton"
        Me.transferButton.Size = New System.Drawing.Size(91, 23)
        Me.transferButton.TabIndex = 11
        Me.transferButton.Text = "Transfer"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.CausesValidation = False
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(101, 161)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(388, 65)
        Me.TextBox3.TabIndex = 10
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = "2. Click the Submit button to email the transfer information to EvteRia.  Desi" & _
            "gnSoft will reply shortly confirming your transfer request.  Then, submit regist" & _
            "ration information from the new machine."
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(386, 170)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Transfer"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(106, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Transfer code: "
        '
        'TransferCodeTextBox
        '
        Me.TransferCodeTextBox.Location = New System.Drawing.Point(190, 126)
        Me.TransferCodeTextBox.Name = "TransferCodeTextBox"
        Me.TransferCodeTextBox.ReadOnly = True
        Me.TransferCodeTextBox.Size = New System.Drawing.Size(289, 20)
        Me.TransferCodeTextBox.TabIndex = 13
        Me.TransferCodeTextBox.Text = ""
        '
        'submitButton
        '
        Me.submitButton.Enabled = False
        Me.submitButton.Location = New System.Drawing.Point(391, 213)
        Me.submitButton.Name = "submitButton"
        Me.submitButton.Size = New System.Drawing.Size(89, 23)
        Me.submitButton.TabIndex = 14
        Me.submitButton.Text = "Submit"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.CausesValidation = False
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(99, 263)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(388, 101)
        Me.TextBox4.TabIndex = 10
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = "Note: the Submit button should open your email program with a message.  Simply cl" & _
            "ick ""Send"" to send the message.  If your mail program fails to open (perhaps you" & _
            " haven't set your email program in the Internet Options Control Panel?), select " & _
            "the transfer code above and email it to custserv@vendor.example."
        '
        'cancelOrQuitButton
        '
        Me.cancelOrQuitButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelOrQuitButton.Location = New System.Drawing.Point(390, 351)
        Me.cancelOrQuitButton.Name = "cancelOrQuitButton"
        Me.cancelOrQuitButton.Size = New System.Drawing.Size(89, 23)
        Me.cancelOrQuitButton.TabIndex = 14
        Me.cancelOrQuitButton.Text = "Cancel"
        '
        'TransferAuthorizationForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cancelOrQuitButton
        Me.ClientSize = New System.Drawing.Size(515, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.cancelOrQuitButton)
        Me.Controls.Add(Me.submitButton)
        Me.Controls.Add(Me.TransferCodeTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.transferButton)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(523, 420)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(523, 420)
        Me.Name = "TransferAuthorizationForm"
        Me.Text = "Transfer Registration"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
