' Keeps the program's shared sets of known employees, fee codes and job numbers, each a SortedList
' from an item's ToString text to the item, reached through listsByColumn by the column names
' "employee", "fee code" and "job number". The getEmployee, getFeeCode and getJobNumber lookups by
' text add values not yet seen, and removeItem, replaceItem and clear take values away. Every
' change rebuilds that set's string ArrayList and then calls listChanged on each subscriber of the
' set, which also marks dsPreferences dirty. Subscribers register with an identifier that is
' handed back on each notification. toXML and initWithXML save and reload the three sets as lists
' of code elements.
Namespace StopWatchPlus.EvteRia.StopWatchPlus

Public Class dsKnownRecordItems
    Implements IdsXMLCreatable

    ''' <summary>
    ''' Instance handed out by KnownItems; the constructor is public, so other instances can still
    ''' be made apart from this one.
    ''' </summary>
    Private Shared sharedKRI As dsKnownRecordItems
	''' <summary>
	''' Keyed by the item's ToString text, so any lookup by index follows the list's sorted key
	''' order.
	''' </summary>
	Private employees As SortedList
	Private feeCodes As SortedList
	Private jobNumbers As SortedList
	''' <summary>
	''' Snapshots of the item strings that are replaced with a new ArrayList on each change rather
	''' than edited, so a caller holding an old reference keeps the old contents until a
	''' notification prompts it to fetch the new one.
	''' </summary>
	Public employeeStrings_ As ArrayList
	Public feeCodeStrings_ As ArrayList
	Public jobNumberStrings_ As ArrayList
	''' <summary>
	''' Returned for empty text by the lookups by text and never stored in the sorted lists, so
	''' every empty request gets this same instance.
	''' </summary>
	Private blankEmployee As New dsEmployee("")
	Private blankFeeCode As New dsFeeCode("")
	Private blankJobNumber As New dsJobNumber("")
	''' <summary>
	''' Each maps a subscriber to the identifier it registered with, and that identifier is passed
	''' back in its listChanged call.
	''' </summary>
	Private empSubscriberHash As New Hashtable
	Private feeSubscriberHash As New Hashtable
	Private jobSubscriberHash As New Hashtable

	''' <summary>
	''' Callers must pass one of the three exact keys added in the constructor;
	''' getItemBeginningWithString is the only method that returns Nothing for any other name.
	''' </summary>
	Private listsByColumn As HashTable

    ''' <summary>
    ''' Creates the shared instance on the first call and returns that same instance afterwards.
    ''' </summary>
    Public Shared Function KnownItems() As dsKnownRecordItems
        If sharedKRI Is Nothing Then
            sharedKRI = New dsKnownRecordItems
        End If
        Return sharedKRI
    End Function

	Public Sub New()
		employees = New SortedList
		feeCodes = New SortedList
		jobNumbers = New SortedList
		employeeStrings_ = New ArrayList
		feeCodeStrings_ = New ArrayList
		jobNumberStrings_ = New ArrayList
		listsByColumn = New Hashtable(3)
		listsByColumn.Add("employee", employees)
		listsByColumn.Add("fee code", feeCodes)
		listsByColumn.Add("job number", jobNumbers)
	End Sub

	''' <summary>
	''' Empties all three sets, then rebuilds each string snapshot and notifies each set's
	''' subscribers, so bound views receive empty lists.
	''' </summary>
	Public Sub clear()
		employees.Clear()
		feeCodes.Clear()
		jobNumbers.Clear()
		employeeStrings_ = Me.getEmployeeStrings
		jobNumberStrings_ = Me.getJobNumberStrings
		feeCodeStrings_ = Me.getFeeCodeStrings
		notifySubscribersOfListChange(empSubscriberHash)
		notifySubscribersOfListChange(jobSubscriberHash)
		notifySubscribersOfListChange(feeSubscriberHash)

	End Sub

	''' <summary>
	''' True only when removeItem found an item at index.
	''' </summary>
	Public Function deleteItem(ByVal columnName As String, ByVal index As Integer) As Boolean

		If removeItem(columnName, index) Is Nothing Then
			Return False
		End If

		Return True

	End Function
	
	''' <summary>
	''' Removes by position in sorted key order; an index outside 0 to Count-1 changes nothing,
	''' notifies no one and returns Nothing.
	''' </summary>
	Public Function removeItem(ByVal columnName As String, ByVal index As Integer) As IdsStringConvertible
		Dim list As SortedList = listsByColumn.Item(columnName)

		If index >= 0 And index < list.Count Then
			Dim item As IdsStringConvertible = list.GetByIndex(index)
			list.RemoveAt(index)

			If columnName.Equals("job number") Then
				' A new string list, as an addition gives, so the boxes bound to the old one
				' take it.
				jobNumberStrings_ = Me.getJobNumberStrings
				notifySubscribersOfListChange(jobSubscriberHash)
			ElseIf columnName.Equals("fee code") Then
				feeCodeStrings_ = Me.getFeeCodeStrings
				notifySubscribersOfListChange(feeSubscriberHash)
			ElseIf columnName.Equals("employee") Then
				employeeStrings_ = Me.getEmployeeStrings
				notifySubscribersOfListChange(empSubscriberHash)
			End If

			Return item
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Counts the string snapshot rather than the sorted list; a column name that matches none of
	''' the three falls through and returns the Integer default 0.
	''' </summary>
	Public Function itemCount(ByVal columnName As String) As Integer

		If columnName.Equals("employee") = True Then
			Return employeeStrings_.Count()
		ElseIf columnName.Equals("fee code") = True Then
			Return feeCodeStrings_.Count
		ElseIf columnName.Equals("job number") = True Then
			Return jobNumberStrings_.Count()
		End If

	End Function

	''' <summary>
	''' Empty text returns the shared blank item. Otherwise the text is looked up as given, and if
	''' it is absent a new item is built and its ToString text becomes the key. If that key already
	''' exists, the existing item is returned; only a new key is added and announced, and the other
	''' branch just rebuilds the snapshot.
	''' </summary>
	Public Function getEmployee(ByVal employeeStr As String) As dsEmployee

		If employeeStr.Equals("") Then
			Return blankEmployee
		Else
			If employees.Contains(employeeStr) = False Then
				Dim added As New dsEmployee(employeeStr)
				employeeStr = added.ToString
				If employees.Contains(employeeStr) = False Then
					employees.Add(added.ToString, added)
					employeeStrings_ = Me.getEmployeeStrings
					notifySubscribersOfListChange(empSubscriberHash)
				Else
					employeeStrings_ = Me.getEmployeeStrings
				End If

			End If
		End If
		Return employees.Item(employeeStr)
	End Function

	''' <summary>
	''' Same flow as getEmployee, over the fee code set.
	''' </summary>
	Public Function getFeeCode(ByVal feeCodeStr As String) As dsFeeCode

		If feeCodeStr.Equals("") Then
			Return blankFeeCode
		Else
			If feeCodes.Contains(feeCodeStr) = False Then
				Dim added As New dsFeeCode(feeCodeStr)
				feeCodeStr = added.ToString()
				If feeCodes.Contains(feeCodeStr) = False Then
					feeCodes.Add(added.ToString, added)
					feeCodeStrings_ = Me.getFeeCodeStrings
					notifySubscribersOfListChange(feeSubscriberHash)
				Else
					feeCodeStrings_ = Me.getFeeCodeStrings
				End If
			End If
		End If

		Return feeCodes.Item(feeCodeStr)
	End Function

	''' <summary>
	''' Same flow as getEmployee, over the job number set.
	''' </summary>
	Public Function getJobNumber(ByVal jobNumberStr As String) As dsJobNumber
		If jobNumberStr.Equals("") Then
			Return blankJobNumber
		Else
			If jobNumbers.Contains(jobNumberStr) = False Then
				Dim added As New dsJobNumber(jobNumberStr)
				jobNumberStr = added.ToString()
				If jobNumbers.Contains(jobNumberStr) = False Then
					jobNumbers.Add(added.ToString, added)
					jobNumberStrings_ = Me.getJobNumberStrings
					notifySubscribersOfListChange(jobSubscriberHash)
				Else
					jobNumberStrings_ = Me.getJobNumberStrings
				End If

			End If
		End If

		Return jobNumbers.Item(jobNumberStr)
	End Function

	''' <summary>
	''' Calls listChanged with each subscriber's own identifier, then marks the preferences dirty so
	''' that any change to a set counts as unsaved.
	''' </summary>
	Private Sub notifySubscribersOfListChange(ByVal hash As Hashtable)
		Dim subscriber As IdsListSubscriber
		For Each subscriber In hash.Keys
			subscriber.listChanged(hash.Item(subscriber))
		Next
		dsPreferences.Prefs.dirty = True
	End Sub

	''' <summary>
	''' Position in sorted key order; an out-of-range index returns Nothing.
	''' </summary>
	Public Function getItem(ByVal columnName As String, ByVal index As Integer) As IdsStringConvertible

		Dim list As SortedList = listsByColumn.Item(columnName)
		If index >= 0 And index < list.Count Then
			Return list.GetByIndex(index)
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Exact key lookup. SortedList's indexer gives Nothing for a missing key, and unlike
	''' getEmployee and its siblings nothing is added here.
	''' </summary>
	Public Function getItem(ByVal columnName As String, ByVal stringValue As String) As IdsStringConvertible

		Return DirectCast(listsByColumn.Item(columnName), SortedList).Item(stringValue)
	End Function

    Public Function getEmployee(ByVal index As Integer) As dsEmployee

        Return getItem("employee", index)
    End Function

    Public Function getFeeCode(ByVal index As Integer) As dsFeeCode

        Return getItem("fee code", index)
    End Function

    Public Function getJobNumber(ByVal index As Integer) As dsJobNumber

        Return getItem("job number", index)
    End Function


	''' <summary>
	''' The partial text is turned into an item of the column's type, and getSetObject picks the
	''' first key that does not sort before that item's text. The result is kept only if its string
	''' starts with the partial text. With keys "Adams", "Baker" and "Brown" and an item text of
	''' "Br", "Baker" sorts before "Br" and "Brown" does not, so Brown is returned. With "Bz", no
	''' key sorts at or after it and Nothing comes back.
	''' </summary>
	Public Function getItemBeginningWithString(ByVal inColumn As String, ByVal partialItemString As String) As IdsStringConvertible

		Dim list As SortedList = listsByColumn.Item(inColumn)
		If list Is Nothing Then
			Return Nothing
		End If

		Dim anonymous As dsRecordItemSC = getAnonymousRecordItem(inColumn, partialItemString)
		If anonymous Is Nothing Then
			Return Nothing
		End If

		Dim setObject As IdsStringConvertible = getSetObject(list, anonymous)

		If setObject Is Nothing Then
			Return Nothing
		End If
		If System.Convert.ToString(setObject).StartsWith(partialItemString) Then
			Return setObject
		Else
			Return Nothing
		End If

	End Function

	''' <summary>
	''' An exact key match wins. Otherwise the keys are walked in sorted order and the first one
	''' comparing at or above the item's text is returned; Nothing comes back when every key sorts
	''' below it.
	''' </summary>
	Public Function getSetObject(ByVal list As SortedList, ByVal item As dsRecordItemSC) As dsRecordItemSC
		Dim theObjectString = item.ToString
		If list.ContainsKey(theObjectString) Then
			Return list.Item(theObjectString)
		Else
			Dim stringItem As String
			For Each stringItem In list.Keys
				If stringItem.CompareTo(theObjectString) >= 0 Then
					Return list.Item(stringItem)
				End If
			Next
		End If
		Return Nothing
	End Function

    ''' <summary>
    ''' Builds an item of the column's type that is never stored; getItemBeginningWithString uses it
    ''' only for its string form. Any other name gives Nothing.
    ''' </summary>
    Public Function getAnonymousRecordItem(ByVal name As String, ByVal value As String) As dsRecordItemSC

        If name.Equals("employee") Then
            Return New dsEmployee(value)
        ElseIf name.Equals("job number") Then
            Return New dsJobNumber(value)
        ElseIf name.Equals("fee code") Then
            Return New dsFeeCode(value)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Dispatches to the adding lookups, so a non-empty value not yet seen is added to its set as a
    ''' side effect.
    ''' </summary>
    Public Function getCodeForColumnAndString(ByVal columnName As String, ByVal value As String) As dsRecordItemSC
        If columnName.Equals("employee") Then
            Return getEmployee(value)
        ElseIf columnName.Equals("job number") Then
            Return getJobNumber(value)
        ElseIf columnName.Equals("fee code") Then
            Return getFeeCode(value)
        End If
        Return Nothing
    End Function

    Public Function getEmployeeStrings() As ArrayList
        Return itemStrings("employee")
    End Function

	Public Function getFeeCodeStrings() As ArrayList
		Return itemStrings("fee code")
	End Function

	Public Function getJobNumberStrings() As ArrayList
		Return itemStrings("job number")
	End Function

    Public ReadOnly Property employeeStrings() As ArrayList
        Get
            Return employeeStrings_
        End Get
    End Property


    Public ReadOnly Property feeCodeStrings() As ArrayList
        Get
            Return feeCodeStrings_
        End Get
    End Property


    Public ReadOnly Property jobNumberStrings() As ArrayList
        Get
            Return jobNumberStrings_
        End Get
    End Property

    ' This function creates a new array every time it is called, and populates it with the
    ' string representations of all the objects in the list specified by columnName.
    Public Function itemStrings(ByVal columnName As String) As ArrayList
        Dim list As SortedList = listsByColumn.Item(columnName)
		Dim array As New ArrayList
		Dim j As Integer
		Dim count As Integer = list.Count
		' Reads the items by index, so the strings come out in sorted key order, and uses
		' toStringDS, not the ToString text the keys were built from.
		For j = 0 To count - 1
			Dim item As IdsStringConvertible = list.GetByIndex(j)
			Debug.WriteLine(item.toStringDS)
			array.Add(item.toStringDS)
		Next
		Return array
	End Function

    ' Returns the number of objects in the list specified by columnName.
	Default Public ReadOnly Property listCount(ByVal columnName As String) As Integer
		Get
            ' As the default property, an indexed read with a column name gives this count; it
            ' reads the sorted list directly, unlike itemCount, which reads the string snapshot.
            Dim list As SortedList = listsByColumn.Item(columnName)
			Return list.Count()
		End Get
	End Property

    ' Replaces a String item at a certain index with a new instance of that item type
    ' initializd with another string. The original item is removed, and the replacement
    ' is added to the list if and only if the replacement item is not already in the list.
    Public Sub replaceItem(ByVal columnName As String, ByVal index As Integer, ByVal replacement As String)
        ' removeItem returns Nothing for an out-of-range index, so index must be valid here. The
        ' removed instance itself is re-parsed with the replacement text and reinserted under its
        ' toStringDS key. If that key is already present, the instance is dropped and the set ends
        ' up one item shorter. Subscribers are notified twice, once inside removeItem and again
        ' below.
        Dim removedItem As IdsStringConvertible = removeItem(columnName, index)
        removedItem.parseInto(replacement)
        ' The item is added straight to the sorted list, and the string list and subscribers
        ' follow as they do for an addition.
        Dim list As SortedList = listsByColumn.Item(columnName)
        If list.ContainsKey(removedItem.toStringDS) = False Then
            list.Add(removedItem.toStringDS, removedItem)
        End If
        If columnName.Equals("job number") Then
            jobNumberStrings_ = Me.getJobNumberStrings
            notifySubscribersOfListChange(jobSubscriberHash)
        ElseIf columnName.Equals("fee code") Then
            feeCodeStrings_ = Me.getFeeCodeStrings
            notifySubscribersOfListChange(feeSubscriberHash)
        ElseIf columnName.Equals("employee") Then
            employeeStrings_ = Me.getEmployeeStrings
            notifySubscribersOfListChange(empSubscriberHash)
        End If
    End Sub

    ' Return an XML representation of this object.
	Public Function toXML() As dsXMLEntity Implements IdsXMLCreatable.toXML

		' Writes job numbers, then fee codes, then employees, each value as a "code" child; the
		' root name is the child name that dsPreferences.initWithXML looks for when loading.
		Dim xml As New dsXMLEntity("dsKnownRecordItems")
		Dim jobEntity As New dsXMLEntity("job numbers")
		Dim feeEntity As New dsXMLEntity("fee codes")
		Dim empEntity As New dsXMLEntity("employees")
		' Reads the snapshot properties, so the output follows sorted key order as of the last
		' rebuild.
		Dim jobs As ArrayList = jobNumberStrings
		Dim fees As ArrayList = feeCodeStrings
		Dim emps As ArrayList = employeeStrings
		Dim item As String
		'add known jobs
		For Each item In jobs
			jobEntity.addChild("code", item)
		Next
		'add known fees
		For Each item In fees
			feeEntity.addChild("code", item)
		Next

		For Each item In emps
			empEntity.addChild("code", item)
		Next

		xml.addChild(jobEntity)
		xml.addChild(feeEntity)
		xml.addChild(empEntity)

		Return xml

	End Function

    ' Initialize this object with an XML entity.
	Public Sub initWithXML(ByVal xml As dsXMLEntity) Implements IdsXMLCreatable.initWithXML
		' Each saved code goes through the adding lookups, so loading merges into the current sets
		' rather than replacing them. Duplicates collapse onto one key, empty values map to the
		' blank items and are not stored, and each addition notifies subscribers and marks the
		' preferences dirty. Groups are found by name, so their order in the XML does not matter.
		Dim code As dsXMLEntity
        ' Add data to this Known Record Items instance.
		If xml.containsChildWithName("job numbers") Then
			Dim jobs As ArrayList = xml.getChild("job numbers").children
			For Each code In jobs
				getJobNumber(code.value)
			Next
		End If
		If xml.containsChildWithName("employees") Then
			Dim emps As ArrayList = xml.getChild("employees").children
			For Each code In emps
				getEmployee(code.value)
			Next
		End If

		If xml.containsChildWithName("fee codes") Then
			Dim fees As ArrayList = xml.getChild("fee codes").children
			For Each code In fees
				getFeeCode(code.value)
			Next
		End If

    End Sub

    ' Initialize this object with an XML string.
	Public Sub initWithXML(ByVal xmlString As String) Implements IdsXMLCreatable.initWithXML
		Dim parser As New dsXMLParser
		initWithXML(parser.parse(xmlString))
	End Sub

    ' Objects which implement IdsListSubscriber may subscribe to be notified when
    ' the content of an item set (employee, fee code, job number) changes.
	Public Sub subscribeEmployees(ByVal subscriber As IdsListSubscriber, ByVal identifier As Object)
		' Hashtable.Add throws if this subscriber is already registered for the set. The immediate
		' listChanged call lets a new subscriber load the current list without waiting for a
		' change.
		empSubscriberHash.Add(subscriber, identifier)
		subscriber.listChanged(identifier)
	End Sub

    ' Objects which implement IdsListSubscriber may subscribe to be notified when
    ' the content of an item set (employee, fee code, job number) changes.
	Public Sub subscribeFeeCodes(ByVal subscriber As IdsListSubscriber, ByVal identifier As Object)
		' Same registration and immediate callback as subscribeEmployees, for fee codes.
		feeSubscriberHash.Add(subscriber, identifier)
		subscriber.listChanged(identifier)
	End Sub

    ' Objects which implement IdsListSubscriber may subscribe to be notified when
    ' the content of an item set (employee, fee code, job number) changes.
    Public Sub subscribeJobNumbers(ByVal subscriber As IdsListSubscriber, ByVal identifier As Object)
        ' Same registration and immediate callback as subscribeEmployees, for job numbers.
        jobSubscriberHash.Add(subscriber, identifier)
		subscriber.listChanged(identifier)
    End Sub

	Public ReadOnly Property thisKRI() As dsKnownRecordItems
		Get
			Return Me
		End Get
	End Property

End Class
End Namespace
