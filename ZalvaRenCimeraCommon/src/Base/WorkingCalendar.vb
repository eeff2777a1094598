Imports System.Globalization

''' <summary>
''' The working week of a database: the working days (three-letter English day names joined by
''' commas, as in Mon,Tue,Wed,Thu,Fri), the working hours and the holidays (yyyy-MM-dd dates).
''' </summary>
<Serializable()>
Public Class WorkingCalendar
    Implements ICimeraSerializable

    Private mstrWorkingDays As String
    Private mzWorkingHoursStart As CimeraTime
    Private mzWorkingHoursEnd As CimeraTime
    Private mzHolidays As New List(Of Date)

    Public Sub New(ByVal rstrWorkingDays As String, ByVal rzWorkingHoursStart As CimeraTime, ByVal rzWorkingHoursEnd As CimeraTime, ByVal rstrHolidays As String)
        mstrWorkingDays = rstrWorkingDays
        mzWorkingHoursStart = rzWorkingHoursStart
        mzWorkingHoursEnd = rzWorkingHoursEnd
        For Each lstrHoliday As String In New Strings(rstrHolidays)
            mzHolidays.Add(New CimeraDate(lstrHoliday.Trim).ToDate)
        Next
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), New CimeraTime(rzSO.GetString(1)), New CimeraTime(rzSO.GetString(2)), rzSO.GetString(3))
    End Sub

    Public ReadOnly Property WorkingDays() As String
        Get
            Return mstrWorkingDays
        End Get
    End Property

    Public ReadOnly Property WorkingHoursStart() As CimeraTime
        Get
            Return mzWorkingHoursStart
        End Get
    End Property

    Public ReadOnly Property WorkingHoursEnd() As CimeraTime
        Get
            Return mzWorkingHoursEnd
        End Get
    End Property

    ''' <summary>
    ''' The holidays as yyyy-MM-dd joined by commas.
    ''' </summary>
    Public Function GetHolidaysList() As String
        Dim lzList As New Strings
        For Each ldtm As Date In mzHolidays
            lzList.Add(New CimeraDate(ldtm).ToString)
        Next
        Return lzList.ToString
    End Function

    ''' <summary>
    ''' True for a working day of the week that is not a holiday.
    ''' </summary>
    Public Function IsWorkingDay(ByVal rdtmDate As Date) As Boolean
        If mzHolidays.Contains(rdtmDate.Date) Then Return False
        Dim lstrDay As String = rdtmDate.ToString("ddd", CultureInfo.InvariantCulture)
        For Each lstrWorkingDay As String In New Strings(mstrWorkingDays)
            If String.Equals(lstrWorkingDay.Trim, lstrDay, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(WorkingCalendar).Name, Nothing, mstrWorkingDays, mzWorkingHoursStart.ToString, mzWorkingHoursEnd.ToString, GetHolidaysList)
    End Function

End Class
