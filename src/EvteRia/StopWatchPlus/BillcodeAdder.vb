Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class BillCodeAdder
    Inherits System.Windows.Forms.Form

    Private Shared _bca As BillCodeAdder

    ''' <summary>
    ''' One form is created on first use and reused by every later call.
    ''' </summary>
    Public Shared Function sharedInstance() As BillCodeAdder
        If (_bca Is Nothing) Then
            _bca = New BillCodeAdder()
        End If
        Return _bca
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected fieldName As String
    Public Shared Sub addCodesForFieldName(ByVal fieldName As String)
        sharedInstance().fieldName = fieldName
        sharedInstance().instructionsTextBox.Text = "To add new " + fieldName + "s, simply type them in the box below, separated by returns, then click the Add Codes button below."
        sharedInstance().Text = "Add New " + dsRecord.titleForFieldName(fieldName) + "s"
        sharedInstance().codesTextBox.Text = ""

        sharedInstance().ShowDialog(BillCodeManager.sharedBillCodeManager())
    End Sub

    Private Sub AddCodesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCodesButton.Click
        Dim codeStr As String
        ' Every line is passed on unchanged, blank lines and surrounding spaces included.
        For Each codeStr In codesTextBox.Lines
            dsKnownRecordItems.KnownItems().getCodeForColumnAndString(fieldName, codeStr)
        Next
        ' Setting the result ends the ShowDialog call without disposing the form, so the shared
        ' instance can be shown again; under Mono, hiding it instead leaves the other windows
        ' disabled.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
End Namespace
