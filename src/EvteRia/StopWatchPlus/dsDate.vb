' Wraps a Date so it can be parsed from and written to text through IdsStringConvertible. Parsing
' uses either fixed en-US rules or the current culture, and any failure falls back to today's
' date. ToString writes unpadded month/day/year, which the en-US parser reads back, while
' toLocalizedString uses the current culture's short date.
Option Strict On

Imports System.Globalization

Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Summary description for date.
''' </summary>
Public Class dsDate
	Implements IdsStringConvertible

	Private _date As Date
	''' <summary>
	''' Non-localized parsing uses this, so text like 3/7/2024 is read as March 7 whatever the
	''' machine's culture.
	''' </summary>
	Private usaFormat As DateTimeFormatInfo = New CultureInfo("en-US", False).DateTimeFormat()
	Private localFormat As DateTimeFormatInfo = CultureInfo.CurrentCulture().DateTimeFormat()

	Public Shared Function today() As dsDate
		Return New dsDate(Date.Today)
	End Function

	Public Sub New()
		_date = Date.Today
	End Sub

	Public Sub New(ByVal ticks As Long)
		_date = New Date(ticks)
	End Sub

	Public Sub New(ByVal myDate As Date)
		_date = myDate
	End Sub

	Public Sub New(ByVal dateString As String, Optional ByVal localized As Boolean = False)
		parseInto(dateString, localized)
	End Sub

	Public Sub parseInto(ByVal data As String) Implements IdsStringConvertible.parseInto
		parseInto(data, False)
	End Sub

	Public Sub parseInto(ByVal data As String, ByVal localized As Boolean)
		Try
			If localized Then
				_date = Date.Parse(data, localFormat)
			Else
				_date = Date.Parse(data, usaFormat)
			End If
		Catch ex As Exception
			_date = Date.Today
		End Try

	End Sub

	Public Function compareTo(ByVal obj As Object) As Integer Implements IdsStringConvertible.compareTo
		If TypeOf obj Is dsDate Then
			Dim otherDate As dsDate = CType(obj, dsDate)
			Return _date.CompareTo(otherDate._date)
		Else
			Throw New Exception("Class cast exception")
		End If
	End Function


	Public Function copy() As IdsStringConvertible Implements IdsStringConvertible.copy
		Return New dsDate(_date)
	End Function

	''' <summary>
	''' Unlike parseInto(data), which parses as en-US, this interface path parses with the current
	''' culture, so the same string can yield different dates on the two paths.
	''' </summary>
	Public Function create(ByVal value As String) As IdsStringConvertible Implements IdsStringConvertible.create
		Return create(value, True)
	End Function

	Public Function create(ByVal value As String, ByVal localized As Boolean) As IdsStringConvertible
		Return New dsDate(value, localized)
	End Function

	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' IsInstanceOfType accepts dsDate or any subclass and returns False for Nothing.
		If (Me.GetType().IsInstanceOfType(obj)) Then
			Return CType(obj, dsDate)._date.Equals(Me._date)
		End If
		Return False
	End Function

	Public Function isPartialStringValid(ByVal dateStr As String) As Boolean Implements IdsStringConvertible.isPartialStringValid
		Return True
	End Function

	Public Function replacementStringForString(ByVal dateStr As String) As String Implements IdsStringConvertible.replacementStringForString
		Return dateStr
	End Function

	Public Function toLocalizedString() As String
		Return _date.ToShortDateString()
	End Function

	Public Overrides Function ToString() As String Implements IdsStringConvertible.toStringDS
		Dim month As String = _date.Month.ToString()
		Dim day As String = _date.Day.ToString()
		Dim year As String = _date.Year.ToString()
		Return month + "/" + day + "/" + year
	End Function

	Public ReadOnly Property name() As String
		Get
			Return "date"
		End Get
	End Property
End Class
End Namespace
