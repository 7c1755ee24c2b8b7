' Presents the shared time sheet to Windows Forms data binding as an IBindingList. Each read wraps
' a dsRecord in a new dsRecordStringAdapter. Each write unwraps an adapter back to its record and
' throws ClassCastException for any other type. Each instance registers itself as the time sheet's
' change listener, and OnListChanged raises ListChanged for bound controls. Sorting follows the
' time sheet's sortBy field name, searching throws, and FirstRowAdded fires when an insert leaves
' exactly one row.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTableDataSource
   Implements IEnumerable, ICollection, System.ComponentModel.IBindingList, IList

   ''' <summary>
   ''' Created around the shared time sheet on the first call and reused afterwards.
   ''' </summary>
   Public Shared Function sharedDataSource() As dsTableDataSource
      If (_sharedDataSource Is Nothing) Then
         _sharedDataSource = New dsTableDataSource(dsTimeSheet.sharedTimeSheet())
      End If
      Return (_sharedDataSource)
   End Function

   ''' <summary>
   ''' Returns fixed sample text for each known column name; names must match exactly, case
   ''' included, and any other name yields "Unknown column".
   ''' </summary>
   Public Shared Function sampleStringForColumn(ByVal colName As String) As String
      If colName.Equals("date") Then
         Return ("01/01/04")
      ElseIf colName.Equals("description") Then
         Return ("Did stuff")
      ElseIf colName.Equals("employee") Then
         Return ("MB")
      ElseIf colName.Equals("duration") Then
         Return ("01:00:00")
      ElseIf colName.Equals("fee code") Then
         Return ("PH")
      ElseIf colName.Equals("job number") Then
         Return ("ACME")
      Else
         Return ("Unknown column")
      End If
   End Function

   Protected Sub New(ByVal ts As dsTimeSheet)
      table = ts
      ' The time sheet's change notices are routed to this object; a later instance would replace
      ' it as the listener.
      table.changeListener = Me
   End Sub

   Private table As dsTimeSheet
   ' Used for singleton pattern.
   Private Shared _sharedDataSource As dsTableDataSource

#Region " IEnumerable "
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      ' Builds the full list of fresh adapters up front, so the enumerator is a snapshot: rows
      ' changed after this call are not seen, and each call gives new adapter objects.
      Dim base As IEnumerator = table.GetEnumerator
      Dim adapters As New ArrayList
      While base.MoveNext
         adapters.Add(New dsRecordStringAdapter(CType(base.Current, dsRecord)))
      End While
      Return (adapters.GetEnumerator)
   End Function
#End Region

#Region " ICollection "
   Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
      ' Records are first copied into a dsRecord array sized to the table and then wrapped; an
      ' empty table gives a zero-length array and copies nothing.
      Dim base As Array = New dsRecord(table.size() - 1) {}
      Dim adapters As New ArrayList
      table.CopyTo(base, 0)
      For Each record As dsRecord In base
         adapters.Add(New dsRecordStringAdapter(record))
      Next
      adapters.CopyTo(array, index)
   End Sub

   ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
      Get
         Return (False)
      End Get
   End Property

   ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
      Get
         ' Locks on the same object as the time sheet.
         Return (table.SyncRoot)
      End Get
   End Property
#End Region

#Region " IBindingList "
   ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
      Get
         Return (True)
      End Get
   End Property

   ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
      Get
         Return (False)
      End Get
   End Property

   ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
      Get
         Return (True)
      End Get
   End Property

   Public Sub AddIndex(ByVal pd As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
   End Sub

   Public Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
      ' Inserts through the shared time sheet and returns insertNew's result as it is, not wrapped
      ' in an adapter.
      Return (dsTimeSheet.sharedTimeSheet().insertNew())
   End Function

   Public Sub ApplySort(ByVal pd As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
      ' The descriptor's name is used as the sort field; the requested direction is dropped, and
      ' SortDirection always reports Ascending.
      dsTimeSheet.sharedTimeSheet().sortBy = pd.Name()
   End Sub

   Public Function Find(ByVal pd As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
      Throw New NotSupportedException
   End Function

   ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
      Get
         ' Counts as sorted whenever sortBy names a valid record field.
         Return (dsRecord.isValidField(table.sortBy))
      End Get
   End Property

   Public Sub RemoveIndex(ByVal pd As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
   End Sub

   Public Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
      dsTimeSheet.sharedTimeSheet().sortBy = "off"
   End Sub

   ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
      Get
         Return (System.ComponentModel.ListSortDirection.Ascending)
      End Get
   End Property

   ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
      Get
         ' Looks up the descriptor on the default record by the sortBy name, ignoring case; when
         ' nothing matches, the result is Nothing.
         Return (System.ComponentModel.TypeDescriptor.GetProperties(dsRecord.defaultRecord).Find(table.sortBy, True))
      End Get
   End Property

   ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
      Get
         Return (True)
      End Get
   End Property

   ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
      Get
         Return (False)
      End Get
   End Property

   ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
      Get
         Return (False)
      End Get
   End Property

   Public Event ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Implements System.ComponentModel.IBindingList.ListChanged
   ''' <summary>
   ''' Raises ListChanged to bound controls; it is overridable so subclasses can add work.
   ''' </summary>
   Public Overridable Sub OnListChanged(ByVal e As System.ComponentModel.ListChangedEventArgs)
      RaiseEvent ListChanged(Me, e)
   End Sub
