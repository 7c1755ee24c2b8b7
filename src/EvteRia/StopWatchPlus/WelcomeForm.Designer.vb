Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class WelcomeForm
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

	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents WelcomeTextBox As System.Windows.Forms.TextBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WelcomeForm))
        Me.WelcomeTextBox = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'WelcomeTextBox
        '
        Me.WelcomeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.WelcomeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.WelcomeTextBox.CausesValidation = False
        Me.WelcomeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WelcomeTextBox.Location = New System.Drawing.Point(133, 43)
        Me.WelcomeTextBox.Multiline = True
        Me.WelcomeTextBox.Name = "WelcomeTextBox"
        Me.WelcomeTextBox.ReadOnly = True
        Me.WelcomeTextBox.Size = New System.Drawing.Size(351, 90)
        Me.WelcomeTextBox.TabIndex = 0
        Me.WelcomeTextBox.TabStop = False
        Me.WelcomeTextBox.Text = "This is a prerelease.  As such, you may notice some rough edges here and there, an" & _
            "d certain functions (notably saving results to file) are disabled.  We welcome y" & _
            "our feedback at support@vendor.example.  Thank you, and enjoy!"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(394, 124)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Continue"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(134, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(350, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Welcome to EvteRia StopWatch Plus"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 130)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'WelcomeForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(497, 153)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Label1, Me.Button1, Me.WelcomeTextBox})
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(505, 187)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(505, 187)
        Me.Name = "WelcomeForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Welcome to StopWatch Plus!"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
