Option Strict On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Summary description for feeCode.
''' </summary>
Public Class dsFeeCode
	Inherits dsRecordItemSC

	Public Sub New(ByVal feeCode As String)
		MyBase.New("fee code", 4, feeCode)
	End Sub

	''' <summary>
	''' Looked up through dsKnownRecordItems rather than constructed. Returning Me from copy depends
	''' on these instances being shared.
	''' </summary>
	Public Overrides Function create(ByVal value As String) As IdsStringConvertible
		Return dsKnownRecordItems.KnownItems().getFeeCode(value)
	End Function

	Public Overrides Function copy() As IdsStringConvertible
		'feeCode is interned so you can just return it
		Return Me
	End Function
End Class
End Namespace
