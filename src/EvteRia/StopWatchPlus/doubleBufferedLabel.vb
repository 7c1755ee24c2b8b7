' A Label that paints itself entirely into an off-screen buffer, so redrawing its text does not
' flicker.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class doubleBufferedLabel
    Inherits System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

    End Sub

End Class
End Namespace
