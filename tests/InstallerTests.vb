Imports System.Collections
Imports System.Configuration.Install
Imports System.IO

''' <summary>009: the custom install action, run through the Installer class as the host runs it.</summary>
Public Class InstallerTests

    <Fact>
    Public Sub MissingInstallTypeFailsTheInstall()
        Dim lstrSource As String = Path.Combine(Path.GetTempPath(), "CimeraInstallerTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(lstrSource)
        Try
            Dim loInstaller As New Cimera_custom_installer.Installer
            loInstaller.Context = New InstallContext(Nothing, New String() {"/SourceDir=" & lstrSource})
            Dim loError As Exception = Assert.ThrowsAny(Of Exception)(Sub() loInstaller.Install(New Hashtable))
            Assert.StartsWith("Failed to set up Cimera databases.", loError.Message)
            Assert.Contains("NullReferenceException", loError.Message)
        Finally
            Directory.Delete(lstrSource, True)
        End Try
    End Sub

End Class
