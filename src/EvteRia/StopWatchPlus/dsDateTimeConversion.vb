' Returns the local clock as milliseconds since the Unix epoch, measured from a local-time epoch
' that is cached on first use.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsDateTimeConversion

    Private Shared _localEpoch As System.DateTime

    Public Shared ReadOnly Property localEpoch() As System.DateTime
        Get
            If _localEpoch = System.DateTime.MinValue Then
                _localEpoch = System.TimeZone.CurrentTimeZone.ToLocalTime(New DateTime(1970, 1, 1, 0, 0, 0, 0))
            End If
            Return _localEpoch
        End Get
    End Property

    Public Shared Function currentTimeMillis() As Long
        Dim dateValue As DateTime = DateTime.Now
        ' Ticks are 100 ns, so dividing by 10000 gives milliseconds, and CType rounds the Double
        ' quotient.
        Return CType(((dateValue.Ticks - localEpoch.Ticks) / 10000), Long)
    End Function

End Class
End Namespace
