' Keeps the time-sheet rows as dsRecord objects in one ArrayList ordered by the column named in
' sortBy, with one shared instance handed out by sharedTimeSheet. The public editing methods wrap
' each change (insert, delete, set cell, change sort) in a command and hand it to the UndoManager,
' while the matching WithoutUndoRegistration methods change the list directly. Row changes mark
' the sheet dirty and tell changeListener through OnListChanged so a bound table redraws. Inserted
' records are hooked so their own field edits come back through recordDataChanged, and the hook is
' removed when a row is deleted.
Option Explicit On

Imports System.ComponentModel
Imports System.Collections

Namespace StopWatchPlus.EvteRia.StopWatchPlus
	Public Class dsTimeSheet
		Implements System.Collections.IComparer

		''' <summary>
		''' Holds the undo and redo steps for this sheet; the public editing methods add their
		''' command here instead of changing the list themselves.
		''' </summary>
		Private um As New UndoManager()
		''' <summary>
		''' Column name the rows are ordered by; a name that dsRecord.isValidField rejects is turned
		''' into SORTING_OFF by setSortByWithoutReordering and by compare.
		''' </summary>
		Private _sortBy As String = "date"


		Public Const SORTING_OFF As String = "off"
		''' <summary>
		''' Rows in display order; reorderList and listOrdering replace this list outright, so a
		''' reference taken before a resort no longer follows the rows.
		''' </summary>
		Private sortedList As ArrayList
		Private dirty As Boolean
		''' <summary>
		''' Set False while insertRecordsFromStringWithoutUndoRegistration parses and set True only
		''' after every line parsed, so it stays False if a parse error is thrown.
		''' </summary>
		Public canBeSaved As Boolean = True 'True if this tableSource can be saved in its current state

		Private Shared _sharedTimeSheet As dsTimeSheet
		''' <summary>
		''' Creates the shared sheet on first call; the constructor is Protected, so other code gets
		''' the sheet from here.
		''' </summary>
		Public Shared Function sharedTimeSheet() As dsTimeSheet
			If _sharedTimeSheet Is Nothing Then _sharedTimeSheet = New dsTimeSheet
			Return _sharedTimeSheet
		End Function

		Private _changeListener As dsTableDataSource
		Public Property changeListener() As dsTableDataSource
			'# changeListener is the dsTableDataSource that is listening for changes to the data.
			'# This property enables it to be specified.  Typically this is done implicitly when
			'# the changeListener adds itself as a change listener when created.
			Get
				Return _changeListener
			End Get
			Set(ByVal Value As dsTableDataSource)
				_changeListener = Value
			End Set
		End Property

		''' <summary>
		''' Handler hooked to each record's recordModified when it is inserted. It logs the field
		''' change, with its old and new value, as a setCellCommand at the record's current row in
		''' the undo manager, then tells the listener that row changed.
		''' </summary>
		Public Sub recordDataChanged(ByVal record As dsRecord, ByVal fieldName As String, ByVal oldValue As String, ByVal newValue As String)
			dirty = True
			Dim index As Integer = indexOf(record)
			Dim cmd As New setCellCommand(Me, index, fieldName, newValue, True, oldValue)
			um.addEdit(cmd)
			If Not changeListener Is Nothing Then
				changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.ItemChanged, index))
			End If
		End Sub

		Public ReadOnly Property SyncRoot() As Object
			Get
				Return sortedList.SyncRoot
			End Get
		End Property

		Public Function GetEnumerator() As System.Collections.IEnumerator
			Return sortedList.GetEnumerator()
		End Function

		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
			sortedList.CopyTo(array, index)
		End Sub

		Protected Sub New()
			sortedList = New ArrayList(20)
		End Sub

		Public Function canRedo() As Boolean
			Return um.canRedo()
		End Function

		Public Function canUndo() As Boolean
			Return um.canUndo()
		End Function

		''' <summary>
		''' Removes every row through deleteRows, so the whole clear is one undoable step, then
		''' sends a single Reset notice.
		''' </summary>
		Public Sub clear()
			If Not sortedList Is Nothing Then
				Dim count As Integer = sortedList.Count
				If count > 0 Then
					' Rows are listed 0..count-1, and deleteRows subtracts each one's position, so
					' every delete targets index 0; three rows give deletes at 0, 0, 0.
					Dim rows(count - 1) As Integer
					For i As Integer = 0 To count - 1
						rows(i) = i
					Next i

					deleteRows(rows)
				End If

				If Not changeListener Is Nothing Then
					changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, 0))
				End If
			End If
		End Sub

		''' <summary>
		''' Empties the list with no undo entry, walking from the last row down so each RemoveAt
		''' leaves the indexes still to visit unchanged.
		''' </summary>
		Public Sub clearWithoutUndoRegistration()
			If Not sortedList Is Nothing Then
				Dim count As Integer = sortedList.Count
				If count > 0 Then
					For i As Integer = count - 1 To 0 Step -1
						deleteWithoutUndoRegistration(i)
					Next
				End If

				If Not changeListener Is Nothing Then
					changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, 0))
				End If
			End If
		End Sub

		Public Sub delete(ByVal rowIndex As Integer)
			Dim cmd As New deleteCommand(Me, rowIndex)
			um.addEdit(cmd)
		End Sub

		''' <summary>
		''' Groups the deletes into one CompoundEdit so a single undo restores them all. Rows must
		''' be distinct and ascending: each earlier delete shifts later rows up by one, so row i is
		''' reduced by i; rows 2, 5, 7 become deletes at 2, 4, 5.
		''' </summary>
		Public Sub deleteRows(ByVal rows() As Integer)
			Dim c As New CompoundEdit()
			For i As Integer = 0 To rows.Length - 1
				Dim cmd As New deleteCommand(Me, rows(i) - i)
				c.addEdit(cmd)
			Next i
			c.endEdit()
			um.addEdit(c)
		End Sub

		''' <summary>
		''' Removes the row, marks the sheet dirty and unhooks recordDataChanged so later edits to
		''' the returned record no longer reach this sheet. The ItemDeleted notice goes to
		''' dsTableDataSource.sharedDataSource() rather than to changeListener.
		''' </summary>
		Public Function deleteWithoutUndoRegistration(ByVal index As Integer) As dsRecord
			Dim out As dsRecord = CType(sortedList(index), dsRecord)
			sortedList.RemoveAt(index)

			dirty = True

			RemoveHandler out.recordModified, New dsRecord.dataModified(AddressOf recordDataChanged)
			dsTableDataSource.sharedDataSource().OnListChanged(New ListChangedEventArgs(ListChangedType.ItemDeleted, index))
			Return out
		End Function

		Public Function indexOf(ByVal rec As dsRecord) As Integer
			Return sortedList.IndexOf(rec)
		End Function

		Public Function indexOf(ByVal rec As dsRecord, ByVal startIndex As Integer) As Integer
			Return sortedList.IndexOf(rec, startIndex)
		End Function

		Public Function lastIndexOf(ByVal rec As dsRecord) As Integer
			Return sortedList.LastIndexOf(rec)
		End Function

		''' <summary>
		''' Parses and inserts all lines, then registers the whole batch as one undoable edit.
		''' </summary>
		Public Sub insertRecordsFromString(ByVal records As String)
			Dim c As CompoundEdit = insertRecordsFromStringWithoutUndoRegistration(records)
			um.addEdit(c)
			dirty = True
		End Sub

		''' <summary>
		''' Splits the text into lines, parses each non-empty line with dsRecord.fromString and
		''' wraps it in an insertCommand collected in the returned CompoundEdit, which the caller
		''' may register with the undo manager or not.
		''' </summary>
		Public Function insertRecordsFromStringWithoutUndoRegistration(ByVal records As String) As CompoundEdit
			Dim c As New CompoundEdit()
			Dim recordsLength As Integer = records.Length
			Dim lineNumber As Integer = 1

			' In VB "\n" is the two characters backslash and n, not a newline; if splitting on it
			' leaves one piece, vbCrLf is tried and then vbLf, and if none of them splits, the
			' whole text is one line.
			Dim differentNewlineString As String = "\n" 'In case things don't work, we have a couple backup plans

			canBeSaved = False
			Dim lineArray As Array = dsFileUtil.parseStringArray(records, differentNewlineString, True)
			If lineArray.GetLength(0) = 1 Then 'If we haven't found a newline
				differentNewlineString = vbCrLf
				Dim newLineArray As Array = dsFileUtil.parseStringArray(records, differentNewlineString, True)
				If newLineArray.Length > 1 Then
					lineArray = newLineArray
				Else
					differentNewlineString = vbLf
					newLineArray = dsFileUtil.parseStringArray(records, differentNewlineString, True)
					If newLineArray.Length > 1 Then
						lineArray = newLineArray
					End If
				End If
			End If

			' lineNumber counts only non-empty lines, so a parse error is tagged with the failing
			' record's place among non-empty lines, and blank lines before it are not counted.
			For Each line As String In lineArray
				If line.Length > 0 Then
					Dim rec As dsRecord
					Try
						rec = dsRecord.fromString(line)
					Catch e As dsParseException
						e.lineNumberString = lineNumber.ToString()
						Throw
					End Try
					Dim cmd As New insertCommand(Me, rec)
					c.addEdit(cmd)
					lineNumber += 1
				End If
			Next line
			dirty = True
			c.endEdit()
			canBeSaved = True
			Return c
		End Function

		''' <summary>
		''' Returns the row index the insertCommand chose.
		''' </summary>
		Public Function insert(ByVal rec As dsRecord) As Integer
			Dim cmd As New insertCommand(Me, rec)
			um.addEdit(cmd)
			Return cmd.index
		End Function

		''' <summary>
		''' Finds the row for rec and inserts it there with no undo entry; with an empty sheet rec
		''' goes to row 0, and with an invalid sortBy it is appended.
		''' </summary>
		Public Function insertWithoutUndoRegistration(ByVal rec As dsRecord) As Integer
			Dim ind As Integer

			Dim len As Integer = sortedList.Count
			If len = 0 Then
				ind = 0
			Else
				If Not dsRecord.isValidField(sortBy) Then
					ind = len
				Else
					' compare breaks key ties by list position and never returns 0 for a rec that
					' is not yet listed, so the search usually misses and returns the complement
					' of the insertion point; ind = -1 - target turns, for example, -4 into row 3.
					' A hit falls back to insertPosition.
					Dim target As Integer = System.Array.BinarySearch(sortedList.ToArray(), rec, Me)
					If target >= 0 Then
						ind = insertPosition(target, len, rec, sortedList)
					Else
						ind = -1 - target
					End If
				End If
			End If

			insertInRowsWithoutUndoRegistration(rec, ind)

			Return ind
		End Function

		''' <summary>
		''' Builds an empty record dated now with zero time and the blank employee, job number and
		''' fee code from dsKnownRecordItems, inserts it with undo and returns it.
		''' </summary>
		Public Function insertNew() As dsRecord
			Dim knownItems As dsKnownRecordItems = dsKnownRecordItems.KnownItems()
			Dim rec As New dsRecord(New dsDate(Now()), New dsTime(0), knownItems.getEmployee(""), knownItems.getJobNumber(""), knownItems.getFeeCode(""), New dsDescription(""))
			insert(rec)
			dirty = True
			Return rec
		End Function

		''' <summary>
		''' Gives 0 for an empty sheet, the end with sorting off, and otherwise the row after any
		''' rows with an equal key.
		''' </summary>
		Public Function insertPosition(ByVal newItem As dsRecord) As Integer
			If size() = 0 Then
				Return 0
			ElseIf sortBy.Equals(SORTING_OFF) Then
				Return size()
			Else
				' The window runs from before the first row to past the last, so either end can
				' come back.
				Return insertPosition(-1, size(), newItem, sortedList)
			End If
		End Function

		''' <summary>
		''' Recursive binary search over the window (startIndex, toIndex]; equal keys move
		''' startIndex up, so new rows land after equal ones. Keys 1, 3, 5 with new key 4: window
		''' -1..3 probes row 1 (3 &lt; 4) giving 1..3, then row 2 (5 &gt; 4) giving 1..2, whose
		''' width of 1 ends the search and returns 2.
		''' </summary>
		Private Function insertPosition(ByVal startIndex As Integer, ByVal toIndex As Integer, ByVal newItem As dsRecord, ByVal list As ArrayList) As Integer
			If startIndex >= toIndex Then
				Return startIndex
			End If

			Dim index As Integer = (startIndex + toIndex) \ 2

			Dim indexItem As IdsStringConvertible = CType(list(index), dsRecord).getItem(sortBy)
			Dim newItemKey As IdsStringConvertible = newItem.getItem(sortBy)
			Dim indexArrangement As Integer = indexItem.compareTo(newItemKey)

			If indexArrangement > 0 Then
				'Keep lower half
				toIndex = index
			ElseIf indexArrangement < 0 Then
				'Keep upper half
				startIndex = index
			Else
				'Found it . . . this case bitter in my algorithm,
				'so we can have the same case in both sides of the
				'same conditional
				startIndex = index
			End If

			' A window of width one has no unprobed row left, so toIndex is the insertion point.
			If toIndex - startIndex >= 2 Then
				Return insertPosition(startIndex, toIndex, newItem, list)
			End If

			Return toIndex
		End Function

		''' <summary>
		''' Returns rec.clone rather than the stored object; Item and getCell read the stored row
		''' itself.
		''' </summary>
		Public Function row(ByVal rowIndex As Integer) As dsRecord
			Dim rec As dsRecord = CType(sortedList(rowIndex), dsRecord)
			Return rec.clone
		End Function

		Public Function getCell(ByVal rowIndex As Integer, ByVal columnName As String) As IdsStringConvertible
			Return CType(sortedList(rowIndex), dsRecord).getItem(columnName)
		End Function

		''' <summary>
		''' Get returns the stored record. Set replaces the row with a delete and an insert at the
		''' same index, grouped in one CompoundEdit so a single undo brings back the old record; the
		''' insert keeps the given index, not the sorted position.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As dsRecord
			Get
				Return CType(sortedList(index), dsRecord)
			End Get
			Set(ByVal Value As dsRecord)
				Dim edit As New CompoundEdit()
				Dim deletion As New deleteCommand(Me, index)
				Dim insertion As New insertCommand(Me, Value, index)
				edit.addEdit(deletion)
				edit.addEdit(insertion)
				edit.endEdit()
				um.addEdit(edit)
			End Set
		End Property

		Public Sub insertInRows(ByVal value As dsRecord, ByVal index As Integer)
			Dim cmd As New insertCommand(Me, value, index)
			um.addEdit(cmd)
		End Sub

		''' <summary>
		''' Inserts at the given index without checking the sort order, then hooks recordDataChanged
		''' so later field edits on rec get undo entries.
		''' </summary>
		Public Sub insertInRowsWithoutUndoRegistration(ByVal rec As dsRecord, ByVal index As Integer)
			sortedList.Insert(index, rec)
			dirty = True
			AddHandler rec.recordModified, New dsRecord.dataModified(AddressOf recordDataChanged)
			If Not changeListener Is Nothing Then
				changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.ItemAdded, index))
			End If
		End Sub

		Public Function isDirty() As Boolean
			Return dirty
		End Function

		Public Property listOrdering() As ArrayList
			Get
				Return sortedList
			End Get
			Set(ByVal NewOrder As ArrayList)
				sortedList = NewOrder
			End Set
		End Property

		Protected Sub remove(ByVal rowIndex As Integer)
			delete(rowIndex)
		End Sub

		''' <summary>
		''' Sorts a copy, so sortedList keeps the old order while compare runs; compare's tie-break
		''' by indexOf then keeps rows with equal keys in their previous order, which Array.Sort
		''' alone does not guarantee.
		''' </summary>
		Private Sub reorderList()
			Dim arr As Object() = sortedList.ToArray()

			System.Array.Sort(arr, Me)

			sortedList = New ArrayList(arr)
		End Sub

		Public Sub resort()
			reorderList()
		End Sub

		''' <summary>
		''' Registers the resort as a resortCommand so it can be undone.
		''' </summary>
		Public Sub resortBecauseSortByColumnEdited()
			Dim cmd As New resortCommand(Me)
			um.addEdit(cmd)
		End Sub

		Public Sub resortInformingChangeListener()
			resort()
			If Not changeListener Is Nothing Then
				changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, 0))
			End If
		End Sub

		Public Sub setDirty(ByVal dirty As Boolean)
			Me.dirty = dirty
		End Sub

		''' <summary>
		''' Asks the current item to create the new value; if create returns the same object, the
		''' edit is dropped without an undo entry.
		''' </summary>
		Public Sub setCell(ByVal rowIndex As Integer, ByVal columnName As String, ByVal value As String)
			Dim old As IdsStringConvertible = getCell(rowIndex, columnName)
			Dim newO As IdsStringConvertible = old.create(value)
			If old Is newO Then Exit Sub
			Dim c As New setCellCommand(Me, rowIndex, columnName, value, False, Nothing)
			um.addEdit(c)
		End Sub

		''' <summary>
		''' Writes straight into the stored record and returns the item it replaced. The console
		''' line reads the value back through row, which is a clone.
		''' </summary>
		Public Function setCellWithoutUndoRegistration(ByVal rowIndex As Integer, ByVal columnName As String, ByVal newValue As String) As IdsStringConvertible
			Dim rec As dsRecord = CType(sortedList(rowIndex), dsRecord)
			dirty = True
			Dim previousItem As IdsStringConvertible = rec.putItem(columnName, newValue)
			Console.Out.WriteLine("setCell: " & rowIndex.ToString() & ", " & columnName & " -- " & Convert.ToString(row(rowIndex).getItem(columnName)))
			If Not changeListener Is Nothing Then
				changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.ItemChanged, rowIndex))
			End If
			Return previousItem
		End Function

		Public Property sortBy() As String
			Get
				Return _sortBy
			End Get
			Set(ByVal newColumnName As String)
				Dim c As New sortCommand(Me, newColumnName)
				um.addEdit(c)
			End Set
		End Property


		''' <summary>
		''' Changes only the sort column name, not the row order; a name dsRecord.isValidField
		''' rejects becomes SORTING_OFF. It marks the preferences and the sheet dirty and returns
		''' the previous name.
		''' </summary>
		Public Function setSortByWithoutReordering(ByVal columnName As String, Optional ByVal tellChangeListener As Boolean = True) As String
			Dim out As String = _sortBy
			If Not dsRecord.isValidField(columnName) Then
				columnName = SORTING_OFF
			End If
			_sortBy = columnName
			dsPreferences.Prefs.dirty = True
			dirty = True

			If tellChangeListener Then
				If Not changeListener Is Nothing Then
					changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, 0))
				End If
			End If
			Return out
		End Function

		Public Function setSortByWithoutUndoRegistration(ByVal columnName As String) As String
			'changes sort to be based on the field(item) with the given name.
			Dim old As String = setSortByWithoutReordering(columnName, False)
			' Compares the requested name, before any switch to SORTING_OFF, with the old one; if
			' they are equal the order already matches.
			If columnName.Equals(old) Then Return old 'Nothing to do

			reorderList()

			If Not changeListener Is Nothing Then
				changeListener.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, 0))
			End If
			Return old
		End Function

		Public Function size() As Integer
			Return sortedList.Count
		End Function

		Public Overrides Function toString() As String
			Dim count As Integer = sortedList.Count
			Dim out As String = ""
			For i As Integer = 0 To count - 1
				out = out & CType(sortedList(i), dsRecord).ToString & vbCrLf
			Next i
			Return out
		End Function

		Public Sub redo()
			um.redo()
		End Sub

		Public Sub undo()
			um.undo()
		End Sub

		Public Function redoPresentationName() As String
			Return um.getRedoPresentationName()
		End Function

		Public Function undoPresentationName() As String
			Return um.getUndoPresentationName()
		End Function

		Public Function undoManager() As UndoManager
			Return um
		End Function

		''' <summary>
		''' Comparer used by reorderList and insertWithoutUndoRegistration; it orders records by
		''' their sortBy items' compareTo. An invalid sortBy is switched to SORTING_OFF here as a
		''' side effect, and arguments that are not dsRecords throw ClassCastException.
		''' </summary>
		Public Overridable Overloads Function compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
			Dim n1 As IdsStringConvertible = Nothing
			Dim n2 As IdsStringConvertible = Nothing

			If TypeOf a Is dsRecord And TypeOf b Is dsRecord Then
				If dsRecord.isValidField(sortBy) Then
					n1 = CType(a, dsRecord).getItem(sortBy)
					n2 = CType(b, dsRecord).getItem(sortBy)
				Else
					'Invalid sortBy choice, let's just turn off sorting
					_sortBy = SORTING_OFF
				End If
			Else
				Throw New ClassCastException()
			End If

			Dim result As Integer
			If sortBy Is SORTING_OFF Then
				result = 0
			Else
				result = n1.compareTo(n2)
			End If

			' Equal keys, or sorting off, fall back to list position; a record missing from the
			' list (indexOf gives -1) ranks after a listed one, so a at -1 gives 1.
			If result = 0 Then
				'if equal, compare indexes
				Dim ai As Integer = indexOf(CType(a, dsRecord))
				Dim bi As Integer = indexOf(CType(b, dsRecord))

				Dim indexOrder As Integer
				If ai = -1 Then
					indexOrder = 1
				ElseIf bi = -1 Then
					indexOrder = -1
				Else
					indexOrder = ai.CompareTo(bi)
				End If

				Return indexOrder
			Else
				Return result
			End If
		End Function
	End Class 'dsTimeSheet
End Namespace
