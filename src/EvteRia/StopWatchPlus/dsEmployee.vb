Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Summary description for employee.
''' </summary>
Public Class dsEmployee
	Inherits dsRecordItemSC

	Public Sub New(ByVal employee As String)
		MyBase.New("employee", 4, employee)
	End Sub

	''' <summary>
	''' Resolved through dsKnownRecordItems rather than constructed here, which is what lets copy
	''' return Me.
	''' </summary>
	Public Overrides Function create(ByVal value As String) As IdsStringConvertible
		Return dsKnownRecordItems.KnownItems().getEmployee(value)
	End Function

	Public Overrides Function copy() As IdsStringConvertible
		'these are interned, so you can just return them.
		Return Me
	End Function
End Class
End Namespace
