Imports System.Globalization

''' <summary>
''' A time of day, as a time field stores it: HH:mm:ss, or "" when empty. Typed text such as
''' "9:30" or "14:05:10" is accepted.
''' </summary>
<Serializable()>
Public Class CimeraTime

    Friend Const cstrFormat As String = "HH:mm:ss"
    Private Shared ReadOnly mstrInputFormats() As String = {"H:mm:ss", "H:mm", "HH:mm:ss", "HH:mm"}
    Private mtsTime As TimeSpan
    Private mblnIsNull As Boolean = True

    ''' <summary>
    ''' An empty time.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal rdtmTime As Date)
        mtsTime = New TimeSpan(rdtmTime.Hour, rdtmTime.Minute, rdtmTime.Second)
        mblnIsNull = False
    End Sub

    ''' <summary>
    ''' Parses stored or typed text; "" or only blanks and separators (an empty hh:mm mask) gives
    ''' an empty time.
    ''' </summary>
    Public Sub New(ByVal rstrTime As String)
        Dim lstrTime As String = If(rstrTime, "").Trim
        If lstrTime.Trim(":"c, "_"c, " "c) = "" Then Exit Sub
        Dim ldtm As Date = Date.ParseExact(lstrTime, mstrInputFormats, CultureInfo.InvariantCulture, DateTimeStyles.None)
        mtsTime = ldtm.TimeOfDay
        mblnIsNull = False
    End Sub

    Public ReadOnly Property IsNull() As Boolean
        Get
            Return mblnIsNull
        End Get
    End Property

    ''' <summary>
    ''' The time since midnight.
    ''' </summary>
    Public ReadOnly Property TimeOfDay() As TimeSpan
        Get
            Return mtsTime
        End Get
    End Property

    ''' <summary>
    ''' HH:mm, as the hh:mm editors show it.
    ''' </summary>
    Public Function ShortTime() As String
        If mblnIsNull Then Return ""
        Return Date.MinValue.Add(mtsTime).ToString("HH:mm", CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function ToString() As String
        If mblnIsNull Then Return ""
        Return Date.MinValue.Add(mtsTime).ToString(cstrFormat, CultureInfo.InvariantCulture)
    End Function

End Class