#End Region

#Region " IList "
   ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
      Get
         Return (table.size)
      End Get
   End Property

   ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
      Get
         Return False
      End Get
   End Property

   ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
      Get
         Return False
      End Get
   End Property

   Public Event FirstRowAdded()
   Public Function Add(ByVal record As Object) As Integer Implements System.Collections.IList.Add

      ' Only adapters are accepted; the wrapped record goes into the time sheet at the index the
      ' time sheet chooses, and that index is returned.
      If TypeOf record Is dsRecordStringAdapter Then
         Dim ind As Integer = table.insert(DirectCast(record, dsRecordStringAdapter).record())
         ' Count is read after the insert, so the event fires when the table goes from empty to
         ' one row.
         If Count = 1 Then
            RaiseEvent FirstRowAdded()
         End If
         Return (ind)
      End If

      Throw New ClassCastException
   End Function

   Public Sub Remove(ByVal record As Object) Implements System.Collections.IList.Remove
      ' IndexOf throws for anything that is not an adapter, so Remove accepts the same type as
      ' Add.
      table.delete(IndexOf(record))
   End Sub

   Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
      ' An index of -1 is ignored.
      If index = -1 Then Exit Sub
      table.delete(index)
   End Sub

   Public Sub RemoveRows(ByVal rows As ArrayList)
      Dim i As Integer = 0
      ' The ArrayList items are converted to Integer and deleted in a single call; an empty list
      ' gives a zero-length array.
      Dim rowIndices(rows.Count - 1) As Integer
      For i = 0 To rows.Count - 1
         rowIndices(i) = CInt(rows.Item(i))
      Next
      table.deleteRows(rowIndices)
      RemoveAt(-1)
   End Sub

   Public Default Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
      Get
         ' Each read wraps the record in a new adapter, so two reads of the same row return
         ' different objects.
         Return (New dsRecordStringAdapter(table(index)))
      End Get
      Set(ByVal Value As Object)
         If TypeOf Value Is dsRecordStringAdapter Then
            table(index) = DirectCast(Value, dsRecordStringAdapter).record()
            Exit Property
         End If
         Throw New ClassCastException
      End Set
   End Property

   Public Sub Insert(ByVal index As Integer, ByVal record As Object) Implements System.Collections.IList.Insert
      ' Unlike Add, Item and IndexOf, Insert takes a bare dsRecord rather than an adapter; the
      ' first-row event follows the same rule as in Add.
      If TypeOf record Is dsRecord Then
         table.insertInRows(DirectCast(record, dsRecord), index)
         If Count = 1 Then
            RaiseEvent FirstRowAdded()
         End If
      Else
         Throw New ClassCastException
      End If
   End Sub

   Public Function IndexOf(ByVal record As Object) As Integer Implements System.Collections.IList.IndexOf
      If TypeOf record Is dsRecordStringAdapter Then
         Return (table.indexOf(DirectCast(record, dsRecordStringAdapter).record))
      End If
      Throw New ClassCastException
   End Function


   Public Function Contains(ByVal record As Object) As Boolean Implements System.Collections.IList.Contains
      Return (IndexOf(record) >= 0)
   End Function

   Public Sub Clear() Implements System.Collections.IList.Clear
      table.clear()
   End Sub
#End Region

End Class
End Namespace
