' Contract for a time-sheet view that other code drives. It prints all rows or only the selection,
' shows total duration and entry count, places the edit cell, and highlights a column. It also
' refreshes, scrolls, reports or changes row selection by index, and toggles visibility.
namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsTimeSheetUI
	Sub print(Optional ByVal selectionOnly As Boolean = False)
	Sub setDurationDisplay(ByVal totalTime As String)
	Sub setEntryDisplay(ByVal number As String)
	Sub setEditLocation(ByVal row As Integer, ByVal column As Integer, ByVal selectContents As Boolean)
	Sub setHighlightedColumn(ByVal columnName As String)
	Sub refresh()
	Sub refreshTable()
	Sub selectRow(ByVal row As Integer, ByVal selectMultiple As Boolean)
	Sub selectRows(ByVal rows() As Integer)
	Sub deselectRow(ByVal row As Integer)
	Sub scrollToRow(ByVal row As Integer)
	ReadOnly Property selectedRow() As Integer
	ReadOnly Property selectedRows() As Integer()
	Property visible() As Boolean

End Interface

End Namespace
