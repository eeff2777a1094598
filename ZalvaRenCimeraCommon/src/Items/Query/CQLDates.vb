''' <summary>
''' The date and time symbolics of CQL and of field expressions: a base date (TODAY, NOW, SOMONTH,
''' EOMONTH, SOWEEK) followed by modifiers each starting with + or -: a number and a unit, Y, MO,
''' D (the default), H, M, or the working units WD, WH, WM, which count only working days (and,
''' for WH and WM, working hours) of the working calendar; with no calendar Monday to Friday are
''' working days and every hour of them counts. TODAY+23H+59M is one minute to midnight tonight.
''' </summary>
Public NotInheritable Class CQLDates

    Private Shared ReadOnly mzSymbolic As New System.Text.RegularExpressions.Regex(
        "^\s*(TODAY|NOW|SOMONTH|EOMONTH|SOWEEK)((?:\s*[+-]\s*\d+\s*(?:WD|WH|WM|MO|Y|D|H|M)?)*)\s*$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    Private Shared ReadOnly mzModifier As New System.Text.RegularExpressions.Regex(
        "([+-])\s*(\d+)\s*(WD|WH|WM|MO|Y|D|H|M)?", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private Sub New()
    End Sub

    Public Shared Function IsSymbolic(ByVal rstrText As String) As Boolean
        Return mzSymbolic.IsMatch(If(rstrText, ""))
    End Function

    ''' <summary>
    ''' The date the symbolic stands for at rdtmNow, as yyyy-MM-dd, or yyyy-MM-dd HH:mm:ss when a
    ''' time is involved (an hour or minute modifier, or NOW unless rblnNowIsDateOnly). Nothing when
    ''' the text is no symbolic.
    ''' </summary>
    Public Shared Function Resolve(ByVal rstrText As String, ByVal rdtmNow As DateTime, Optional ByVal rzCalendar As WorkingCalendar = Nothing, Optional ByVal rblnNowIsDateOnly As Boolean = False) As String
        Dim lzMatch As System.Text.RegularExpressions.Match = mzSymbolic.Match(If(rstrText, ""))
        If Not lzMatch.Success Then Return Nothing
        Dim ldtm As DateTime
        Dim lblnTime As Boolean = False
        Select Case lzMatch.Groups(1).Value.ToUpperInvariant
            Case "NOW" : ldtm = If(rblnNowIsDateOnly, rdtmNow.Date, rdtmNow) : lblnTime = Not rblnNowIsDateOnly
            Case "TODAY" : ldtm = rdtmNow.Date
            Case "SOMONTH" : ldtm = New DateTime(rdtmNow.Year, rdtmNow.Month, 1)
            Case "EOMONTH" : ldtm = New DateTime(rdtmNow.Year, rdtmNow.Month, 1).AddMonths(1).AddDays(-1)
            Case Else : ldtm = rdtmNow.Date.AddDays(-((CInt(rdtmNow.DayOfWeek) + 6) Mod 7))
        End Select
        For Each lzModifier As System.Text.RegularExpressions.Match In mzModifier.Matches(lzMatch.Groups(2).Value)
            Dim lintAmount As Integer = CInt(lzModifier.Groups(2).Value) * If(lzModifier.Groups(1).Value = "-", -1, 1)
            Select Case lzModifier.Groups(3).Value.ToUpperInvariant
                Case "Y" : ldtm = ldtm.AddYears(lintAmount)
                Case "MO" : ldtm = ldtm.AddMonths(lintAmount)
                Case "H" : ldtm = ldtm.AddHours(lintAmount) : lblnTime = True
                Case "M" : ldtm = ldtm.AddMinutes(lintAmount) : lblnTime = True
                Case "WD" : ldtm = AddWorkingDays(ldtm, lintAmount, rzCalendar)
                Case "WH" : ldtm = AddWorkingMinutes(ldtm, lintAmount * 60, rzCalendar) : lblnTime = True
                Case "WM" : ldtm = AddWorkingMinutes(ldtm, lintAmount, rzCalendar) : lblnTime = True
                Case Else : ldtm = ldtm.AddDays(lintAmount)
            End Select
        Next
        Return ldtm.ToString(If(lblnTime, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function IsWorkingDay(ByVal rdtm As DateTime, ByVal rzCalendar As WorkingCalendar) As Boolean
        If rzCalendar IsNot Nothing Then Return rzCalendar.IsWorkingDay(rdtm)
        Return rdtm.DayOfWeek <> DayOfWeek.Saturday AndAlso rdtm.DayOfWeek <> DayOfWeek.Sunday
    End Function

    Private Shared Function AddWorkingDays(ByVal rdtm As DateTime, ByVal rintDays As Integer, ByVal rzCalendar As WorkingCalendar) As DateTime
        Dim lintStep As Integer = Math.Sign(rintDays)
        For i As Integer = 1 To Math.Abs(rintDays)
            Do
                rdtm = rdtm.AddDays(lintStep)
            Loop Until IsWorkingDay(rdtm, rzCalendar)
        Next
        Return rdtm
    End Function

    ''' <summary>
    ''' Steps one working minute at a time: a minute counts when its day is a working day and, with
    ''' a calendar that has working hours, it lies within them.
    ''' </summary>
    Private Shared Function AddWorkingMinutes(ByVal rdtm As DateTime, ByVal rintMinutes As Integer, ByVal rzCalendar As WorkingCalendar) As DateTime
        Dim lzStart As TimeSpan = TimeSpan.Zero
        Dim lzEnd As TimeSpan = TimeSpan.FromDays(1)
        If rzCalendar IsNot Nothing AndAlso Not rzCalendar.WorkingHoursStart.IsNull AndAlso Not rzCalendar.WorkingHoursEnd.IsNull Then
            lzStart = rzCalendar.WorkingHoursStart.TimeOfDay
            lzEnd = rzCalendar.WorkingHoursEnd.TimeOfDay
        End If
        Dim lintStep As Integer = Math.Sign(rintMinutes)
        Dim lintCounted As Integer = 0
        While lintCounted < Math.Abs(rintMinutes)
            Dim ldtmMinute As DateTime = If(lintStep > 0, rdtm, rdtm.AddMinutes(-1))
            If IsWorkingDay(ldtmMinute, rzCalendar) AndAlso ldtmMinute.TimeOfDay >= lzStart AndAlso ldtmMinute.TimeOfDay < lzEnd Then lintCounted += 1
            rdtm = rdtm.AddMinutes(lintStep)
        End While
        Return rdtm
    End Function

End Class
