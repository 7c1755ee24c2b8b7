' Holds one time-tracking entry as six typed values in a Hashtable keyed by the DATE_STRING to
' DESCRIPTION_STRING constants, and converts it to and from a tab-separated line and an XML
' element. Every read goes through getItem and every write through putItem. putItem rebuilds the
' value with the old value's create so each key keeps its type, and raises recordModified when the
' text changes. The typed properties and the valueForKey/takeValueForKey pair are thin layers over
' these two methods. Employee, job number and fee code are resolved through the shared
' dsKnownRecordItems registry, and the default record is kept in dsPreferences.Prefs.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' represents a data record, which is basically a container
    ''' for all the information you would want to track.
    ''' </summary>
    Public Class dsRecord
        'date, duration, list of employees, job number, fee code, text description
        Public Delegate Sub dataModified(ByVal inRecord As dsRecord, ByVal fieldName As String, ByVal oldData As String, ByVal newData As String)
        ''' <summary>
        ''' Passes straight through to dsPreferences.Prefs.defaultRecord with no cloning here;
        ''' dsTimer clones what it gets before editing it.
        ''' </summary>
        Public Shared Property defaultRecord() As dsRecord
            Get
                Return dsPreferences.Prefs.defaultRecord
            End Get
            Set(ByVal newRecord As dsRecord)
                dsPreferences.Prefs.defaultRecord = newRecord
            End Set
        End Property
        ''' <summary>
        ''' Builds a new adapter on every access, wrapping whatever
        ''' dsPreferences.Prefs.defaultRecord returns at that moment.
        ''' </summary>
        Public Shared ReadOnly Property defaultRecordStringAdapter() As dsRecordStringAdapter
            Get
                Return New dsRecordStringAdapter(dsPreferences.Prefs.defaultRecord)
            End Get
        End Property
        Public Shared ReadOnly Property titleForFieldName(ByVal fieldName As String) As String
            Get
                ' Accepts both the storage keys and the property-style names, so "feeCode" and
                ' "fee code" both give "Fee Code"; any other text, including a difference only in
                ' case, gets "Unknown field: " plus the name, and a Nothing fieldName throws
                ' because Equals is called on it.
                If fieldName.Equals(DATE_STRING) Or fieldName.Equals(VB_DATE_STRING) Then
                    Return "Date"
                Else
                    If fieldName.Equals(FEE_CODE_STRING) Or fieldName.Equals(VB_FEE_CODE_STRING) Then
                        Return "Fee Code"
                    Else
                        If fieldName.Equals(DURATION_STRING) Then
                            Return "Duration"
                        Else
                            If fieldName.Equals(JOB_NUMBER_STRING) Or fieldName.Equals(VB_JOB_NUMBER_STRING) Then
                                Return "Job Number"
                            Else
                                If fieldName.Equals(EMPLOYEE_STRING) Then
                                    Return "Employee"
                                Else
                                    If fieldName.Equals(DESCRIPTION_STRING) Then
                                        Return "Description"
                                    Else
                                        Return "Unknown field: " + fieldName
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End Get
        End Property
        ''' <summary>
        ''' Maps the three property-style names to their storage keys and returns every other string
        ''' unchanged; "dateValue" gives "date", while "duration", which is spelled the same in both
        ''' schemes, passes through as is.
        ''' </summary>
        Public Shared Function fieldNameFromVBFieldName(ByVal vbFieldName As String) As String
            If vbFieldName.Equals(VB_DATE_STRING) Then
                Return DATE_STRING
            Else
                If vbFieldName.Equals(VB_FEE_CODE_STRING) Then
                    Return FEE_CODE_STRING
                Else
                    If vbFieldName.Equals(VB_JOB_NUMBER_STRING) Then
                        Return JOB_NUMBER_STRING
                    Else
                        Return vbFieldName
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Reads the line that ToString writes: exactly six tab-separated columns in the order
        ''' date, duration, employee, job number, fee code, description. Any other column count
        ''' raises dsParseException carrying the input line.
        ''' </summary>
        Public Shared Function fromString(ByVal record As String) As dsRecord
            Dim tab As Char = vbTab

            Dim dataArray(6) As String
            Dim resultArray As Array

            resultArray = dsFileUtil.parseStringArray(record, tab, False)
            If resultArray.Length < 6 Then
                Throw New dsParseException("not enough columns in record string", record)
            End If
            If resultArray.Length > 6 Then
                Throw New dsParseException("too many columns in record string", record)
            End If
            resultArray.CopyTo(dataArray, 0)

            ' The three catalogue fields are looked up in the shared registry rather than built
            ' here, so the record holds whatever objects getEmployee, getJobNumber and getFeeCode
            ' return.
            Dim knownItems As dsKnownRecordItems = dsKnownRecordItems.KnownItems
            Dim dt As New dsDate(dataArray(0), False)
            Dim tm As New dsTime(dataArray(1))
            Dim em As dsEmployee = knownItems.getEmployee(dataArray(2))
            Dim jn As dsJobNumber = knownItems.getJobNumber(dataArray(3))
            Dim fe As dsFeeCode = knownItems.getFeeCode(dataArray(4))
            Dim de As New dsDescription(dataArray(5))

            Return New dsRecord(dt, tm, em, jn, fe, de)

        End Function
        Public Shared Function isValidField(ByVal fieldName As String) As Boolean
            ' Only the six storage keys pass; property-style names such as "jobNumber" return
            ' False, so run them through fieldNameFromVBFieldName first.
            If fieldName.Equals(DATE_STRING) Or fieldName.Equals(DURATION_STRING) Or fieldName.Equals(EMPLOYEE_STRING) Or fieldName.Equals(JOB_NUMBER_STRING) Or fieldName.Equals(FEE_CODE_STRING) Or fieldName.Equals(DESCRIPTION_STRING) Then
                Return True
            End If
            Return False
        End Function
        Public Sub New(ByVal recordXML As dsXMLEntity)
            ' The table must exist before initWithXML, which fills it by assigning each key.
            hashData = New Hashtable(6)
            initWithXML(recordXML)
        End Sub
        Public Sub New(ByVal d As dsDate, ByVal duration As dsTime, ByVal employee As dsEmployee, _
                       ByVal jobNumber As dsJobNumber, ByVal feeCode As dsFeeCode, ByVal description As dsDescription)
            ' Each argument is stored as given, so the record shares these objects with the
            ' caller; getItem, clone and ToString expect all six keys to be present.
            hashData = New Hashtable(6)
            hashData.Add(DATE_STRING, d)
            hashData.Add(DURATION_STRING, duration)
            hashData.Add(EMPLOYEE_STRING, employee)
            hashData.Add(JOB_NUMBER_STRING, jobNumber)
            hashData.Add(FEE_CODE_STRING, feeCode)
            hashData.Add(DESCRIPTION_STRING, description)
        End Sub

        ' allow outsiders access to changes
        Private Sub dataChanged(ByVal fieldName As String, ByVal oldData As String, ByVal newData As String)
            ' Handlers receive the record itself, the storage key and the old and new text; with
            ' no subscribers RaiseEvent does nothing.
            RaiseEvent recordModified(Me, fieldName, oldData, newData)
        End Sub
        Public Event recordModified As dataModified
        Public Const DATE_STRING As String = "date"
        Public Const VB_DATE_STRING As String = "dateValue"
        Public Const FEE_CODE_STRING As String = "fee code"
        Public Const VB_FEE_CODE_STRING As String = "feeCode"
        Public Const DURATION_STRING As String = "duration"
        Public Const JOB_NUMBER_STRING As String = "job number"
        Public Const VB_JOB_NUMBER_STRING As String = "jobNumber"
        Public Const EMPLOYEE_STRING As String = "employee"
        Public Const DESCRIPTION_STRING As String = "description"
        ''' <summary>
        ''' Keyed by the six storage-key constants; getItem and putItem check that each value
        ''' implements IdsStringConvertible.
        ''' </summary>
        Private hashData As Hashtable
        Public Sub New(ByVal dateStr As String, ByVal durationStr As String, _
                       ByVal employeeStr As String, ByVal jobNumberStr As String, _
                       ByVal feeCodeStr As String, ByVal descriptionStr As String)
            ' Builds each field the same way fromString does, then hands the results to the typed
            ' constructor.
            Me.New(New dsDate(dateStr, False), New dsTime(durationStr), dsKnownRecordItems.KnownItems.getEmployee(employeeStr), dsKnownRecordItems.KnownItems.getJobNumber(jobNumberStr), dsKnownRecordItems.KnownItems.getFeeCode(feeCodeStr), New dsDescription(descriptionStr))
        End Sub
        ' return field separated string
        Public Overrides Function ToString() As String
            Dim tab As Char
            tab = vbTab
            ' Columns follow the fixed order that fromString reads back; if a key were missing,
            ' getItem would return Nothing and this line would throw.
            Return Me.getItem(DATE_STRING).toStringDS + tab + Me.getItem(DURATION_STRING).toStringDS + tab + Me.getItem(EMPLOYEE_STRING).toStringDS + tab + Me.getItem(JOB_NUMBER_STRING).toStringDS + tab + Me.getItem(FEE_CODE_STRING).toStringDS + tab + Me.getItem(DESCRIPTION_STRING).toStringDS
        End Function

        Overrides Function equals(ByVal obj As Object) As Boolean
            Dim e As String
            Dim keyEnumerator As IEnumerator
            Dim b As dsRecord
            ' Walks this record's own keys and compares each value with that value's equals, so
            ' the records match when every field matches; an object of another type skips the If,
            ' and the function returns the Boolean default, False.
            If Me.GetType.IsInstanceOfType(obj) Then
                b = obj
                keyEnumerator = hashData.Keys.GetEnumerator()
                While keyEnumerator.MoveNext
                    e = keyEnumerator.Current
                    If Not (b.getItem(e).equals(Me.getItem(e))) Then
                        Return False
                    End If
                End While
                Return True
            End If
        End Function
        Public Function getItem(ByVal key As String) As IdsStringConvertible
            Dim p As Object
            Dim v As IdsStringConvertible

            ' Returns Nothing both for an unknown key and for a stored value that is not
            ' IdsStringConvertible, so callers cannot tell the two apart.
            If (hashData.ContainsKey(key)) Then
                p = hashData.Item(key)
                If GetType(IdsStringConvertible).IsInstanceOfType(p) Then
                    v = p
                    Return v
                End If
            End If
            Return Nothing
        End Function
        Public Function putItem(ByVal key As String, ByVal value As String) As IdsStringConvertible
            Dim prevValue, newValue As IdsStringConvertible
            Dim v As Object
            Dim item As String

            ' The key must already hold an IdsStringConvertible value; an unknown key gives
            ' Nothing from the Hashtable and reaches the exception. The test compares text: for a
            ' duration stored as "01:30:00", passing "1.5" differs, so the value is rebuilt and
            ' recordModified fires with old "01:30:00" and new "01:30:00", although the length is
            ' unchanged.
            v = hashData.Item(key)
            If GetType(IdsStringConvertible).IsInstanceOfType(v) Then
                prevValue = v
                item = prevValue.toStringDS()
                If Not (item.Equals(value)) Then
                    ' create on the old value keeps the field's concrete type, so the duration key
                    ' stays a dsTime.
                    newValue = prevValue.create(value)
                    hashData.Item(key) = newValue
                    dataChanged(key, item, newValue.toStringDS)
                End If
                ' Returns the previous item whether or not it was replaced.
                Return prevValue
            Else
                Throw New Exception("encountered an unexpected value type")
            End If
        End Function
        Public Function clone() As dsRecord
            Dim dt As dsDate
            Dim tm As dsTime
            Dim jn As dsJobNumber
            Dim em As dsEmployee
            Dim fe As dsFeeCode
            Dim de As dsDescription
            ' Builds a new record with its own Hashtable from each field's copy; the casts assume
            ' each key holds the type the typed constructor stored.
            dt = CType(getItem(DATE_STRING).copy, dsDate)
            tm = CType(getItem(DURATION_STRING).copy, dsTime)
            jn = CType(getItem(JOB_NUMBER_STRING).copy, dsJobNumber)
            em = CType(getItem(EMPLOYEE_STRING).copy, dsEmployee)
            fe = CType(getItem(FEE_CODE_STRING).copy, dsFeeCode)
            de = CType(getItem(DESCRIPTION_STRING).copy, dsDescription)

            Return New dsRecord(dt, tm, em, jn, fe, de)
        End Function
        ' type-specific getters and setters for known fields
        Public Property jobNumber() As dsJobNumber
            Get
                ' Setters pass the value's ToString text to putItem, so the record stores an
                ' object that the existing item's create builds from that text, not the object
                ' passed in, and a change in text raises recordModified.
                Return CType(getItem(Me.JOB_NUMBER_STRING), dsJobNumber)
            End Get
            Set(ByVal jn As dsJobNumber)
                putItem(Me.JOB_NUMBER_STRING, jn.ToString)
            End Set
        End Property
        Public Property employee() As dsEmployee
            Get
                Return CType(getItem(Me.EMPLOYEE_STRING), dsEmployee)
            End Get
            Set(ByVal e As dsEmployee)
                putItem(Me.EMPLOYEE_STRING, e.ToString)
            End Set
        End Property
        Public Property feeCode() As dsFeeCode
            Get
                Return CType(getItem(Me.FEE_CODE_STRING), dsFeeCode)
            End Get
            Set(ByVal fc As dsFeeCode)
                putItem(Me.FEE_CODE_STRING, fc.ToString)
            End Set
        End Property
        Public Property description() As dsDescription
            Get
                Return CType(getItem(Me.DESCRIPTION_STRING), dsDescription)
            End Get
            Set(ByVal d As dsDescription)
                putItem(Me.DESCRIPTION_STRING, d.ToString)
            End Set
        End Property
        Public Property duration() As dsTime
            Get
                Return CType(getItem(Me.DURATION_STRING), dsTime)
            End Get
            Set(ByVal t As dsTime)
                putItem(Me.DURATION_STRING, t.ToString)
            End Set
        End Property
        Public Property testProperty() As String
            Get
                Return "hello!"
            End Get
            Set(ByVal value As String)
                ' silently absorb tests of this property
            End Set
        End Property

        Public Property dateValue() As dsDate
            Get
                Return CType(getItem(Me.DATE_STRING), dsDate)
            End Get
            Set(ByVal dt As dsDate)
                ' Unlike the other setters this one sends toLocalizedString, so the stored date is
                ' rebuilt by the existing date's create from that localized text.
                putItem(Me.DATE_STRING, dt.toLocalizedString)
            End Set
        End Property
        ' key-value interface
        Public Function valueForKey(ByVal key As String) As Object
            ' Takes storage keys only; a property-style name such as "feeCode" returns Nothing.
            Return getItem(key)
        End Function
        Public Sub takeValueForKey(ByVal value As Object, ByVal key As String)

            ' Non-string values are turned into text with ToString before putItem, so any object
            ' whose text parses for that field can be assigned.
            If Not (GetType(String).IsInstanceOfType(value)) Then
                value = value.ToString
            End If
            putItem(key, CType(value, String))
        End Sub
        Public Function toXML() As dsXMLEntity
            Dim recordXML As dsXMLEntity
            Dim child As IdsStringConvertible
            Dim keyEnumerator As IEnumerator
            Dim key As String

            recordXML = New dsXMLEntity("record")
            ' Writes one child per stored key, named by the key; Hashtable enumeration order is
            ' unspecified, so the child order can vary, which initWithXML tolerates because it
            ' reads each child by name.
            keyEnumerator = hashData.Keys.GetEnumerator
            While keyEnumerator.MoveNext()
                key = keyEnumerator.Current
                child = hashData.Item(key)
                recordXML.addChild(key, child.toStringDS)
            End While

            Return recordXML

        End Function
        Private Function readRecItem(ByVal rx As dsXMLEntity, ByVal name As String) As dsRecordItemSC
            ' Fetches the child text for this field name and asks the registry for an item built
            ' from the name and that text.
            Return dsKnownRecordItems.KnownItems.getAnonymousRecordItem(name, rx.getChildValue(name))
        End Function
        Public Sub initWithXML(ByVal rx As dsXMLEntity)
            Dim de As New dsDescription(rx.getChildValue(DESCRIPTION_STRING))
            Dim em As dsRecordItemSC = readRecItem(rx, Me.EMPLOYEE_STRING)
            Dim fc As dsRecordItemSC = readRecItem(rx, Me.FEE_CODE_STRING)
            Dim jn As dsRecordItemSC = readRecItem(rx, Me.JOB_NUMBER_STRING)
            Dim da As New dsDate(rx.getChildValue(DATE_STRING), False)
            Dim dr As New dsTime(rx.getChildValue(DURATION_STRING))

            ' Assigns through Item rather than Add, so this works on an empty table and also
            ' replaces the values of a record that is already filled.
            With hashData
                .Item(DATE_STRING) = da
                .Item(DURATION_STRING) = dr
                .Item(EMPLOYEE_STRING) = em
                .Item(JOB_NUMBER_STRING) = jn
                .Item(FEE_CODE_STRING) = fc
                .Item(DESCRIPTION_STRING) = de
            End With
        End Sub
        Public Sub initWithXML(ByVal str As String)
            Dim parser As New dsXMLParser
            ' Parses the text into an entity with dsXMLParser, then fills the record as the entity
            ' overload does.
            initWithXML(parser.parse(str))
        End Sub

    End Class
End Namespace
