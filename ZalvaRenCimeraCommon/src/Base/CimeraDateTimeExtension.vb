Imports System.Runtime.CompilerServices

''' <summary>
''' Reading a CimeraDateTime as a Date.
''' </summary>
Public Module CimeraDateTimeExtension

    ''' <summary>
    ''' The value as a Date read in the given mode; Nothing when empty. A UTC value is turned
    ''' into local time only for Local; a wall-clock value is handed out as it is in every mode.
    ''' </summary>
    <Extension()>
    Public Function ToDateAndTime(ByVal rzValue As CimeraDateTime, Optional ByVal reMode As CimeraDateTime.TimeZoneMode = CimeraDateTime.TimeZoneMode.Utc) As Date
        If rzValue.IsNull Then Return Nothing
        If rzValue.IsUtc AndAlso reMode = CimeraDateTime.TimeZoneMode.Local Then
            Return Date.SpecifyKind(rzValue.StoredValue, DateTimeKind.Utc).ToLocalTime
        End If
        Return rzValue.StoredValue
    End Function

    ''' <summary>A Date kept in UTC read in the given mode; Date.MinValue stays Nothing.</summary>
    <Extension()>
    Public Function ToDateAndTime(ByVal rdtmUtc As Date, ByVal reMode As CimeraDateTime.TimeZoneMode) As Date
        Return New CimeraDateTime(rdtmUtc, CimeraDateTime.TimeZoneMode.Utc).ToDateAndTime(reMode)
    End Function

End Module
