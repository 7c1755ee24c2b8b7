' Contract for a row list that can select, edit, deselect and refresh rows by index and report the
' current selection.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsTimerBrowser
	Sub selectRow(ByVal index As Integer)
	Sub selectAndEditRow(ByVal index As Integer)
	Sub refresh()
	Sub deselectRow(ByVal index As Integer)
	ReadOnly Property selectedRow() As Integer
	ReadOnly Property selectedRows() As Integer()
End Interface
End Namespace
