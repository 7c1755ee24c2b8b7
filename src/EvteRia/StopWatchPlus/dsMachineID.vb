Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Collections
Imports System.Management

Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' machineID and envData are the two public results; both read hardware and Windows values
    ''' through WMI queries and turn them into readable codes through dsRegistration.
    ''' </summary>
    Public Class dsMachineID
        '     Method for obtaining just the machine ID.
        Public Shared Function machineID() As String
            Return dsRegistration.obfuscateMACAddress(Motherboard_Serial_No)
        End Function

        'Get environment data
        Public Shared Function envData() As String
            Dim retString As String
            Dim winProdID As String = Windows_Product_ID()
            Dim BIOS_ID As String = BIOS_Serial_No()
            ' The result has the form "ENV-dddd-LLLLLL-dd-dddd-LLLLLL-dd", with the BIOS part
            ' first and the product-ID part second. prettyString uses the byte count as a modulus,
            ' so both IDs must be non-empty for this to return.
            retString = "ENV-" & dsRegistration.prettyString(BIOS_ID) & "-" & _
                                    dsRegistration.prettyString(winProdID)

            Return retString
        End Function

        '     Method for obtaining just the harddrive ID.
        Private Function HD_Serial_No() As String
            Dim HDarr As ArrayList
            ' Stays at this default when no drive's Tag matches drive 0; if several match, the
            ' last one wins.
            Dim serialNo As String = "Null HDSN"
            HDarr = GetHDInfo()
            Dim HD As HardDrive
            For Each HD In HDarr
                ' With the literal on the left, a Nothing Tag compares as not equal instead of
                ' throwing.
                If "\\.\PHYSICALDRIVE0".Equals(HD.Tag) Then
                    serialNo = HD.SerialNo
                End If
            Next
            Return serialNo
        End Function

        '    Gets the hard drives that are in the machine and information about them
        '    creates an arraylist of harddrive object
        Private Function GetHDInfo() As ArrayList
            ' Works in two passes: this one creates one HardDrive per Win32_DiskDrive row with
            ' model and interface type, and the second pass fills in serial number and tag.
            Dim retAL As New ArrayList
            Dim searcher As New ManagementObjectSearcher( _
              "SELECT * FROM Win32_DiskDrive")

            Dim queryCollection As ManagementObjectCollection = searcher.Get()
            Dim m As ManagementObject
            Dim winDrive As HardDrive
            For Each m In queryCollection
                winDrive = New HardDrive
                winDrive.Model = m.Item("Model").ToString
                winDrive.Type = m.Item("InterfaceType").ToString
                retAL.Add(winDrive)
            Next

            searcher = New ManagementObjectSearcher( _
             "SELECT * FROM Win32_PhysicalMedia")
            queryCollection = searcher.Get()
            Dim j As Integer = 0
            ' Each Win32_PhysicalMedia row is paired with the HardDrive at the same position j.
            ' This depends on both queries listing drives in the same order and on the media list
            ' being no longer than the disk list.
            For Each m In queryCollection
                Dim pcol As PropertyDataCollection = m.Properties
                winDrive = DirectCast(retAL(j), HardDrive)
                Dim SerialNumber As Object
                SerialNumber = m.Item("SerialNumber")
                ' Missing WMI values become the literal "None" rather than Nothing, so later
                ' comparisons and ToString calls see a string.
                If SerialNumber Is Nothing Then
                    winDrive.SerialNo = "None"
                Else
                    winDrive.SerialNo = SerialNumber.ToString
                End If
                Dim Tag As Object
                Tag = m.Item("Tag")
                If Tag Is Nothing Then
                    winDrive.Tag = "None"
                Else
                    winDrive.Tag = Tag.ToString
                End If
                j = j + 1
            Next

            Return retAL
        End Function

        ''' <summary>
        ''' Holds one drive's WMI fields; GetHDInfo fills Model and Type first, then SerialNo and
        ''' Tag in its second pass.
        ''' </summary>
        Public Class HardDrive
            Private mModel As String
            Public Property Model() As String
                Get
                    Return mModel
                End Get
                Set(ByVal Value As String)
                    mModel = Value
                End Set
            End Property
            Private mType As String
            Public Property Type() As String
                Get
                    Return mType
                End Get
                Set(ByVal Value As String)
                    mType = Value
                End Set
            End Property
            Private mSerialNo As String
            Public Property SerialNo() As String
                Get
                    Return mSerialNo
                End Get
                Set(ByVal Value As String)
                    mSerialNo = Value
                End Set
            End Property
            Private mTag As String
            Public Property Tag() As String
                Get
                    Return mTag
                End Get
                Set(ByVal Value As String)
                    mTag = Value
                End Set
            End Property
        End Class

        ' Method to return the serial number for the BIOS.
        ' May not always work as it is left to the 
        ' motherboard manufacturer's discretion as to 
        ' whether they populate this field.
        Private Shared Function BIOS_Serial_No() As String
            Dim myManObjSearch = New ManagementObjectSearcher("SELECT * FROM Win32_BIOS")
            Dim intAs_String As String = ""
            Try
                ' With several BIOS rows the last row's serial is kept; with none, the empty
                ' string is returned.
                For Each oReturn As ManagementObject In myManObjSearch.Get()
                    intAs_String = oReturn.Item("SerialNumber").ToString
                Next
            Catch objE As System.NullReferenceException
                intAs_String = "1221"
            End Try
            Return intAs_String
        End Function

        ' Method to return the serial number for the Motherboard.
        ' May not always work as it is left to the 
        ' motherboard manufacturer's discretion as to 
        ' whether they populate this field.
        Private Shared Function Motherboard_Serial_No() As String
            Dim myManObj = New ManagementObjectSearcher("SELECT * FROM Win32_BaseBoard")
            Dim intAs_String As String = ""
            Try
                ' Handled the same way as the BIOS lookup: the last baseboard row wins, no rows
                ' give an empty string, and a Nothing serial gives the fixed fallback.
                For Each oReturn As ManagementObject In myManObj.Get()
                    intAs_String = oReturn.Item("SerialNumber").ToString
                Next
            Catch objE As System.NullReferenceException
                intAs_String = "4554"
            End Try
            Return intAs_String
        End Function



        ' Method to return the Windows Product ID.
        Private Shared Function Windows_Product_ID() As String
            Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_WindowsProductActivation")
            Dim moc As ManagementObject
            Dim strProductID As String = ""
            Try
                ' Product IDs of every returned row are concatenated, unlike the serial lookups,
                ' which keep only the last row.
                For Each moc In mos.Get()
                    strProductID = strProductID & moc.Item("ProductID").ToString
                Next
            Catch objE As System.Management.ManagementException
                strProductID = "8778"
            End Try
            Return strProductID
        End Function

    End Class
End Namespace
