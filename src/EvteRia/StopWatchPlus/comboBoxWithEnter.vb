' A control that passes the Enter key on to registered listeners. IsInputKey claims Enter so it
' reaches this control's KeyDown handler. KeyIsDown then calls enterKeyPressed on each subscriber
' in the order they subscribed and marks the key handled.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class comboBoxWithEnter

    ''' <summary>
    ''' Holds IdsControlWithEnterListener objects and allows duplicates, so a listener subscribed
    ''' twice is called twice and one unsubscribe removes only its first entry.
    ''' </summary>
    Private subscribers As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData.Equals(Keys.Enter) Then
            Return True
        Else
            Return MyBase.IsInputKey(keyData)
        End If
    End Function

    Private Sub notifyListeners()
        For Each subscriber As Object In subscribers
            CType(subscriber, IdsControlWithEnterListener).enterKeyPressed(Me)
        Next
    End Sub

    Public Sub subscribeToEnter(ByVal subscriber As IdsControlWithEnterListener)
        subscribers.Add(subscriber)
    End Sub

    Public Sub unsubscribe(ByVal subscriber As IdsControlWithEnterListener)
        subscribers.Remove(subscriber)
    End Sub

    Private Sub KeyIsDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode.Equals(Keys.Enter) Or e.KeyCode.Equals(Keys.Return) Or e.KeyCode.Equals(Keys.LineFeed) Then
            notifyListeners()
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
