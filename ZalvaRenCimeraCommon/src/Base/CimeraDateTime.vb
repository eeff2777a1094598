Imports System.Globalization

''' <summary>
''' A date and time as a field stores it. An instant in UTC is written yyyy-MM-dd HH:mm:ssZ; a
''' wall-clock value with no time zone (SnapTime) is written without the Z. "" is empty.
''' Both forms sort as text in time order.
''' </summary>
<Serializable()>
Public Class CimeraDateTime

    ''' <summary>
    ''' How a Date handed in or out is to be read.
    ''' </summary>
    Public Enum TimeZoneMode
        ''' <summary>The Date is in UTC.</summary>
        Utc
        ''' <summary>The Date is in this machine's local time.</summary>
        Local
        ''' <summary>The Date is a wall-clock value kept as it is, with no time zone.</summary>
        SnapTime
        DateDefaulted = Local
    End Enum

    Private Const mcstrFormat As String = "yyyy-MM-dd HH:mm:ss"
    Private mdtmValue As Date = Date.MinValue
    Private mblnIsUtc As Boolean
    Private mblnIsNull As Boolean = True

    ''' <summary>
    ''' Parses the stored form; "" gives an empty value.
    ''' </summary>
    Public Sub New(ByVal rstrValue As String)
        If String.IsNullOrEmpty(rstrValue) Then Exit Sub
        mblnIsUtc = rstrValue.EndsWith("Z", StringComparison.Ordinal)
        Dim lstrValue As String = If(mblnIsUtc, rstrValue.Substring(0, rstrValue.Length - 1), rstrValue)
        mdtmValue = Date.ParseExact(lstrValue, mcstrFormat, CultureInfo.InvariantCulture)
        mblnIsNull = False
    End Sub

    ''' <summary>
    ''' Date.MinValue (Nothing) gives an empty value.
    ''' </summary>
    Public Sub New(ByVal rdtmValue As Date, ByVal reMode As TimeZoneMode)
        If rdtmValue = Date.MinValue Then Exit Sub
        SetValue(rdtmValue, reMode)
    End Sub

    ''' <summary>
    ''' Joins a date and a time; an empty time counts as midnight, an empty date gives an empty
    ''' value.
    ''' </summary>
    Public Sub New(ByVal rzDate As CimeraDate, ByVal rzTime As CimeraTime, ByVal reMode As TimeZoneMode)
        If rzDate Is Nothing OrElse rzDate.IsNull Then Exit Sub
        Dim ldtm As Date = rzDate.ToDate
        If rzTime IsNot Nothing AndAlso Not rzTime.IsNull Then ldtm = ldtm.Add(rzTime.TimeOfDay)
        SetValue(ldtm, reMode)
    End Sub

    Private Sub SetValue(ByVal rdtmValue As Date, ByVal reMode As TimeZoneMode)
        Dim ldtm As New Date(rdtmValue.Year, rdtmValue.Month, rdtmValue.Day, rdtmValue.Hour, rdtmValue.Minute, rdtmValue.Second)
        Select Case reMode
            Case TimeZoneMode.Utc
                mdtmValue = ldtm
                mblnIsUtc = True
            Case TimeZoneMode.Local
                mdtmValue = Date.SpecifyKind(ldtm, DateTimeKind.Local).ToUniversalTime
                mblnIsUtc = True
            Case Else
                mdtmValue = ldtm
                mblnIsUtc = False
        End Select
        mdtmValue = Date.SpecifyKind(mdtmValue, DateTimeKind.Unspecified)
        mblnIsNull = False
    End Sub

    Public ReadOnly Property IsNull() As Boolean
        Get
            Return mblnIsNull
        End Get
    End Property

    ''' <summary>
    ''' The stored date and time: UTC when IsUtc, otherwise a wall-clock value.
    ''' </summary>
    Friend ReadOnly Property StoredValue() As Date
        Get
            Return mdtmValue
        End Get
    End Property

    Friend ReadOnly Property IsUtc() As Boolean
        Get
            Return mblnIsUtc
        End Get
    End Property

    Public Function GetDate(ByVal reMode As TimeZoneMode) As CimeraDate
        If mblnIsNull Then Return New CimeraDate
        Return New CimeraDate(ToDateAndTime(reMode))
    End Function

    Public Function GetTime(ByVal reMode As TimeZoneMode) As CimeraTime
        If mblnIsNull Then Return New CimeraTime
        Return New CimeraTime(ToDateAndTime(reMode))
    End Function

    ''' <summary>
    ''' The value moved back by rtsSpan, in the same form.
    ''' </summary>
    Public Function Subtract(ByVal rtsSpan As TimeSpan) As CimeraDateTime
        If mblnIsNull Then Return New CimeraDateTime("")
        Return New CimeraDateTime(mdtmValue.Subtract(rtsSpan), If(mblnIsUtc, TimeZoneMode.Utc, TimeZoneMode.SnapTime))
    End Function

    ''' <summary>The value as a Date in UTC (Nothing when empty), for callers that keep a Date.</summary>
    Public Shared Narrowing Operator CType(ByVal rzValue As CimeraDateTime) As Date
        If rzValue Is Nothing Then Return Nothing
        Return rzValue.ToDateAndTime(TimeZoneMode.Utc)
    End Operator

    Public Overrides Function ToString() As String
        If mblnIsNull Then Return ""
        Return mdtmValue.ToString(mcstrFormat, CultureInfo.InvariantCulture) & If(mblnIsUtc, "Z", "")
    End Function

End Class
