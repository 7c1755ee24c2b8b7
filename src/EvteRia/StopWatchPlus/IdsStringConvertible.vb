' Contract for string-backed values: implementers parse text into themselves, check or correct
' partial input, compare, create new instances from text, copy themselves, and render back to a
' string.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsStringConvertible
	Sub parseInto(ByVal data As String)
	Function isPartialStringValid(ByVal partialString As String) As Boolean
	Function replacementStringForString(ByVal stringToBeCorrected As String) As String
	Function compareTo(ByVal item As Object) As Integer
	Function create(ByVal value As String) As IdsStringConvertible
	Function copy() As IdsStringConvertible
	Function toStringDS() As String
End Interface
End Namespace
