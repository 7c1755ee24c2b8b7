' Stand-in for the System.Management assembly (WMI, a Windows service). Mono's own assembly
' throws NotImplementedException from ManagementObjectSearcher.Get, so the program references
' this one instead. It holds only the members dsMachineID uses and answers Win32_BaseBoard and
' Win32_BIOS from this machine's SMBIOS data under /sys/class/dmi/id; every other class throws
' ManagementException.
Namespace System.Management

    Public Class ManagementException
        Inherits SystemException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PropertyDataCollection
        Inherits Collections.Generic.Dictionary(Of String, Object)
    End Class

    Public Class ManagementObject
        Private ReadOnly _properties As New PropertyDataCollection

        Public ReadOnly Property Properties() As PropertyDataCollection
            Get
                Return _properties
            End Get
        End Property

        ''' <summary>
        ''' Nothing when the machine has no value for the property.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                _properties.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits Collections.Generic.List(Of ManagementObject)
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly _className As String

        ''' <summary>
        ''' Takes a query of the form "SELECT * FROM className".
        ''' </summary>
        Public Sub New(ByVal queryString As String)
            Dim words() As String = queryString.Trim().Split(" "c)
            _className = words(words.Length - 1)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim serialFile As String
            Select Case _className
                Case "Win32_BaseBoard"
                    serialFile = "board_serial"
                Case "Win32_BIOS"
                    serialFile = "product_serial"
                Case Else
                    Throw New ManagementException("Invalid class: " & _className)
            End Select
            Dim instance As New ManagementObject
            Dim path As String = "/sys/class/dmi/id/" & serialFile
            Try
                Dim serial As String = IO.File.ReadAllText(path).Trim()
                If serial.Length > 0 Then instance.Properties.Add("SerialNumber", serial)
            Catch e As Exception When TypeOf e Is IO.IOException Or TypeOf e Is UnauthorizedAccessException
                ' No SMBIOS data here, or only root may read it: the serial number stays Nothing.
            End Try
            Dim result As New ManagementObjectCollection
            result.Add(instance)
            Return result
        End Function
    End Class

End Namespace
