Namespace StopWatchPlus.EvteRia.StopWatchPlus
Partial Class comboBoxWithEnter
    Inherits System.Windows.Forms.ComboBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'Do not modify the following procedure
    'using the Component Designer.
    ' If modifying, do not use the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
End Namespace
