Namespace StopWatchPlus.EvteRia.StopWatchPlus
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthorizationForm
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
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents AuthorizeButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SubmitRegistrationButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AuthorizationCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OrganizationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DemoButton As System.Windows.Forms.Button
    Friend WithEvents MachineIDTextBox As System.Windows.Forms.TextBox

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AuthorizationForm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.AuthorizeButton = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ExitButton = New System.Windows.Forms.Button
        Me.SubmitRegistrationButton = New System.Windows.Forms.Button
        Me.DemoButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.AuthorizationCodeTextBox = New System.Windows.Forms.TextBox
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.OrganizationTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.MachineIDTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(14, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 130)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(144, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(290, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Welcome to EvteRia StopWatch Plus"
        '
        'AuthorizeButton
        '
        Me.AuthorizeButton.Location = New System.Drawing.Point(357, 320)
        Me.AuthorizeButton.Name = "AuthorizeButton"
        Me.AuthorizeButton.Size = New System.Drawing.Size(66, 23)
        Me.AuthorizeButton.TabIndex = 5
        Me.AuthorizeButton.Text = "Authorize"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.CausesValidation = False
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(143, 43)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(287, 90)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "To begin using the product, please fill in your name and organization and click t" & _
            "he Submit Registration button below.  This will use your mail program to send th" & _
            "e request to EvteRia, and we'll send you an authorization code."
        '
        'ExitButton
        '
        Me.ExitButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ExitButton.Location = New System.Drawing.Point(292, 320)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(46, 23)
        Me.ExitButton.TabIndex = 4
        Me.ExitButton.Text = "Exit"
        '
        'SubmitRegistrationButton
        '
        Me.SubmitRegistrationButton.Location = New System.Drawing.Point(22, 321)
        Me.SubmitRegistrationButton.Name = "SubmitRegistrationButton"
        Me.SubmitRegistrationButton.Size = New System.Drawing.Size(119, 23)
        Me.SubmitRegistrationButton.TabIndex = 2
        Me.SubmitRegistrationButton.Text = "Submit Registration"
        '
        'DemoButton
        '
        Me.DemoButton.Location = New System.Drawing.Point(216, 321)
        Me.DemoButton.Name = "DemoButton"
        Me.DemoButton.Size = New System.Drawing.Size(56, 23)
        Me.DemoButton.TabIndex = 3
        Me.DemoButton.Text = "Demo"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(65, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Machine ID:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(57, 198)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Authorization Code:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AuthorizationCodeTextBox
        '
        Me.AuthorizationCodeTextBox.Location = New System.Drawing.Point(187, 192)
        Me.AuthorizationCodeTextBox.Name = "AuthorizationCodeTextBox"
        Me.AuthorizationCodeTextBox.Size = New System.Drawing.Size(189, 20)
        Me.AuthorizationCodeTextBox.TabIndex = 7
        Me.AuthorizationCodeTextBox.Text = ""
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(187, 230)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(189, 20)
        Me.NameTextBox.TabIndex = 0
        Me.NameTextBox.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(55, 234)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 23)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Name:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OrganizationTextBox
        '
        Me.OrganizationTextBox.Location = New System.Drawing.Point(187, 270)
        Me.OrganizationTextBox.Name = "OrganizationTextBox"
        Me.OrganizationTextBox.Size = New System.Drawing.Size(189, 20)
        Me.OrganizationTextBox.TabIndex = 1
        Me.OrganizationTextBox.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(54, 272)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 23)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Organization:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MachineIDTextBox
        '
        Me.MachineIDTextBox.Location = New System.Drawing.Point(187, 162)
        Me.MachineIDTextBox.Name = "MachineIDTextBox"
        Me.MachineIDTextBox.ReadOnly = True
        Me.MachineIDTextBox.Size = New System.Drawing.Size(189, 20)
        Me.MachineIDTextBox.TabIndex = 6
        Me.MachineIDTextBox.Text = "AE513-4101-341"
        '
        'AuthorizationForm
        '
        Me.AcceptButton = Me.AuthorizeButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ExitButton
        Me.ClientSize = New System.Drawing.Size(447, 355)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.MachineIDTextBox, Me.AuthorizationCodeTextBox, Me.TextBox1, Me.NameTextBox, Me.OrganizationTextBox, Me.Label4, Me.Label2, Me.PictureBox1, Me.Label1, Me.AuthorizeButton, Me.ExitButton, Me.SubmitRegistrationButton, Me.DemoButton, Me.Label5, Me.Label6})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthorizationForm"
        Me.Text = "Authorization"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
