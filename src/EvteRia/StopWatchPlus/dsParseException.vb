Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
'''    Thrown when loading a record from a database or time sheet
'''    does not go as expected.
''' </summary>
''' <remarks></remarks>
Public Class dsParseException
   Inherits Exception

    Private _badRecordString As String
    ''' <summary>
    ''' Stays Nothing until lineNumberString is set, because the constructor never sets it.
    ''' </summary>
    Private _lineNumberString As String
    ''' <summary>
    ''' Specifies the bad data and the reason
    ''' </summary>
    ''' <param name="message">human reason for failure</param>
    ''' <param name="badRecordString">the lower-level file information that does not load well</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal message As String, ByVal badRecordString As String)
        ' message becomes the exception's Message; the bad record text is kept separately for
        ' badRecordString.
        MyBase.New(message)
        _badRecordString = badRecordString
    End Sub

	Public ReadOnly Property badRecordString() As String
        Get
            Return _badRecordString
        End Get


	End Property
	' allow line number to be changed along the way, to adjust for
	' smaller, higher level errors
	''' <summary>
	'''    use to change the line number the fault orginated from. User is
    '''    never alerted about the line number, until the last setting is made.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
    ''' <remarks></remarks>
	Public Property lineNumberString() As String
        Get
            ' Reads "unknown" until a line number has been assigned, so callers never get Nothing
            ' here. Each set replaces the previous value.
            If (_lineNumberString Is Nothing) Then
                Return "unknown"
            Else
                Return _lineNumberString
            End If
        End Get
        Set(ByVal Value As String)
            _lineNumberString = Value
        End Set
	End Property

End Class
End Namespace
