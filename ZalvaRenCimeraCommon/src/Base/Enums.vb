''' <summary>
''' Enumerations that callers reach as Common.Enums.X.
''' </summary>
Public NotInheritable Class Enums

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Severity of a CimeraError; the value is the error's return code. The message ID ends in
    ''' the matching letter: I, W, E, S, C.
    ''' </summary>
    Public Enum rceErrSeverity As Integer
        cerr_Information = 1
        cerr_Warning = 4
        cerr_Error = 8
        cerr_Server = 12
        cerr_Critical = 16
    End Enum

End Class
