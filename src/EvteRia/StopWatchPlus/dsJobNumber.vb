' A job-number record item, built through its base class with the label "job number" and 10.
' create looks values up in the shared known-items registry, and copy returns the same instance.
Namespace StopWatchPlus.EvteRia.StopWatchPlus

Public Class dsJobNumber
    Inherits dsRecordItemSC

    Public Sub New(ByVal jobNumber As String)
        MyBase.New("job number", 10, jobNumber)
    End Sub

    Public Overrides Function create(ByVal value As String) As IdsStringConvertible
        Return (dsKnownRecordItems.KnownItems().getJobNumber(value))
    End Function

    Public Overrides Function copy() As IdsStringConvertible
        Return Me
    End Function
End Class

End Namespace
