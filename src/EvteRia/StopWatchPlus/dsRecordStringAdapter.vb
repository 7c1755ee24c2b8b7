' Exposes a dsRecord's fields as strings. Each getter formats the record's value with ToString,
' except the date, which uses toLocalizedString. Each setter passes the raw string to putItem
' under a fixed key and leaves any parsing to dsRecord. Writes change the wrapped record, which
' the record property returns.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsRecordStringAdapter
    Private _record As dsRecord

    Public Sub New(ByVal rec As dsRecord)

        _record = rec

    End Sub

    Public Property jobNumber() As String
        Get
            Return _record.jobNumber.ToString
        End Get
        Set(ByVal Value As String)
            ' These keys must match what putItem expects, and they differ from the property names
            ' ("job number" has a space; dateValue writes "date").
            _record.putItem("job number", Value)
        End Set
    End Property

    Public Property employee() As String
        Get
            Return _record.employee.ToString
        End Get
        Set(ByVal Value As String)
            _record.putItem("employee", Value)
        End Set
    End Property

    Public Property feeCode() As String
        Get
            Return _record.feeCode.ToString
        End Get
        Set(ByVal Value As String)
            _record.putItem("fee code", Value)
        End Set
    End Property

    Public Property description() As String
        Get
            Return _record.description.ToString
        End Get
        Set(ByVal Value As String)
            _record.putItem("description", Value)
        End Set
    End Property

    Public Property duration() As String
        Get
            Return _record.duration.ToString
        End Get
        Set(ByVal Value As String)
            _record.putItem("duration", Value)
        End Set
    End Property

    Public Property dateValue() As String
        Get
            Return _record.dateValue.toLocalizedString
        End Get
        Set(ByVal Value As String)
            _record.putItem("date", Value)
        End Set
    End Property

    Public ReadOnly Property [record]() As dsRecord
        Get
            Return _record
        End Get
    End Property

End Class
End Namespace
