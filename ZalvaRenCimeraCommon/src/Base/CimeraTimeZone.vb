''' <summary>
''' The time zones a user may pick, each with a fixed index (its place in the system list).
''' </summary>
Public NotInheritable Class CimeraTimeZone

    Private Sub New()
    End Sub

    Public Shared Function GetAllTimeZones() As List(Of CimeraTimeZoneInfo)
        Dim lzZones As New List(Of CimeraTimeZoneInfo)
        Dim lintIndex As Integer = 0
        For Each lzZone As TimeZoneInfo In TimeZoneInfo.GetSystemTimeZones
            lzZones.Add(New CimeraTimeZoneInfo(lintIndex, lzZone.Id))
            lintIndex += 1
        Next
        Return lzZones
    End Function

End Class
