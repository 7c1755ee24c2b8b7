' Holds the program's settings as one shared dsPreferences built by Prefs, with default time
' sheet, preferences and timer file paths taken from the user name and special folders. Nearly
' every setter sets dirty, and dsKnownRecordItems sets it too whenever a known-item set changes,
' so dirty gathers unsaved changes from both. toXML and initWithXML write and read the settings
' together with the known items XML, the default record and the time sheet's sort field, which
' lives in the shared dsTimeSheet rather than here.
Namespace StopWatchPlus.EvteRia.StopWatchPlus

Public Class dsPreferences
    Implements IdsXMLCreatable

    ''' <summary>
    ''' Set by the constructor itself as well as by Prefs, so the instance the constructor builds
    ''' becomes the shared one.
    ''' </summary>
    Private Shared _prefs As dsPreferences
	'program
	Dim _singleWindowMode As Boolean = True
    'timesheet
    Dim _timesheetOpen As Boolean = True
	''' <summary>
	''' Starts True, so fresh preferences count as unsaved until something clears the flag.
	''' </summary>
	Dim _dirty As Boolean = True

    Dim _timeSheetFilePath As String
	Dim _prefsFilePath As String
	Dim _timerFilePath As String
    Dim _authCode As String
    Dim _registeredUserName As String
    Dim _organization As String
    Dim _defaultRecord As dsRecord
    Dim _timesheetWorldWritable As Boolean = True

    Public Shared Shadows Function Prefs() As dsPreferences
        If _prefs Is Nothing Then

			' The time sheet goes in the machine-wide application data folder, one file per user
			' name; preferences and timers go in the per-user application data folder.
			Dim timeSheetFilePath As String = Environment.UserName & "'s Time Sheet.txt"
			timeSheetFilePath = Environment.getFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Time Sheets\" & timeSheetFilePath

			Dim prefsFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\EvteRia StopWatch Plus\preferences.txt"
			Dim timerFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\EvteRia StopWatch Plus\timers.txt"
			_prefs = New dsPreferences(timeSheetFilePath, prefsFilePath, timerFilePath)
        End If
        Return _prefs
    End Function

    Private Sub New(ByVal tsFilePath As String, ByVal prefsFilePath As String, ByVal timerFilePath As String)
        _timeSheetFilePath = tsFilePath
		_prefsFilePath = prefsFilePath
		_timerFilePath = timerFilePath
		_prefs = Me
    End Sub

	Public readonly Property authorizationPath() As String
		Get
			' Built fresh on each read from the machine-wide data folder; no setter stores or
			' changes it.
			Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\EvteRia\swpac.txt"
		End Get
	End Property

	Public Property dirty() As Boolean
		Get
			Return _dirty
		End Get
		Set(ByVal newVal As Boolean)
			_dirty = newVal
		End Set
	End Property
 
    Public Property authCode() As String
        Get
            Return _authCode
        End Get
        Set(ByVal newValue As String)
            ' Nothing is ignored and leaves the old code and the dirty flag untouched, while any
            ' string, including an empty one, is stored.
            If newValue Is Nothing = False Then
                _authCode = newValue
                Me.dirty = True
            End If
        End Set
    End Property

    Public Property authCodeXML() As String
        Get
            Dim registrationInfo As New dsXMLEntity("registrationInfo")
            registrationInfo.addChild("registeredUserName", _registeredUserName)
            registrationInfo.addChild("organization", _organization)
            registrationInfo.addChild("authCode", _authCode)
            Return registrationInfo.ToString
        End Get
        Set(ByVal newValue As String)
            Dim parser As New dsXMLParser
            Dim registrationInfo As dsXMLEntity = parser.parse(newValue)
            _registeredUserName = registrationInfo.getChildValue("registeredUserName")
            _organization = registrationInfo.getChildValue("organization")
            _authCode = registrationInfo.getChildValue("authCode")
			Me.dirty = True
        End Set
    End Property

	Public Property defaultRecord() As dsRecord
		Get
			' If there is no default record yet, make one.
			If _defaultRecord Is Nothing Then
				_defaultRecord = New dsRecord("", "0:0:0", "", "", "", "")
			End If
			Return _defaultRecord
		End Get
		Set(ByVal newValue As dsRecord)
			' Setting Nothing discards the record, and the next read builds a new blank one.
			If newValue Is Nothing Then
				_defaultRecord = Nothing
				dirty = True
			Else
				' The duration is zeroed on the passed record itself before comparing, so a record
				' that differs from the current default only in duration counts as equal and
				' leaves dirty unchanged.
				newValue.duration = New dsTime(0)
				If newValue.Equals(_defaultRecord) Then
					Exit Property
				Else
					_defaultRecord = newValue
					dirty = True
				End If
			End If
		End Set
	End Property

    Public Sub eraseAuthCode()
        authCode = ""
        Me.dirty = True
    End Sub

    Public Property organization() As String
        Get
            Return _organization
        End Get
        Set(ByVal newValue As String)
            _organization = newValue
            Me.dirty = True
        End Set
    End Property

	Public Property prefsFilePath() As String
		Get
			Return _prefsFilePath
		End Get
		Set(ByVal newValue As String)
			_prefsFilePath = newValue
			Me.dirty = True
		End Set
	End Property

    Public Property registeredUserName() As String
        Get
            Return _registeredUserName
        End Get
        Set(ByVal newValue As String)
            _registeredUserName = newValue
            Me.dirty = True
        End Set
    End Property

	Public Property singleWindowMode() As Boolean
		Get
			' Assigning to the property name sets the getter's return value.
			singleWindowMode = _singleWindowMode
		End Get
		Set(ByVal newValue As Boolean)
			_singleWindowMode = newValue
			Me.dirty = True
		End Set
	End Property

    Public Property sortBy() As String
		Get
			' The sort field is kept on the shared time sheet; nothing is stored in this class.
			Return dsTimesheet.sharedTimesheet.sortBy
		End Get
		Set(ByVal newValue As String)
            dsTimeSheet.sharedTimeSheet.sortBy = newValue
			Me.dirty = True
        End Set
    End Property

    Public Property timerFilePath() As String
        Get
            Return _timerFilePath
        End Get
        Set(ByVal newValue As String)
            _timerFilePath = newValue
            Me.dirty = True
        End Set
    End Property


    Public Property timeSheetFilePath() As String
        Get
            Return _timeSheetFilePath
        End Get
        Set(ByVal newValue As String)
            _timeSheetFilePath = newValue
            Me.dirty = True
        End Set
    End Property

	Public Property timeSheetOpen() As Boolean
		Get
			Return _timesheetOpen
		End Get
		Set(ByVal newValue As Boolean)
            _timesheetOpen = newValue
            Me.dirty = True
        End Set
    End Property

    Public Property timeSheetWorldWritable() As Boolean
		Get
			Return _timesheetWorldWritable
		End Get
		Set(ByVal newValue As Boolean)
            Console.WriteLine("Error unimplemented method: set time sheet world writable.")
        End Set
    End Property

	Public Overloads Sub initWithXML(ByVal str As String) Implements IdsXMLCreatable.initWithXML
        Dim parser As New dsXMLParser
        initWithXML(parser.parse(str))
    End Sub

	Public Overloads Sub initWithXML(ByVal ent As dsXMLEntity) Implements IdsXMLCreatable.initWithXML
        ' Single-window mode is forced on at every load, whatever the XML holds. Each setter
        ' called here marks dirty, so a load leaves dirty True.
        singleWindowMode = True
        timeSheetOpen = ent.getBooleanChildValue("timeSheetOpen")
        registeredUserName = ent.getChildValue("registeredUserName", registeredUserName)
        organization = ent.getChildValue("organization", organization)
        Dim path As String = ent.getChildValue("timeSheetFilePath")
        ' An empty path keeps the path already set, such as the default built in Prefs.
        If path.Equals("") = False Then
            timeSheetFilePath = path
        End If

        ' Merged into the shared dsKnownRecordItems instance, found under the child name that its
        ' toXML writes.
        Dim knownItemsXML As dsXMLEntity = ent.getChild("dsKnownRecordItems")
        If knownItemsXML Is Nothing = False Then
            dsKnownRecordItems.KnownItems.initWithXML(knownItemsXML)
        End If
		Dim defaultRecord As dsXMLEntity = ent.getChild("record")
		If defaultRecord IsNot Nothing Then
			Me.defaultRecord = New dsRecord(defaultRecord)
		Else
			' With no record child the default record is cleared, so the getter later builds a
			' blank one.
			Me.defaultRecord = Nothing
		End If
		Dim sort As String = ent.getChildValue("sortBy")
		' A sort field that dsRecord.isValidField rejects becomes "off", and the result is applied
		' through the method that skips undo registration.
		If dsRecord.isValidField(sort) = False Then
			sort = "off"
		End If
		dsTimeSheet.sharedTimeSheet.setSortByWithoutUndoRegistration(sort)

    End Sub

    Public Overloads Function toXML() As dsXMLEntity Implements IdsXMLCreatable.toXML

        Dim ent As New dsXMLEntity("dsPreferences")
        ent.addBooleanChild("singleWindowMode", singleWindowMode)
		ent.addBooleanChild("timesheetOpen", timeSheetOpen)
		ent.addBooleanChild("timesheetWorldWritable", timeSheetWorldWritable)
		ent.addChild("timeSheetFilePath", timeSheetFilePath)
		ent.addChild("registeredUserName", registeredUserName)
		ent.addChild("organization", organization)
		ent.addChild("sortBy", dsTimeSheet.sharedTimeSheet.sortBy)
		ent.addChild(dsKnownRecordItems.KnownItems.toXML())
		' Because the defaultRecord getter never returns Nothing, a record element is always
		' written, a blank one if none was set.
		If defaultRecord IsNot Nothing Then
			ent.addChild(defaultRecord.toXML())
		End If
		Return ent

    End Function

End Class
End Namespace
