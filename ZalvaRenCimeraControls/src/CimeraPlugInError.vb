' Factory methods that build CimeraError values for plug-in and report-template failures, each
' with a code whose last letter is a severity class consistent with the return code it carries.
Imports ZalvaRen.Cimera.Common

Public Class CimeraPlugInError
    Inherits CimeraError

    ''' <summary>
    ''' The class letter comes from return-code bands: below 4 gives I, 4 to 7 gives W, 8 to 11
    ''' gives E, 12 to 19 gives S, and 20 or above gives C. For example, rintRC 10 gives code
    ''' CIP001E, and a negative code gives CIP001I.
    ''' </summary>
    Public Shared Function CIP001(ByVal rstrMsgText As String, ByVal rstrDiagInfo As String, ByVal rintRC As Integer, ByVal rintReason As Integer) As CimeraError
        Dim lstrErrorClass As String = ""
        If rintRC < 4 Then
            lstrErrorClass = "I"
        ElseIf rintRC < 8 Then
            lstrErrorClass = "W"
        ElseIf rintRC < 12 Then
            lstrErrorClass = "E"
        ElseIf rintRC < 20 Then
            lstrErrorClass = "S"
        Else
            lstrErrorClass = "C"
        End If

        Return New CimeraError("CIP001" & lstrErrorClass, rstrMsgText, rstrDiagInfo, rintRC, rintReason)
    End Function

    Public Shared Function CIP002(ByVal rstrFilePath As String, ByRef rzEx As Exception) As CimeraError
        ' Fixed return code 20 matches the C suffix; the diagnostic text holds the full exception
        ' string, including its stack trace.
        Return New CimeraError("CIP002C", "Unhandled exception occurred whilst loading Plug-Ins from " & rstrFilePath, "Exception: " & rzEx.ToString, 20, 0)

    End Function
    Public Shared Function CIP003(ByVal rstrFilePath As String) As CimeraError
        Return New CimeraError("CIP003S", "Report template not found", "Template file path: " & rstrFilePath, 12, 0)

    End Function
    Public Shared Function CIP004(ByVal rstrFilePath As String, ByRef rzEx As IO.IOException) As CimeraError
        ' Path and exception text are joined with CRLF; return code 12 matches the S suffix, as in
        ' CIP003, CIP005 and CIP006.
        Return New CimeraError("CIP004S", "IO Exception thrown whilst attempting to read report template",
                               "Template file path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, 12, 0)

    End Function
    Public Shared Function CIP005(ByVal rstrFilePath As String, ByRef rzEx As IO.IOException) As CimeraError

        Return New CimeraError("CIP005S", "IO Exception thrown whilst attempting to write temporary report file",
                               "File path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, 12, 0)

    End Function
    Public Shared Function CIP006(ByVal rstrFilePath As String, ByVal rstrFileViewerMsg As String) As CimeraError

        Return New CimeraError("CIP006S", "Error starting file viewer",
                               "File path: " & rstrFilePath & vbCrLf & "Error: " & rstrFileViewerMsg, 12, 0)

    End Function

End Class
