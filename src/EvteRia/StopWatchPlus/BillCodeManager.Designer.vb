Namespace StopWatchPlus.EvteRia.StopWatchPlus
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BillCodeManager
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

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents InstructionsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents clearAllButton As System.Windows.Forms.Button
    Friend WithEvents ImportButton As System.Windows.Forms.Button
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents feeCodeListView As System.Windows.Forms.ListView
    Friend WithEvents employeeListView As System.Windows.Forms.ListView
    Friend WithEvents jobNumberListView As System.Windows.Forms.ListView
    Friend WithEvents deletedSelectedFeeCodes As System.Windows.Forms.Button
    Friend WithEvents deleteSelectedEmployeeCodes As System.Windows.Forms.Button
    Friend WithEvents deleteSelectedJobNumberCodes As System.Windows.Forms.Button
    Friend WithEvents addNewJobNumbersButton As System.Windows.Forms.Button
    Friend WithEvents addNewEmployeesButton As System.Windows.Forms.Button
    Friend WithEvents addNewFeeCodesButton As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InstructionsTextBox = New System.Windows.Forms.TextBox
        Me.clearAllButton = New System.Windows.Forms.Button
        Me.ImportButton = New System.Windows.Forms.Button
        Me.ExportButton = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.feeCodeListView = New System.Windows.Forms.ListView
        Me.employeeListView = New System.Windows.Forms.ListView
        Me.jobNumberListView = New System.Windows.Forms.ListView
        Me.deletedSelectedFeeCodes = New System.Windows.Forms.Button
        Me.deleteSelectedEmployeeCodes = New System.Windows.Forms.Button
        Me.deleteSelectedJobNumberCodes = New System.Windows.Forms.Button
        Me.addNewJobNumbersButton = New System.Windows.Forms.Button
        Me.addNewEmployeesButton = New System.Windows.Forms.Button
        Me.addNewFeeCodesButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'InstructionsTextBox
        '
        Me.InstructionsTextBox.Location = New System.Drawing.Point(16, 16)
        Me.InstructionsTextBox.Multiline = True
        Me.InstructionsTextBox.Name = "InstructionsTextBox"
        Me.InstructionsTextBox.ReadOnly = True
        Me.InstructionsTextBox.Size = New System.Drawing.Size(320, 112)
        Me.InstructionsTextBox.TabIndex = 1
        Me.InstructionsTextBox.Text = "You can manage your bill codes here.  To delete an unused bill code, select it fr" & _
            "om the list, and click delete." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To replace a bill c" & _
            "ode universally, double-click it and edit it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can also export your bil" & _
            "l codes for use on another machine by another user, or import them from another " & _
            "machine or user.  (Clear first if you don't want all your old bill codes after im" & _
            "port.)"
        '
        'clearAllButton
        '
        Me.clearAllButton.Location = New System.Drawing.Point(88, 136)
        Me.clearAllButton.Name = "clearAllButton"
        Me.clearAllButton.TabIndex = 2
        Me.clearAllButton.Text = "Clear All"
        '
        'ImportButton
        '
        Me.ImportButton.Location = New System.Drawing.Point(176, 136)
        Me.ImportButton.Name = "ImportButton"
        Me.ImportButton.TabIndex = 3
        Me.ImportButton.Text = "Import"
        '
        'ExportButton
        '
        Me.ExportButton.Location = New System.Drawing.Point(264, 136)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.TabIndex = 4
        Me.ExportButton.Text = "Export"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(0, 168)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(352, 1)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'feeCodeListView
        '
        Me.feeCodeListView.Location = New System.Drawing.Point(16, 176)
        Me.feeCodeListView.Name = "feeCodeListView"
        Me.feeCodeListView.Size = New System.Drawing.Size(96, 160)
        Me.feeCodeListView.TabIndex = 6
        '
        'employeeListView
        '
        Me.employeeListView.Location = New System.Drawing.Point(128, 176)
        Me.employeeListView.Name = "employeeListView"
        Me.employeeListView.Size = New System.Drawing.Size(96, 160)
        Me.employeeListView.TabIndex = 7
        '
        'jobNumberListView
        '
        Me.jobNumberListView.Location = New System.Drawing.Point(240, 176)
        Me.jobNumberListView.Name = "jobNumberListView"
        Me.jobNumberListView.Size = New System.Drawing.Size(96, 160)
        Me.jobNumberListView.TabIndex = 8
        '
        'deletedSelectedFeeCodes
        '
        Me.deletedSelectedFeeCodes.Location = New System.Drawing.Point(17, 344)
        Me.deletedSelectedFeeCodes.Name = "deletedSelectedFeeCodes"
        Me.deletedSelectedFeeCodes.Size = New System.Drawing.Size(96, 23)
        Me.deletedSelectedFeeCodes.TabIndex = 9
        Me.deletedSelectedFeeCodes.Text = "Delete Selected"
        '
        'deleteSelectedEmployeeCodes
        '
        Me.deleteSelectedEmployeeCodes.Location = New System.Drawing.Point(129, 344)
        Me.deleteSelectedEmployeeCodes.Name = "deleteSelectedEmployeeCodes"
        Me.deleteSelectedEmployeeCodes.Size = New System.Drawing.Size(96, 23)
        Me.deleteSelectedEmployeeCodes.TabIndex = 10
        Me.deleteSelectedEmployeeCodes.Text = "Delete Selected"
        '
        'deleteSelectedJobNumberCodes
        '
        Me.deleteSelectedJobNumberCodes.Location = New System.Drawing.Point(241, 344)
        Me.deleteSelectedJobNumberCodes.Name = "deleteSelectedJobNumberCodes"
        Me.deleteSelectedJobNumberCodes.Size = New System.Drawing.Size(96, 23)
        Me.deleteSelectedJobNumberCodes.TabIndex = 11
        Me.deleteSelectedJobNumberCodes.Text = "Delete Selected"
        '
        'addNewJobNumbersButton
        '
        Me.addNewJobNumbersButton.Location = New System.Drawing.Point(241, 376)
        Me.addNewJobNumbersButton.Name = "addNewJobNumbersButton"
        Me.addNewJobNumbersButton.Size = New System.Drawing.Size(96, 23)
        Me.addNewJobNumbersButton.TabIndex = 12
        Me.addNewJobNumbersButton.Text = "Add New..."
        '
        'addNewEmployeesButton
        '
        Me.addNewEmployeesButton.Location = New System.Drawing.Point(129, 376)
        Me.addNewEmployeesButton.Name = "addNewEmployeesButton"
        Me.addNewEmployeesButton.Size = New System.Drawing.Size(96, 23)
        Me.addNewEmployeesButton.TabIndex = 13
        Me.addNewEmployeesButton.Text = "Add New..."
        '
        'addNewFeeCodesButton
        '
        Me.addNewFeeCodesButton.Location = New System.Drawing.Point(17, 376)
        Me.addNewFeeCodesButton.Name = "addNewFeeCodesButton"
        Me.addNewFeeCodesButton.Size = New System.Drawing.Size(96, 23)
        Me.addNewFeeCodesButton.TabIndex = 14
        Me.addNewFeeCodesButton.Text = "Add New..."
        '
        'BillCodeManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(352, 405)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.addNewFeeCodesButton, Me.addNewEmployeesButton, Me.addNewJobNumbersButton, Me.deleteSelectedJobNumberCodes, Me.deleteSelectedEmployeeCodes, Me.deletedSelectedFeeCodes, Me.jobNumberListView, Me.employeeListView, Me.feeCodeListView, Me.PictureBox1, Me.ExportButton, Me.ImportButton, Me.clearAllButton, Me.InstructionsTextBox})
        Me.Name = "BillCodeManager"
        Me.Text = "Bill Code Manager"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
