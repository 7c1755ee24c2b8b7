' Represents one XML element as a tree node: a name, a text value and ordered child entities, with
' a Hashtable indexing the children by upper-cased name. Typed helpers store booleans as "true" or
' "false" and numbers as their ToString text, and the getters parse them back, returning a default
' when the child is missing or its text does not parse. ToString(tabs) writes the tree as indented
' tagged text, escaping values through dsXMLParser.escapeString.
Option Explicit On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
	Public Class dsXMLEntity
		Private childrenArray As New ArrayList()
		Private stringValue As String = ""
		''' <summary>
		''' Maps an upper-cased name to a child; with duplicate names the list keeps them all, but
		''' only the last one added is found by name.
		''' </summary>
		Private childByName As New Hashtable()
		Private Shared _tab As Char = ControlChars.Tab
		Private Shared _newline As String = ControlChars.NewLine
		Private _name As String

		Public Property children() As ArrayList
			Get
				children = childrenArray
			End Get
			Set(ByVal Value As ArrayList)
				childrenArray = Value
				' The name index is rebuilt for the new children, the last of a name winning.
				childByName.Clear()
				For Each ent As dsXMLEntity In Value
					childByName.Item(ent.name.ToUpper()) = ent
				Next
			End Set
		End Property

		Public Sub New(ByVal name As String)
			Me._name = name
		End Sub

		''' <summary>
		''' Adds to the list and makes ent the by-name entry, replacing an earlier child of the same
		''' name in the index only.
		''' </summary>
		Public Sub addChild(ByVal ent As dsXMLEntity)
			childrenArray.Add(ent)
			Dim key As String = ent.name.ToUpper()
			If childByName.ContainsKey(key) Then
				childByName.Item(key) = ent
			Else
				childByName.Add(key, ent)
			End If
		End Sub

		Public Sub addChild(ByVal name As String, ByVal value As String)
			Dim out As New dsXMLEntity(name)
			out.value = value
			addChild(out)
		End Sub

		Public Sub addBooleanChild(ByVal name As String, ByVal value As Boolean)
			If value Then
				addChild(name, "true")
			Else
				addChild(name, "false")
			End If
		End Sub

		Public Sub addIntegerChild(ByVal name As String, ByVal value As Integer)
			addChild(name, value.ToString())
		End Sub

		Public Sub addLongChild(ByVal name As String, ByVal value As Long)
			addChild(name, value.ToString())
		End Sub

		Public Sub addCharacters(ByVal ch() As Char)
			addCharacters(New String(ch))
		End Sub

		Public Sub addCharacters(ByVal str As String)
			stringValue += str
		End Sub

		Public Function getChild(ByVal index As Integer) As dsXMLEntity
			Return CType(childrenArray(index), dsXMLEntity)
		End Function


		''' <summary>
		''' Lookup ignores case, and Hashtable gives Nothing for an absent name.
		''' </summary>
		Public Function getChild(ByVal childName As String) As dsXMLEntity
			Return CType(childByName.Item(childName.ToUpper), dsXMLEntity)
		End Function

		Public Function getChildValue(ByVal name As String) As String
			Return getChildValue(name, "")
		End Function

		Public Function getChildValue(ByVal childName As String, ByVal defaultValue As String) As String
			Dim child As dsXMLEntity = CType(childByName.Item(childName.ToUpper), dsXMLEntity)
			If Not child Is Nothing Then
				Return child.stringValue
			End If
			Return defaultValue
		End Function

		Public Function getIntegerChildValue(ByVal childName As String) As Integer
			Return getIntegerChildValue(childName, -1)
		End Function

		''' <summary>
		''' A missing child reads as "", which fails Integer.Parse and yields defaultValue, as text
		''' such as "abc" does; only FormatException is caught. Text "12" gives 12.
		''' </summary>
		Public Function getIntegerChildValue(ByVal childName As String, ByVal defaultValue As Integer) As Integer
			Dim sVal As String = getChildValue(childName)

			Dim answer As Integer
			Try
				answer = Integer.Parse(sVal)
			Catch e As System.FormatException
				answer = defaultValue
			End Try
			Return answer
		End Function

		Public Function getLongChildValue(ByVal childName As String) As Long
			Return getLongChildValue(childName, -1)
		End Function

		Public Function getLongChildValue(ByVal childName As String, ByVal defaultValue As Long) As Long
			Dim sVal As String = getChildValue(childName)

			Dim answer As Long
			Try
				answer = Long.Parse(sVal)
			Catch e As System.FormatException
				answer = defaultValue
			End Try
			Return answer
		End Function

		Public Function getBooleanChildValue(ByVal childName As String) As Boolean
			Return getBooleanChildValue(childName, True)
		End Function

		''' <summary>
		''' Matches only the exact lowercase text written by addBooleanChild; "True" or a missing
		''' child gives defaultValue.
		''' </summary>
		Public Function getBooleanChildValue(ByVal childName As String, ByVal defaultValue As Boolean) As Boolean
			Dim answer As String = getChildValue(childName)
			If answer.Equals("false") Then
				Return False
			ElseIf answer.Equals("true") Then
				Return True
			End If
			Return defaultValue
		End Function

		Public Property booleanValue() As Boolean
			Get
				Return String.Equals(stringValue, "true")
			End Get
			Set(ByVal Value As Boolean)
				If Value Then
					stringValue = "true"
				Else
					stringValue = "false"
				End If
			End Set
		End Property

		Public Property value() As String
			Get
				value = stringValue
			End Get
			Set(ByVal Value As String)
				stringValue = Value
			End Set
		End Property

		Public Function numberOfChildren() As Integer
			Return childrenArray.Count
		End Function

		Public Function ToString() As String
			Return ToString(0)
		End Function

		''' <summary>
		''' Each child starts on a new line with one more tab than this tag. With children, the
		''' closing tag goes on its own line after them; without, the value sits between the tags,
		''' as in &lt;drawerOpen&gt;true&lt;/drawerOpen&gt;. An empty name drops the tags and writes
		''' only the children and the value.
		''' </summary>
		Public Function ToString(ByVal tabs As Integer) As String
			Dim out As String = ""
			Dim hasTags As Boolean = False
			Dim sVal As String = If(stringValue Is Nothing,
									   "", dsXMLParser.escapeString(stringValue))

			If Not name.Equals("") Then hasTags = True

			If hasTags Then out = "<" & name & ">"
			Dim childCount As Integer = childrenArray.Count
			Dim tabString As String = ""
			For i As Integer = 1 To tabs
				tabString = tabString & _tab
			Next i
			For i As Integer = 0 To childCount - 1
				out = out & _newline & tabString & _tab & CType(childrenArray(i), dsXMLEntity).ToString(tabs + 1)
			Next i
			If childCount = 0 And hasTags Then
				out = out & sVal & "</" & name & ">"
			ElseIf hasTags Then
				out = out & _newline & tabString & sVal & "</" & name & ">"
			Else
				out &= sVal
			End If
			Return out
		End Function

		Public Property name() As String
			Get
				Return _name
			End Get
			Set(ByVal Value As String)
				_name = Value
			End Set
		End Property

		Public Function containsChildWithName(ByVal name As String) As Boolean
			Return childByName.ContainsKey(name.ToUpper())
		End Function
	End Class 'dsXMLEntity
End Namespace
