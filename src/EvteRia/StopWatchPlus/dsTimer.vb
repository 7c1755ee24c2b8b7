' Tracks one stopwatch, running or stopped, together with the record it fills in, and saves and
' restores both as a "timer" XML element. Elapsed time is kept as milliseconds banked from
' finished runs plus, while running, the time since the last start; timeRunningInSeconds combines
' the two. Reading the protected record property stamps the record with a new dsDate and the
' current elapsed duration, so the set methods and copyOfRecord work on an up-to-date record. Most
' changes set dirty.
Option Explicit On 

Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' a timer object that generates a timeSheet.
    ''' </summary>
    ''' <remarks>Note:  This is the class that needs some
    ''' refactoring and rethinking if we are going to make
    ''' our timer logic more flexible.</remarks>
    Public Class dsTimer
        Implements IdsXMLCreatable

        ''' <summary>
        ''' May be Nothing; refreshWindowFrame and toXML check for that before asking for the frame.
        ''' </summary>
        Private tc As dsTimerController
        ' ivars for state of timer
        Private _record As dsRecord
        ''' <summary>
        ''' Milliseconds banked from finished runs; _startTime holds the millisecond clock value at
        ''' which the current run began.
        ''' </summary>
        Private _timeRunning As Long = 0
        Private _startTime As Long = 0
        Private _stopTime As Long = 0
        Private _started As Boolean = False
        Private _dirty As Boolean = True
        Private _title As String = ""
        Private _windowFrame As String = ""
        Private _detailMode As Boolean = True
        Private _drawerOpen As Boolean = True
        ' shared timeSheet
        Private Shared timeSheet As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Private _previousTime As Long = 0
        Private _recordStringAdaptor As dsRecordStringAdapter

        Public Sub New(ByVal timerController As dsTimerController)
            tc = timerController
            ' Clones the default record so that edits to this timer's record leave the shared
            ' default unchanged.
            Me.record = dsRecord.defaultRecord.clone
        End Sub
        Public Sub clear()
            ' Stopping first folds the current run into the total before it is zeroed, so the
            ' timer ends stopped at zero instead of counting on from the old start time.
            If (Me.running) Then
                stopTimer()
            End If
            timeRunning = 0
            dirty = True
        End Sub
        Public Sub refreshWindowFrame()
            ' We fetch a new window frame from the timer controller if the timer controller
            ' is still alive and kicking
            If (Not tc Is Nothing) Then
                Dim wf As String
                wf = tc.windowFrame
                ' An empty frame from the controller keeps the previous one.
                If (Not wf.Equals("")) Then
                    _windowFrame = wf
                End If
            End If
        End Sub
        Public Sub startTimer()
            ' Ignored while already running, so a second start cannot move the start time forward
            ' and lose elapsed time.
            If (Not Me.running) Then
                startTime = dsDateTimeConversion.currentTimeMillis()
                _started = True
                dirty = True
            End If
        End Sub
        Public Sub stopTimer()
            If (Me.running) Then
                _started = False
                _stopTime = dsDateTimeConversion.currentTimeMillis
                ' Each finished run adds to the bank: starting at 1000 and stopping at 4000 adds
                ' 3000, and a later run from 10000 to 12000 brings the bank to 5000.
                _timeRunning += (_stopTime - _startTime)
                dirty = True
            End If
        End Sub

        Public Property detailMode() As Boolean
            Get
                Return _detailMode
            End Get
            Set(ByVal detailM As Boolean)
                _detailMode = detailM
            End Set
        End Property
        Public Property dirty() As Boolean
            Get
                Return _dirty
            End Get
            Set(ByVal d As Boolean)
                _dirty = d
            End Set
        End Property
        Public Property drawerOpen() As Boolean
            Get
                Return _drawerOpen
            End Get
            Set(ByVal d As Boolean)
                _drawerOpen = d
            End Set
        End Property

        Protected Property record() As dsRecord
            Get
                ' Reading this property changes the record: the date is replaced, the duration is
                ' rewritten from the elapsed seconds, and putItem raises recordModified when the
                ' duration text changes.
                _record.dateValue = New dsDate
                _record.putItem(dsRecord.DURATION_STRING, (New dsTime(timeRunningInSeconds)).ToString)

                Return _record
            End Get
            Set(ByVal rec As dsRecord)
                _record = rec
                ' The adapter is rebuilt for each new record so that it wraps the record now held.
                _recordStringAdaptor = New dsRecordStringAdapter(_record)
                dirty = True
            End Set
        End Property
        Public Function getRecord() As dsRecord
            ' Returns the record without the date and duration refresh that the record property
            ' performs.
            Return _record
        End Function
        Public ReadOnly Property recordStringAdaptor() As dsRecordStringAdapter
            Get
                Return _recordStringAdaptor
            End Get
        End Property
        Public Function copyOfRecord() As dsRecord
            ' Read through record, so the copy carries today's date and the time run so far.
            Return record.clone()
        End Function

        Public ReadOnly Property running() As Boolean
            Get
                Return _started
            End Get
        End Property
        Public WriteOnly Property startTime() As Long
            Set(ByVal t As Long)
                _startTime = t
                dirty = True
            End Set
        End Property
        Public Property timerController() As dsTimerController
            Get
                Return tc
            End Get
            Set(ByVal controller As dsTimerController)
                tc = controller
            End Set
        End Property
        Public ReadOnly Property timeRunningInSeconds() As Integer
            Get
                Dim currentTime As Long
                Dim secondsRunning As Integer
                currentTime = dsDateTimeConversion.currentTimeMillis
                If (Me.running) Then
                    ' Milliseconds are divided as a Double and CInt rounds to nearest, ties to
                    ' even: running since 10000 with 5000 banked, at 17600 this gives 12.6 and so
                    ' 13 seconds.
                    secondsRunning = CInt((currentTime - _startTime + _timeRunning) / 1000)
                Else
                    secondsRunning = CInt((_timeRunning) / 1000)
                End If
                _previousTime = currentTime
                Return secondsRunning
            End Get
        End Property
        Public WriteOnly Property timeRunning() As Long
            Set(ByVal t As Long)
                _timeRunning = t
                dirty = True
            End Set
        End Property
        Public Property title() As String
            Get
                Return _title
            End Get
            Set(ByVal t As String)
                _title = t
                ' Every assignment notifies the app, even when the title is unchanged.
                dsStopWatchApp.sharedApp.noteTimerTitlesChanged()
                dirty = True
            End Set
        End Property
        Public ReadOnly Property windowFrame() As String
            Get
                Return _windowFrame
            End Get
        End Property

        ' key-value interface for embodying current record
        Public Sub setDescription(ByVal description As String)
            dirty = True
            ' Goes through the record property, so the date and duration are refreshed before the
            ' description is written; the other set methods below work the same way.
            record.putItem(dsRecord.DESCRIPTION_STRING, description)
        End Sub
        Public Sub setEmployee(ByVal employee As String)
            dirty = True
            record.putItem(dsRecord.EMPLOYEE_STRING, employee)
        End Sub
        Public Sub setFeeCode(ByVal feeCode As String)
            dirty = True
            record.putItem(dsRecord.FEE_CODE_STRING, feeCode)
        End Sub
        Public Sub setJobNumber(ByVal jobNumber As String)
            dirty = True
            record.putItem(dsRecord.JOB_NUMBER_STRING, jobNumber)
        End Sub

        Public Sub initWithXML(ByVal xmlString As String) Implements IdsXMLCreatable.initWithXML
            Dim parser As New dsXMLParser
            initWithXML(parser.parse(xmlString))
        End Sub
        Public Sub initWithXML(ByVal xml As dsXMLEntity) Implements IdsXMLCreatable.initWithXML
            Dim isStarted As Boolean
            Dim startedAt As Long
            Dim recordXML As dsXMLEntity

            isStarted = xml.getBooleanChildValue("started", False)
            drawerOpen = xml.getBooleanChildValue("drawerOpen", False)
            detailMode = xml.getBooleanChildValue("detailMode", True)
            startedAt = xml.getLongChildValue("timeBasis", 0)
            ' get dimensions
            _windowFrame = xml.getChildValue("windowFrame", "")
            If (isStarted) Then
                ' startTimer stamps the current clock first and the stored basis then replaces it,
                ' so reversing these two lines would lose the saved basis. For a freshly built
                ' timer nothing is banked, so elapsed time is now minus the basis, which already
                ' includes the earlier runs.
                startTimer()
                startTime = startedAt
            Else
                ' When stopped, the basis holds accumulated milliseconds, kept as a Long.
                timeRunning = startedAt
            End If
            ' which timer
            Me.title = xml.getChildValue("title", "Timer")
            recordXML = xml.getChild("record")
            ' A timer saved without a record falls back to a clone of the default record.
            If (recordXML Is Nothing) Then
                ' A clone of the default record, as the constructor uses.
                Me.record = dsRecord.defaultRecord.clone
            Else
                Me.record = New dsRecord(recordXML)
            End If
        End Sub
        Public Function toXML() As dsXMLEntity Implements IdsXMLCreatable.toXML
            Dim ex As dsXMLEntity

            ex = New dsXMLEntity("timer")
            ex.addBooleanChild("started", _started)
            ex.addBooleanChild("detailMode", _detailMode)
            ex.addBooleanChild("drawerOpen", _drawerOpen)

            ' get dimensions
            If (Not tc Is Nothing) Then
                ' With no controller the frame is left out, and initWithXML then reads it back as
                ' empty.
                ex.addChild("windowFrame", tc.windowFrame)
            End If

            If (Me.running) Then
                ' While running, the basis is the start time minus banked time: started at 10000
                ' with 5000 banked it saves 5000, and after initWithXML makes that the start time,
                ' the elapsed time at 17600 is again 12600 ms.
                ex.addLongChild("timeBasis", _startTime - _timeRunning)
            Else
                ' A stopped timer saves the banked milliseconds themselves.
                ex.addLongChild("timeBasis", _timeRunning)
            End If
            ' which timer
            ex.addChild("title", _title)
            ' Writes _record as last stored, without the refresh done by the record property; the
            ' timing itself is restored from timeBasis.
            ex.addChild(_record.toXML)

            Return ex
        End Function
    End Class
End Namespace
