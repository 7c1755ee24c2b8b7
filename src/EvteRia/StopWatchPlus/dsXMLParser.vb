Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsXMLParser

    Private headEntity As dsXMLEntity

#Region "headTags"
    ''' <summary>
    ''' Deals with stripping different tags, maintaining extension id
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function parse(ByVal str As String) As dsXMLEntity
        ' Everything is parsed under an unnamed root. If exactly one top-level element results,
        ' that element is returned instead: "<a>x</a>" gives entity a, while "<a>1</a><b>2</b>"
        ' gives the root with two children.
        headEntity = New dsXMLEntity("")
        privateParse(str, headEntity)
        If headEntity.numberOfChildren = 1 Then
            headEntity = CType(headEntity.children.Item(0), dsXMLEntity)
        End If
        Return headEntity
    End Function
    Public Sub privateParse(ByVal str As String, ByVal current As dsXMLEntity)
        ' A string without a complete '<...>' pair is plain text and is unescaped into current.
        If Not stringHasMoreTags(str, 0) Then

            current.addCharacters(unescapeString(str))
        Else
            ' When tags are present, only elements are added; text lying outside tag pairs at this
            ' level is not stored.
            Dim lastIndex As Integer = 0

            While stringHasMoreTags(str, lastIndex)
                ' Skips past the opening tag: for "<ab>" at 0, 0 + 2 + 2 = 4. nextTagName and
                ' nextTagIndex are fields that the recursive call below overwrites, so they must
                ' be read before it.
                lastIndex = nextTagIndex + nextTagName.Length + 2
                Dim ent As dsXMLEntity = New dsXMLEntity(nextTagName)

                ' The closing tag is matched case-insensitively, skipping one closing tag for each
                ' element of the same name opened inside.
                Dim upper As String = str.ToUpper
                Dim closingIndex As Integer = upper.IndexOf("</" & nextTagName.ToUpper & ">", lastIndex)
                Dim nestedIndex As Integer = upper.IndexOf("<" & nextTagName.ToUpper & ">", lastIndex)
                While nestedIndex <> -1 And nestedIndex < closingIndex
                    closingIndex = upper.IndexOf("</" & nextTagName.ToUpper & ">", closingIndex + 1)
                    nestedIndex = upper.IndexOf("<" & nextTagName.ToUpper & ">", nestedIndex + 1)
                End While
                ' A tag with no closing tag of its own name (a declaration, a comment, a
                ' self-closing element, a tag with attributes) is skipped.
                If closingIndex = -1 Then Continue While
                ' Length of "</name>": "</ab>" is 2 + 3 = 5 characters.
                Dim closingTagLength As Integer = nextTagName.Length + 3
                Dim nextIndex As Integer = closingIndex + closingTagLength


                privateParse(str.Substring(lastIndex, closingIndex - lastIndex), ent)
                current.addChild(ent)
                lastIndex = nextIndex
            End While
        End If


    End Sub

#End Region


    Public Shared Function escapeString(ByVal stringToEscape As String) As String
        ' & must be replaced first, or the & in the &gt; and &lt; just produced would be escaped
        ' again.
        stringToEscape = findAndReplace(stringToEscape, "&", "&amp;")
        stringToEscape = findAndReplace(stringToEscape, ">", "&gt;")
        stringToEscape = findAndReplace(stringToEscape, "<", "&lt;")
        Return stringToEscape
    End Function
    Public Shared Function unescapeString(ByVal str As String) As String
        str = findAndReplace(str, "&lt;", "<")
        str = findAndReplace(str, "&gt;", ">")
        ' &amp; goes last, so "&amp;lt;" comes back as "&lt;" rather than "<".
        Return findAndReplace(str, "&amp;", "&")
    End Function
    Private nextTagName As String = ""
    Private nextTagIndex As Integer = -1
    ''' <summary>
    ''' Finds the next tag in the string.
    ''' </summary>
    ''' <param name="str">string being parsed</param>
    ''' <param name="fromIndex">index to start looking from</param>
    ''' <returns>true if there is another tag in the string</returns>
    ''' <remarks>sets current nextTagName to the nextTagName (obviously)</remarks>
    Private Function stringHasMoreTags(ByVal str As String, ByVal fromIndex As Integer) As Boolean
        Dim nextTagStart As Integer = str.IndexOf("<", fromIndex)
        If nextTagStart <> -1 Then
            Dim endOfTag As Integer = str.IndexOf(">", nextTagStart)
            If endOfTag <> -1 Then
                nextTagIndex = nextTagStart
                ' Everything between '<' and '>' becomes the name, so "<a x>" has the name "a x".
                nextTagName = str.Substring(nextTagStart + 1, endOfTag - nextTagStart - 1)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    '''    Replaces every occurrence of a segment in a string.
    ''' </summary>
    ''' <param name="theString">the string to read from</param>
    ''' <param name="find">the segment to remove</param>
    ''' <param name="replace">the string to replace it with</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function findAndReplace( _
     ByVal theString As String, ByVal find As String, _
     ByVal replace As String) As String

        Dim nLenFind As Integer = find.Length
        Dim nLenRepl As Integer = replace.Length
        Dim nFindPos As Integer
        ' Starts at minus the find length so the first search begins at index 0.
        Dim nPos As Integer = -nLenFind
        Dim sResult As String = ""
        Dim exists As Boolean
        If theString.IndexOf(find) = -1 Then
            exists = False
            sResult = theString
        Else
            exists = True
        End If

        Do While (exists)
            ' Searching resumes after the last match in the original string, so replaced text is
            ' never searched again and matches do not overlap.
            nFindPos = theString.IndexOf(find, nPos + nLenFind)
            If (nFindPos >= 0) Then
                Dim pstart As Integer = nPos + nLenFind
                sResult &= theString.Substring(pstart, nFindPos - pstart) & replace
                nPos = nFindPos
            Else
                sResult &= theString.Substring(nPos + nLenFind)
                exists = False
            End If

        Loop
        Return sResult
    End Function

End Class
End Namespace
