' Base for record fields stored as one bounded line of text. Every value that comes in through the
' constructor, parseInto or the value setter passes through replacementStringForString, which
' turns tabs and line breaks into spaces and cuts the result to maxLength. Equality and ordering
' both compare that stored text, and subclasses supply create and copy.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
    Public MustInherit Class dsRecordItemSC
        Implements IdsStringConvertible
        ''' <summary>
        ''' The name of this item.
        ''' </summary>
        Private itemName As String
        ''' <summary>
        ''' The value of the item.  When this has the value ""
        ''' then there is no value for the item.
        ''' </summary>
        Private val As String
        ''' <summary>
        ''' The maximum length of this item.
        ''' </summary>
        Private maxLen As Integer

        Public Sub New(ByVal name As String, ByVal maxLength As Integer, ByVal value As String)
            Me.itemName = name
            ' maxLen must be set before the value is cleaned, because replacementStringForString
            ' truncates to maxLength; a Nothing value is stored as the empty string.
            Me.maxLen = maxLength
            If (value Is Nothing) Then
                value = ""
            End If
            Me.val = replacementStringForString(value)
        End Sub

        Public Function compareTo(ByVal item As Object) As Integer Implements IdsStringConvertible.compareTo
            ' make sure casting to dsRecordItemSC will work
            Dim ritem As dsRecordItemSC
            Dim classObj, tClass As Type

            ' Throws unless the argument is a dsRecordItemSC whose type is this type, derives from
            ' it, or is an ancestor of it; the result is String.CompareTo on the two values' text.
            If Not (TypeOf item Is dsRecordItemSC) Then
                Throw New Exception("Error: Class cast Exception")
            End If
            ritem = CType(item, dsRecordItemSC)
            tClass = Me.GetType
            classObj = item.GetType
            If Not (tClass.IsInstanceOfType(item) Or classObj.IsInstanceOfType(Me)) Then
                Throw New Exception("Error: Class cast Exception")
            End If
            Return Me.ToString.CompareTo(ritem.ToString)
        End Function

        Overloads Overrides Function equals(ByVal item As Object) As Boolean
            Dim des As dsRecordItemSC
            ' True only when item is of this object's runtime type or a subtype and has identical
            ' text; because the test uses this object's type, a subtype compared with its base can
            ' match in one direction only.
            If Me.GetType.IsInstanceOfType(item) Then
                des = CType(item, dsRecordItemSC)
                Return des.ToString.Equals(Me.ToString)
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' if the passed string is a valid partial string
        ''' for the item.
        ''' </summary>
        Public Function isPartialStringValid(ByVal partialString As String) As Boolean Implements IdsStringConvertible.isPartialStringValid

            ' Measures the raw string, before tabs and line breaks are replaced, against
            ' maxLength; an empty string always passes.
            If (partialString.Length <= maxLength) Then
                Return True
            Else
                Return False
            End If

        End Function

        Public ReadOnly Property maxLength() As Integer
            Get
                Return Me.maxLen
            End Get
        End Property

        Public MustOverride Function create(ByVal value As String) As IdsStringConvertible Implements IdsStringConvertible.create

        Private ReadOnly Property name() As String
            Get
                Return String.Copy(Me.itemName)
            End Get
        End Property
        Public MustOverride Function copy() As IdsStringConvertible Implements IdsStringConvertible.copy
        Public Sub parseInto(ByVal data As String) Implements IdsStringConvertible.parseInto
            If (data Is Nothing) Then
                data = ""
            End If
            val = replacementStringForString(string.Copy(data))
        End Sub
        Public Overrides Function ToString() As String Implements IdsStringConvertible.toStringDS
            Return String.Copy(val)
        End Function
        Public Function replacementStringForString(ByVal stringToBeCorrected As String) As String Implements IdsStringConvertible.replacementStringForString
            Dim t As String = stringToBeCorrected
            t = t.Replace(vbTab, " ")
            ' CRLF is replaced before lone LF and CR so a two-character line break becomes one
            ' space, not two; with maxLength 5, "ab" & vbCrLf & "cdefg" becomes "ab cdefg" and is
            ' then cut to "ab cd".
            t = t.Replace(vbCrLf, " ")
            t = t.Replace(vbLf, " ")
            t = t.Replace(vbCr, " ")
            If t.Length > Me.maxLength Then
                Return t.Substring(0, Me.maxLength)
            Else
                Return t
            End If
        End Function
        Public Property value() As String
            Get
                Return ToString()
            End Get
            Set(ByVal value As String)
                parseInto(value)
            End Set
        End Property
    End Class
End Namespace
