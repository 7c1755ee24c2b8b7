Namespace StopWatchPlus
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DebugDraggableWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mouseOffsetDisplay As System.Windows.Forms.Label
    Friend WithEvents mouseDownDisplay As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mousePositionDisplay As System.Windows.Forms.Label
    Friend WithEvents senderTopDisplay As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.mouseOffsetDisplay = New System.Windows.Forms.Label
        Me.mouseDownDisplay = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.mousePositionDisplay = New System.Windows.Forms.Label
        Me.senderTopDisplay = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(52, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mouse Down:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(49, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Mouse Offset:"
        '
        'mouseOffsetDisplay
        '
        Me.mouseOffsetDisplay.Location = New System.Drawing.Point(154, 68)
        Me.mouseOffsetDisplay.Name = "mouseOffsetDisplay"
        Me.mouseOffsetDisplay.TabIndex = 2
        Me.mouseOffsetDisplay.Text = "Label3"
        '
        'mouseDownDisplay
        '
        Me.mouseDownDisplay.Location = New System.Drawing.Point(156, 37)
        Me.mouseDownDisplay.Name = "mouseDownDisplay"
        Me.mouseDownDisplay.TabIndex = 3
        Me.mouseDownDisplay.Text = "Label4"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(51, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Mouse Position:"
        '
        'mousePositionDisplay
        '
        Me.mousePositionDisplay.Location = New System.Drawing.Point(157, 98)
        Me.mousePositionDisplay.Name = "mousePositionDisplay"
        Me.mousePositionDisplay.TabIndex = 4
        Me.mousePositionDisplay.Text = "Mouse Position:"
        '
        'senderTopDisplay
        '
        Me.senderTopDisplay.Location = New System.Drawing.Point(157, 128)
        Me.senderTopDisplay.Name = "senderTopDisplay"
        Me.senderTopDisplay.TabIndex = 4
        Me.senderTopDisplay.Text = "Sender Top"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(51, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Sender Top"
        '
        'DebugDraggableWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 157)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.mouseDownDisplay)
        Me.Controls.Add(Me.mouseOffsetDisplay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.mousePositionDisplay)
        Me.Controls.Add(Me.senderTopDisplay)
        Me.Controls.Add(Me.Label5)
        Me.Name = "DebugDraggableWindow"
        Me.Text = "DebugDraggableWindow"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
