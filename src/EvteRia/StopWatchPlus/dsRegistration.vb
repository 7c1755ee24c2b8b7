Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' Builds registration codes by mapping bytes onto fixed digit and letter patterns. It also
    ''' derives an authorisation code from a SHA-1 hash of the software ID followed by the ID.
    ''' </summary>
    Public Class dsRegistration
        Private softID As String
        Private abbrName As String
        Private ID As String


        Public Sub New(ByVal abbrName As String, ByVal softID As String, ByVal ID As String)
            'everyone needs a software ID
            '	an abbreviation for their software name.  
            'this will be the prefix on the key when displayed
            'the MACAddress is an 8 or 4 byte string
            Me.abbrName = abbrName
            Me.softID = softID
            Me.ID = ID
        End Sub

        Public Sub New(ByVal abbrName As String, ByVal softID As String, ByVal ID As Byte())
            ' The byte form is first turned into its "MA-" code, so ID then holds that code text.
            Me.New(abbrName, softID, obfuscateMACAddress(ID))
        End Sub

        Public Function bytesToPrettyString(ByVal inputBytes() As Byte) As String

            ' Output is abbrName followed by five dash-separated groups that follow
            ' byteIsNumberArray: 3 digits, 5 letters, 2 digits, 4 letters, 6 digits, as in
            ' XX-ddd-LLLLL-dd-LLLL-dddddd.
            Dim retString As String = abbrName & "-"

            Dim byteIsNumberArray As Boolean() = {True, True, True, False, False, False, False, False, True, True, False, False, False, False, True, True, True, True, True, True}
            Dim sequenceLength As Integer = inputBytes.Length

            Dim byteArray() As Byte
            'deal with short inputs
            If sequenceLength < 20 Then
                ReDim byteArray(20)
                For index As Integer = 0 To 19
                    If (index < sequenceLength) Then
                        byteArray(index) = inputBytes(index)
                    Else
                        byteArray(index) = &H0
                    End If
                Next
            Else
                ' At 20 or more bytes the caller's array itself is rewritten in place, and bytes
                ' past index 19 are ignored. A SHA-1 hash is exactly 20 bytes, so correctAuthCode
                ' takes this branch.
                byteArray = inputBytes
            End If

            Dim index2 As Integer = 0
            For index2 = 0 To 19
                Dim b As Byte
                If index2 < byteArray.Length Then b = byteArray(index2) Else b = &H0

                b = byteToLetterNumberByte(b, byteIsNumberArray(index2))

                byteArray(index2) = b
            Next

            Dim charArray() As Char = byteToCharArray(byteArray)

            Dim prevArrayElement As Boolean = byteIsNumberArray(0)
            Dim currStartingCharArrayIndex As Integer = 0
            ' A new group starts wherever the pattern switches between digit and letter, and each
            ' finished group is appended with a trailing dash.
            For index = 1 To 19
                If Not prevArrayElement = byteIsNumberArray(index) Then
                    retString &= New String(charArray, currStartingCharArrayIndex, index - currStartingCharArrayIndex) & "-"
                    currStartingCharArrayIndex = index
                    prevArrayElement = byteIsNumberArray(index)
                End If
            Next
            ' The last group has no trailing dash, and its length is counted against 20 rather
            ' than charArray's length, which has extra slots.
            retString &= New String(charArray, currStartingCharArrayIndex, 20 - currStartingCharArrayIndex)
            Return retString
        End Function

        Public Shared Function obfuscateMACAddress(ByVal MAC_String As String) As String
            ' Characters outside ASCII become '?' before the mapping.
            Return obfuscateMACAddress(convertStringToByteArray(MAC_String))
        End Function

        Public Shared Function obfuscateMACAddress(ByVal MAC_bytes() As Byte) As String
            Dim registerStr As String = "MA" & "-"
            ' Twelve slots of 4 digits, 6 letters and 2 digits, giving "MA-dddd-LLLLLL-dd".
            Dim byteIsNumberArray As Boolean() = {True, True, True, True, _
                                                    False, False, False, False, False, False, _
                                                    True, True}
            'expand the address
            Dim expandedMACAddress(byteIsNumberArray.Length - 1) As Byte
            Dim byteArrayLength As Integer = MAC_bytes.Length
            ' With zero bytes the Mod below would divide by zero, so a fixed code is returned
            ' instead.
            If byteArrayLength = 0 Then Return "MA-6018-OTAEHW-77"
            Dim byteIndex As Integer
            For byteIndex = 0 To byteIsNumberArray.Length - 1
                ' The input is repeated cyclically to fill 12 slots, and longer input is cut at
                ' 12. For example, "AB" (65, 66) gives 65, 66, 65, 66, … and finally
                ' MA-5656-NONONO-56.
                expandedMACAddress(byteIndex) = MAC_bytes(byteIndex Mod byteArrayLength)
            Next

            For byteIndex = 0 To byteIsNumberArray.Length - 1
                Dim b As Byte
                If byteIndex < expandedMACAddress.Length Then b = expandedMACAddress(byteIndex) Else b = &H0

                b = byteToLetterNumberByte(b, byteIsNumberArray(byteIndex))

                expandedMACAddress(byteIndex) = b
            Next

            Dim charArray() As Char = byteToCharArray(expandedMACAddress)

            Dim prevArrayElement As Boolean = byteIsNumberArray(0)
            Dim currStartingCharArrayIndex As Integer = 0
            For index = 1 To byteIsNumberArray.Length - 1
                If Not prevArrayElement = byteIsNumberArray(index) Then
                    registerStr &= New String(charArray, currStartingCharArrayIndex, index - currStartingCharArrayIndex) & "-"
                    currStartingCharArrayIndex = index
                    prevArrayElement = byteIsNumberArray(index)
                End If
            Next

            ' The length is taken from the 12 bytes, which leaves out the extra slot that
            ' byteToCharArray allocates.
            registerStr &= New String(charArray, currStartingCharArrayIndex, expandedMACAddress.Length - currStartingCharArrayIndex)

            Return registerStr
        End Function
        Public Shared Function prettyString(ByVal os As String) As String
            Dim byteIsNumberArray As Boolean() = {True, True, True, True, _
                                                    False, False, False, False, False, False, _
                                                    True, True}
            Dim retString As String = ""
            'expand the address
            Dim str As Byte() = convertStringToByteArray(os)
            Dim expandedMACAddress(byteIsNumberArray.Length - 1) As Byte
            Dim byteArrayLength As Integer = str.Length
            Dim byteIndex As Integer
            For byteIndex = 0 To byteIsNumberArray.Length - 1
                expandedMACAddress(byteIndex) = str(byteIndex Mod byteArrayLength)
            Next

            For byteIndex = 0 To byteIsNumberArray.Length - 1
                Dim b As Byte
                If byteIndex < expandedMACAddress.Length Then b = expandedMACAddress(byteIndex) Else b = &H0

                b = byteToLetterNumberByte(b, byteIsNumberArray(byteIndex))

                expandedMACAddress(byteIndex) = b
            Next

            Dim charArray() As Char = byteToCharArray(expandedMACAddress)

            Dim prevArrayElement As Boolean = byteIsNumberArray(0)
            Dim currStartingCharArrayIndex As Integer = 0
            For index = 1 To byteIsNumberArray.Length - 1
                If Not prevArrayElement = byteIsNumberArray(index) Then
                    retString &= New String(charArray, currStartingCharArrayIndex, index - currStartingCharArrayIndex) & "-"
                    currStartingCharArrayIndex = index
                    prevArrayElement = byteIsNumberArray(index)
                End If
            Next

            retString &= New String(charArray, currStartingCharArrayIndex, expandedMACAddress.Length - currStartingCharArrayIndex)

            Return retString

        End Function
        Public Function correctAuthCode() As String
            ' The hash input is the ASCII bytes of softID directly followed by ID, so changing
            ' either changes the code. The 20-byte SHA-1 digest is then formatted by
            ' bytesToPrettyString.
            Dim authCodeString As String = softID & ID
            Dim sis() As Byte = convertStringToByteArray(authCodeString)
            Dim softIDBytes() As Byte = convertStringToByteArray(softID)
            Dim MACAddressBytes() As Byte = convertStringToByteArray(ID)
            Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider
            sha1Obj.Initialize()
            Dim ha1() As Byte = sha1Obj.ComputeHash(sis)
            Return bytesToPrettyString(ha1)

        End Function
        'if numbers
        'numbers = 0-9
        'if not numbers = ascii alpha 65-90
        Public Shared Function byteToLetterNumberByte(ByVal b As Byte, ByVal isNumber As Boolean) As Byte

            ' Bytes above 0x7F are shifted first: 0x80 to 0xFB go up by 4, and 0xFC to 0xFF go
            ' down by 0x7E to 0x7E to 0x81, so every result stays within a byte.
            If b > &H7F And b <= &HFB Then
                b = b + &H4
            ElseIf b > &HFB Then
                b = b - &H7E
            End If

            ' Digits use b Mod 10 added to '0' (0x30), and letters use b Mod 26 added to 'A'
            ' (0x41). For example, 65 gives '5' or 'N', and 252 first becomes 126, then gives '6'
            ' or 'W'.
            If isNumber Then
                'handle 0-9
                b = b Mod 10
                If b < 0 Then
                    b = b + 10
                End If
                b = b + &H30
                Return b
            Else
                'handle ascii
                b = b Mod 26
                If b < 0 Then
                    b = b + 26
                End If
                b = b + &H41
                Return b
            End If
        End Function

        Private Shared Function convertStringToByteArray(ByVal str As String) As Byte()
            Dim ascii As New System.Text.ASCIIEncoding()
            ' ASCIIEncoding replaces characters outside 0 to 127 with '?' (0x3F).
            Dim retVal() As Byte = ascii.GetBytes(str)
            Return retVal
        End Function

        Private Shared Function byteToCharArray(ByVal asciiBytes() As Byte) As Char()
            Dim ascii As New System.Text.ASCIIEncoding()
            Dim charCount As Integer = ascii.GetCharCount(asciiBytes, 0, asciiBytes.Length)
            ' chars(charCount) declares charCount + 1 slots, so the array ends with one zero char;
            ' callers cut their strings by byte count to leave it out.
            Dim chars(charCount) As Char
            ascii.GetChars(asciiBytes, 0, asciiBytes.Length, chars, 0)
            Return chars
        End Function


    End Class
End Namespace
