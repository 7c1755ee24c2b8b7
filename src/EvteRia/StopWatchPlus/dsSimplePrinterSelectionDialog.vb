Imports System.Drawing.Printing

Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Chooses one of the installed printers. ShowDialog returns OK for Preview and for Print, with
''' preview telling which, and Cancel for Cancel.
''' </summary>
Public Class dsSimplePrinterSelectionDialog
    Inherits System.Windows.Forms.Form

    Private _preview As Boolean = False

    Public Sub New(ByVal location As Point)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Location = location
        Dim printer As String
        For Each printer In PrinterSettings.InstalledPrinters
            printerComboBox.Items.Add(printer)
        Next
    End Sub

    Public Property PrinterName() As String
        Get
            Return printerComboBox.Text
        End Get
        Set(ByVal Value As String)
            printerComboBox.Text = Value
        End Set
    End Property

    Public ReadOnly Property preview() As Boolean
        Get
            Return _preview
        End Get
    End Property

    Private Sub previewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles previewButton.Click
        _preview = True
    End Sub

    Private Sub printButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles printButton.Click
        _preview = False
    End Sub

End Class
End Namespace
