' Holds a duration as a total number of seconds plus its hours, minutes and seconds parts, which
' the constructors and parseInto keep in step. Text input may be "h:mm", "h:mm:ss" or a decimal
' number of hours, and unparseable text becomes zero rather than raising an error. Output is
' zero-padded "hh:mm:ss", and comparison, equality and add all work on the total.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
    ''' <summary>
    ''' duration in hours, minutes, and (optionally) seconds.
    ''' </summary>
    Public Class dsTime
        Implements IdsStringConvertible
        Dim total, hours, minutes, seconds As Integer

        Public Sub New(ByVal totalSeconds As Integer)
            total = totalSeconds
            ' Splits the total by floor division: 3725 gives hours 1, minutes 62 - 60 = 2 and
            ' seconds 3725 - 120 - 3600 = 5, shown as "01:02:05".
            hours = CInt(Math.Floor(total / 3600))
            minutes = CInt(Math.Floor(total / 60)) - (hours * 60)
            seconds = total - (minutes * 60) - (hours * 3600)
        End Sub
        Public Sub New(ByVal timeString As String)
            Me.parseInto(timeString)
        End Sub

        Public Sub parseInto(ByVal data As String) Implements IdsStringConvertible.parseInto
            Dim colonCount As Integer = 0
            Dim lastC As Integer
            Dim x As Integer = -1
            Dim shouldCleanUp As Boolean = False
            If (data Is Nothing) Then
                data = ""
            End If
            seconds = 0
            minutes = 0
            hours = 0

            ' Counts colons by hopping from one IndexOf hit to the next until reaching the last
            ' one: "1:30:15" has lastC 4 and hits 1 then 4, so colonCount is 2. With no colon
            ' lastC is -1, equal to the starting x, and the loop never runs.
            lastC = data.LastIndexOf(":")
            While x <> lastC
                If x < 0 Then
                    x = data.IndexOf(":", 0)
                Else
                    x = data.IndexOf(":", x + 1)
                End If
                colonCount += 1
            End While

            ' with more than two colons the time is just left at 0
            If (colonCount <= 2) Then
                If colonCount > 0 Then
                    Dim hrIndex As Integer

                    Try
                        ' Hours are the text before the first colon; with one colon the rest is
                        ' minutes, so "2:45" gives 2 h 45 min, and with two colons the middle part
                        ' is minutes and the tail is seconds. Parts are not range-checked, so
                        ' "0:90" keeps 90 minutes, a total of 5400, and prints as "00:90:00".
                        hrIndex = data.IndexOf(":")
                        hours = Integer.Parse(data.Substring(0, hrIndex))
                        If colonCount = 1 Then
                            minutes = Integer.Parse(data.Substring(lastC + 1, data.Length - lastC - 1))
                            seconds = 0
                        Else
                            minutes = Integer.Parse(data.Substring(hrIndex + 1, lastC - hrIndex - 1))
                            seconds = Integer.Parse(data.Substring(lastC + 1, data.Length - lastC - 1))
                        End If
                    Catch ex As ArgumentNullException
                        shouldCleanUp = True
                    Catch ex As FormatException
                        shouldCleanUp = True
                    Catch ex As OverflowException
                        shouldCleanUp = True
                    End Try

                Else
                    Try
                        ' Decimal hours are parsed with the current culture; "1.5" gives hours 1,
                        ' minutes Int(30) = 30 and seconds 0, and an empty string throws
                        ' FormatException and so ends as zero.
                        Dim f As Double = Double.Parse(data)
                        hours = CInt(Int(f))
                        minutes = CInt(Int(((f - hours) * 60)))
                        seconds = CInt(Int(((((f - hours) * 60) - minutes) * 60)))
                    Catch ex As ArgumentNullException
                        shouldCleanUp = True
                    Catch ex As FormatException
                        shouldCleanUp = True
                    Catch ex As OverflowException
                        shouldCleanUp = True
                    End Try
                End If
            End If
            ' Any parse failure resets every part, so a half-read "5:xx" ends as 0 rather than 5
            ' hours.
            If shouldCleanUp Then
                seconds = 0
                minutes = 0
                hours = 0
            End If

            ' total is recomputed from the parts, so equality and compareTo see the parsed
            ' duration.
            total = hours * 3600 + minutes * 60 + seconds
        End Sub

        Public Function compareTo(ByVal item As Object) As Integer Implements IdsStringConvertible.compareTo
            Dim t As dsTime
            If TypeOf item Is dsTime Then
                t = CType(item, dsTime)
                Return total.CompareTo(t.total)
            Else
                Throw New Exception("Class cast exception")
            End If
        End Function

        Shared Function add(ByVal a As dsTime, ByVal b As dsTime) As dsTime
            ' Sums the totals and splits them again through the seconds constructor, so 00:45:00
            ' plus 00:30:00 gives 01:15:00.
            Return New dsTime(a.total + b.total)
        End Function
        Public Function copy() As IdsStringConvertible Implements IdsStringConvertible.copy
            Return New dsTime(Me.total)
        End Function
        Public Function create(ByVal value As String) As IdsStringConvertible Implements IdsStringConvertible.create
            Return New dsTime(value)
        End Function
        Public Overrides Function equals(ByVal item As Object) As Boolean
            Dim t As dsTime
            If Me.GetType.IsInstanceOfType(item) Then
                t = CType(item, dsTime)
                Return (total = t.total)
            End If
            Return False
        End Function
        Public Overrides Function ToString() As String Implements IdsStringConvertible.toStringDS

            Dim tH As String = hours.ToString()
            Dim tM As String = minutes.ToString()
            Dim tS As String = seconds.ToString()

            ' A part is padded only when it is below 10, so hours of 100 or more print with three
            ' digits; dsRecord compares and writes durations through this text.
            If (seconds < 10) Then
                tS = "0" & tS
            End If
            If (minutes < 10) Then
                tM = "0" & tM
            End If
            If (hours < 10) Then
                tH = "0" & tH
            End If
            Return tH + ":" + tM + ":" + tS
        End Function
        Public Function toHoursMinutesString() As String
            Dim tH As String = hours.ToString()
            Dim tM As String = minutes.ToString()

            ' Same padding without the seconds part, so 3725 seconds shows "01:02".
            If (minutes < 10) Then
                tM = "0" & tM
            End If
            If (hours < 10) Then
                tH = "0" & tH
            End If
            Return tH + ":" + tM
        End Function
        Public Function isPartialStringValid(ByVal partialString As String) As Boolean Implements IdsStringConvertible.isPartialStringValid
            ' dsTime Strings are always valid, however they default to 0 when invalid characters are used.
            Return True
        End Function
        Public Function replacementStringForString(ByVal stringToBeCorrected As String) As String Implements IdsStringConvertible.replacementStringForString
            Return stringToBeCorrected
        End Function

        Public ReadOnly Property name() As String
            Get
                Return "time"
            End Get
        End Property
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
