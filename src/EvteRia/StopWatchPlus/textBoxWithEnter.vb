Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class textBoxWithEnter

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Claiming Enter as an input key lets KeyDown fire here instead of the form taking it. Enter
    ''' with a modifier held does not match.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If keyData.Equals(System.Windows.Forms.Keys.Enter) Then
            'Implies the Enter key is being pressed from keyboard or by means of SendKeys.Send("{enter}")
            Return True
        Else
            Return MyBase.IsInputKey(keyData)
        End If
    End Function


    private subscribers as ArrayList = new ArrayList()

    Private Sub notifyListeners()
        Dim listener as IdsControlWithEnterListener
        ' Listeners run in subscription order. A listener that subscribes or unsubscribes inside
        ' the loop makes the enumeration throw.
        For Each listener in subscribers
            listener.enterKeyPressed(Me)
        Next
    End Sub
    
    Public Sub subscribeToEnter(ByVal subscriber As IdsControlWithEnterListener)
        ' Duplicates are kept, so subscribing twice means two calls per Enter.
        subscribers.Add(subscriber)
    End Sub

    Public Sub unsubscribe(ByVal subscriber As IdsControlWithEnterListener)
        ' Removes only the first match, and does nothing if the subscriber is absent.
        subscribers.Remove(subscriber)
    End Sub

    Private Sub KeyIsDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode.Equals(System.Windows.Forms.Keys.Enter) Or e.KeyCode.Equals(System.Windows.Forms.Keys.Return) Or e.KeyCode.Equals(System.Windows.Forms.Keys.LineFeed) Then
            notifyListeners()
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
