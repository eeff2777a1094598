''' <summary>Time helpers.</summary>
Public Class DateAndTime

    ''' <summary>The smallest unit a duration is written to.</summary>
    Public Enum eAccuracy
        Seconds
        Milliseconds
    End Enum

    ''' <summary>Starts timing when created.</summary>
    Public Class StopWatch
        ''' <summary>
        ''' The watch starts when the object is built and is never stopped or reset, so every call
        ''' measures from creation.
        ''' </summary>
        Private ReadOnly mzWatch As Global.System.Diagnostics.Stopwatch = Global.System.Diagnostics.Stopwatch.StartNew()

        ''' <summary>The time since creation in words, e.g. "1 minute 5 seconds 20 milliseconds".</summary>
        Public Function DurationToStringWords(ByVal reAccuracy As eAccuracy) As String
            Dim lzElapsed As TimeSpan = mzWatch.Elapsed
            Dim lzParts As New List(Of String)
            ' Hours come from TotalHours, so a run of 26 h 3 min gives "26 hours 3 minutes" rather
            ' than wrapping at a day.
            AddPart(lzParts, CLng(Math.Floor(lzElapsed.TotalHours)), "hour")
            AddPart(lzParts, lzElapsed.Minutes, "minute")
            AddPart(lzParts, lzElapsed.Seconds, "second")
            ' Time below the chosen unit is cut, not rounded: 59.9 s at Seconds accuracy gives "59
            ' seconds".
            If reAccuracy = eAccuracy.Milliseconds Then AddPart(lzParts, lzElapsed.Milliseconds, "millisecond")
            ' A run of 400 ms at Seconds accuracy leaves no parts and lands here.
            If lzParts.Count = 0 Then Return "0 " & If(reAccuracy = eAccuracy.Milliseconds, "milliseconds", "seconds")
            Return String.Join(" ", lzParts)
        End Function

        Private Shared Sub AddPart(ByVal rzParts As List(Of String), ByVal rlngCount As Long, ByVal rstrUnit As String)
            ' Zero parts are left out, so 1 h 0 min 5 s gives "1 hour 5 seconds".
            If rlngCount = 0 Then Exit Sub
            rzParts.Add(rlngCount & " " & rstrUnit & If(rlngCount = 1, "", "s"))
        End Sub
    End Class

End Class
