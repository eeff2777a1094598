''' <summary>
''' The date and time symbolics of CQL: a base date (TODAY, NOW, SOMONTH, EOMONTH, SOWEEK) followed
''' by modifiers each starting with + or -: a number and a unit, Y, MO, D (the default), H, M, or
''' the working units WD, WH, WM, which step over Saturdays and Sundays. TODAY+23H+59M is one
''' minute to midnight tonight.
''' </summary>
Public NotInheritable Class CQLDates

    Private Shared ReadOnly mzSymbolic As New System.Text.RegularExpressions.Regex(
        "^\s*(TODAY|NOW|SOMONTH|EOMONTH|SOWEEK)((?:\s*[+-]\s*\d+\s*(?:WD|WH|WM|MO|Y|D|H|M)?)*)\s*$",
        System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    Private Shared ReadOnly mzModifier As New System.Text.RegularExpressions.Regex(
        "([+-])\s*(\d+)\s*(WD|WH|WM|MO|Y|D|H|M)?", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The date the symbolic stands for at rdtmNow, as yyyy-MM-dd, or yyyy-MM-dd HH:mm:ss when a
    ''' time is involved (NOW, or an hour or minute modifier). Nothing when the text is no symbolic.
    ''' </summary>
    Public Shared Function Resolve(ByVal rstrText As String, ByVal rdtmNow As DateTime) As String
        Dim lzMatch As System.Text.RegularExpressions.Match = mzSymbolic.Match(If(rstrText, ""))
        If Not lzMatch.Success Then Return Nothing
        Dim ldtm As DateTime
        Dim lblnTime As Boolean = False
        Select Case lzMatch.Groups(1).Value.ToUpperInvariant
            Case "NOW" : ldtm = rdtmNow : lblnTime = True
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
                Case "WD" : ldtm = AddWorking(ldtm, lintAmount, TimeSpan.FromDays(1))
                Case "WH" : ldtm = AddWorking(ldtm, lintAmount, TimeSpan.FromHours(1)) : lblnTime = True
                Case "WM" : ldtm = AddWorking(ldtm, lintAmount, TimeSpan.FromMinutes(1)) : lblnTime = True
                Case Else : ldtm = ldtm.AddDays(lintAmount)
            End Select
        Next
        Return ldtm.ToString(If(lblnTime, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function AddWorking(ByVal rdtm As DateTime, ByVal rintAmount As Integer, ByVal rzStep As TimeSpan) As DateTime
        Dim lzStep As TimeSpan = If(rintAmount < 0, rzStep.Negate, rzStep)
        For i As Integer = 1 To Math.Abs(rintAmount)
            rdtm = rdtm.Add(lzStep)
            While rdtm.DayOfWeek = DayOfWeek.Saturday OrElse rdtm.DayOfWeek = DayOfWeek.Sunday
                rdtm = rdtm.AddDays(If(rintAmount < 0, -1, 1))
            End While
        Next
        Return rdtm
    End Function

End Class
