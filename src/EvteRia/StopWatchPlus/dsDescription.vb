' Free-text record item named "description"; create and copy each build a new instance from the
' text rather than returning a shared one.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Summary description for description.
''' </summary>
Public Class dsDescription
	Inherits dsRecordItemSC

	Public Sub New(ByVal description As String)
		MyBase.New("description", 360, description)
	End Sub

	Public Overrides Function create(ByVal value As String) As IdsStringConvertible
		Return New dsDescription(value)
	End Function

	Public Overrides Function copy() As IdsStringConvertible
		Return New dsDescription(MyBase.ToString())
	End Function
End Class
End Namespace
