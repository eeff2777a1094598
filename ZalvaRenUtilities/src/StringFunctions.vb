''' <summary>String helpers for numbers in text and for switches on a command line.</summary>
Public Class StringFunctions

    ''' <summary>The number with thousands separators, e.g. 12345 gives "12,345".</summary>
    Public Shared Function FormatInteger(ByVal rlngValue As Long) As String
        Return rlngValue.ToString("#,##0")
    End Function

    ''' <summary>
    ''' Finds rstrStart in rstrText and takes the value up to the next rstrEnd (or the end of the
    ''' text). rstrBefore gets the text before the switch and rstrAfter the text after the value's
    ''' end marker, so the two joined are the text with the switch taken out. Without the switch,
    ''' rstrBefore is the whole text and rstrValue and rstrAfter are empty.
    ''' </summary>
    Public Shared Sub ParseVar(ByVal rstrText As String, ByRef rstrBefore As String, ByVal rstrStart As String, ByRef rstrValue As String, ByVal rstrEnd As String, ByRef rstrAfter As String)
        Dim lintStart As Integer = rstrText.IndexOf(rstrStart, StringComparison.Ordinal)
        If lintStart < 0 Then
            rstrBefore = rstrText
            rstrValue = ""
            rstrAfter = ""
            Exit Sub
        End If
        Dim lintValue As Integer = lintStart + rstrStart.Length
        Dim lintEnd As Integer = rstrText.IndexOf(rstrEnd, lintValue, StringComparison.Ordinal)
        rstrBefore = rstrText.Substring(0, lintStart)
        If lintEnd < 0 Then
            rstrValue = rstrText.Substring(lintValue)
            rstrAfter = ""
        Else
            rstrValue = rstrText.Substring(lintValue, lintEnd - lintValue)
            rstrAfter = rstrText.Substring(lintEnd + rstrEnd.Length)
        End If
    End Sub

End Class
