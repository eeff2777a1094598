''' <summary>
''' Something a query can be applied to: a CI, a link or a transaction-log activity. It gives the
''' values it holds for a field ID (FLD:...); a field it does not hold gives no values.
''' </summary>
Public Interface IQueryTarget
    ReadOnly Property QueryObjectID As String
    Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String)
End Interface

''' <summary>
''' What a query needs beyond the item it tests: the items linked through a valid link key
''' (VLK:n:F or VLK:n:B), an item by its ID, the display name of a referenced object (so that
''' cistatus='In Use' matches an item whose status field holds the status ID) and whether a
''' status is a final state. Both the server and the LOCAL mode supply one, so they answer alike.
''' </summary>
Public Interface IQueryResolver
    Function GetLinkedObjectIDs(ByVal rstrObjectID As String, ByVal rstrValidLinkKey As String) As IList(Of String)
    Function GetItem(ByVal rstrObjectID As String) As IQueryTarget
    Function GetObjectName(ByVal rstrObjectID As String) As String
    Function IsFinalStatus(ByVal rstrStatusID As String) As Boolean
End Interface

''' <summary>
''' The comparisons every QueryCondition makes. Values compare as numbers when both sides are
''' numbers, as dates when both sides are dates (a stored UTC time, ending Z, is read as local
''' time), otherwise as text without regard to case.
''' </summary>
Public NotInheritable Class QueryValueComparer

    Private Shared ReadOnly mzDateFormats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fffffff", "d/M/yyyy H:mm:ss", "d/M/yyyy H:mm", "d/M/yyyy h:mmtt", "d/M/yyyy", "d-M-yyyy H:mm", "d-M-yyyy"}

    Private Sub New()
    End Sub

    Public Shared Function TryGetDate(ByVal rstrValue As String, ByRef rdtmValue As DateTime) As Boolean
        If rstrValue Is Nothing Then Return False
        Dim lstrValue As String = rstrValue.Trim
        If lstrValue.Length < 6 OrElse Not Char.IsDigit(lstrValue(0)) Then Return False
        If lstrValue.EndsWith("Z", StringComparison.Ordinal) AndAlso DateTime.TryParseExact(lstrValue.TrimEnd("Z"c), mzDateFormats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, rdtmValue) Then
            rdtmValue = DateTime.SpecifyKind(rdtmValue, DateTimeKind.Utc).ToLocalTime
            Return True
        End If
        If DateTime.TryParseExact(lstrValue, mzDateFormats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, rdtmValue) Then Return True
        Return DateTime.TryParse(lstrValue, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, rdtmValue)
    End Function

    ''' <summary>
    ''' Negative, zero or positive as rstrLeft sorts before, with or after rstrRight.
    ''' </summary>
    Public Shared Function Compare(ByVal rstrLeft As String, ByVal rstrRight As String) As Integer
        Dim ldblLeft, ldblRight As Double
        If Double.TryParse(rstrLeft, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldblLeft) AndAlso
           Double.TryParse(rstrRight, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldblRight) Then
            Return ldblLeft.CompareTo(ldblRight)
        End If
        Dim ldtmLeft, ldtmRight As DateTime
        If TryGetDate(rstrLeft, ldtmLeft) AndAlso TryGetDate(rstrRight, ldtmRight) Then
            Return ldtmLeft.CompareTo(ldtmRight)
        End If
        Return String.Compare(If(rstrLeft, ""), If(rstrRight, ""), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' SQL LIKE: % stands for any run of characters, _ for one character; case is ignored.
    ''' </summary>
    Public Shared Function IsLike(ByVal rstrValue As String, ByVal rstrPattern As String) As Boolean
        Dim lzRegex As New System.Text.StringBuilder("^")
        For Each lchr As Char In If(rstrPattern, "")
            Select Case lchr
                Case "%"c : lzRegex.Append(".*")
                Case "_"c : lzRegex.Append(".")
                Case Else : lzRegex.Append(System.Text.RegularExpressions.Regex.Escape(lchr.ToString))
            End Select
        Next
        lzRegex.Append("$")
        Return System.Text.RegularExpressions.Regex.IsMatch(If(rstrValue, ""), lzRegex.ToString, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
    End Function

End Class
