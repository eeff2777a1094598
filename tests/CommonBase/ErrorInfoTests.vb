Imports ZalvaRen.Cimera.Common

''' <summary>Common base: errors gathered for one job.</summary>
Public Class ErrorInfoTests

    <Fact>
    Public Sub KeepsTheHighestReturnCode()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_ERROR, lzErr.AddError(New CimeraError("T1E", "error", "", Enums.rceErrSeverity.cerr_Error)))
        ' A warning added after an error still returns RC_ERROR, because the highest code is kept.
        Assert.Equal(RC_ERROR, lzErr.AddError(New CimeraError("T2W", "warning", "", Enums.rceErrSeverity.cerr_Warning)))
        Assert.Equal(RC_ERROR, lzErr.RC)
        Assert.Equal("T2W", lzErr.Errors.GetLastError.MessageID)
        ' The method name is taken from the caller of AddError, here the test itself.
        Assert.Equal(NameOf(KeepsTheHighestReturnCode), lzErr.Errors(0).MethodName)
    End Sub

End Class
