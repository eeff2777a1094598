Imports System.IO
Imports ZalvaRen.Cimera.Common

''' <summary>Common base: client settings files.</summary>
Public Class CimeraSettingsTests

    <Fact>
    Public Sub SettingsSavedAreTheSettingsLoaded()
        Dim lstrDir As String = Path.Combine(Path.GetTempPath(), "CimeraSettingsTest_" & Guid.NewGuid().ToString("N"))
        Try
            Dim lzSaved As New CimeraSettings(lstrDir, "CimeraClientComm.config")
            lzSaved.SetString("Mode", "SERVER")
            ' This value holds <, &, " and >, so the escaping of the saved file is checked on the
            ' way back.
            lzSaved.SetString("DMServer", "<127.0.0.1 & ""x"">")
            lzSaved.SetInteger("DMServerPort", 8123)
            lzSaved.SetBoolean("Flag", True)
            lzSaved.SetString("Gone", "1")
            ' A deleted key must not be saved. The loaded copy gives the default for it at the
            ' end.
            lzSaved.Delete("Gone")
            Assert.Equal(RC_OK, lzSaved.SaveSettings(New ErrorInfo))

            Dim lzLoaded As New CimeraSettings(lstrDir, "CimeraClientComm.config")
            Assert.Equal(RC_OK, lzLoaded.LoadSettings(New ErrorInfo, False))
            ' The keys must come back in the same order, not just as the same set.
            Assert.Equal(lzSaved.Keys.ToArray, lzLoaded.Keys.ToArray)
            Assert.Equal("<127.0.0.1 & ""x"">", lzLoaded.GetString("DMServer", ""))
            Assert.Equal(8123, lzLoaded.GetInteger("DMServerPort", 0))
            Assert.True(lzLoaded.GetBoolean("Flag", False))
            Assert.Equal("LOCAL", lzLoaded.GetString("Gone", "LOCAL"))
        Finally
            If Directory.Exists(lstrDir) Then Directory.Delete(lstrDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub MissingFileIsAWarningUnlessCreated()
        Dim lstrDir As String = Path.Combine(Path.GetTempPath(), "CimeraSettingsTest_" & Guid.NewGuid().ToString("N"))
        Try
            Dim lzErr As New ErrorInfo
            ' A missing file gives a warning, not an error, when it is not to be created.
            Assert.Equal(RC_WARNING, New CimeraSettings(lstrDir, "A.config").LoadSettings(lzErr, False))
            Assert.Equal("CIM002W", lzErr.Errors(0).MessageID)
            ' A second instance with create True returns RC_OK and leaves the file on disk.
            Assert.Equal(RC_OK, New CimeraSettings(lstrDir, "A.config").LoadSettings(New ErrorInfo, True))
            Assert.True(File.Exists(Path.Combine(lstrDir, "A.config")))
        Finally
            If Directory.Exists(lstrDir) Then Directory.Delete(lstrDir, True)
        End Try
    End Sub

End Class
