''' <summary>
''' One time zone of CimeraTimeZone.GetAllTimeZones: its index and its system ID, which
''' TimeZoneInfo.FindSystemTimeZoneById accepts.
''' </summary>
<Serializable()>
Public Class CimeraTimeZoneInfo

    Private mintIndex As Integer
    Private mstrWindowsName As String

    Public Sub New(ByVal rintIndex As Integer, ByVal rstrWindowsName As String)
        mintIndex = rintIndex
        mstrWindowsName = rstrWindowsName
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return mintIndex
        End Get
    End Property

    Public ReadOnly Property WindowsName() As String
        Get
            Return mstrWindowsName
        End Get
    End Property

End Class
