Imports System.Collections
Imports System.Configuration.Install
Imports System.IO
Imports System.Xml

''' <summary>Cimeracustominstaller: the custom install action, run through the Installer class as the host runs it.</summary>
Public Class InstallerTests

    ' Where the installer writes: under Mono always /usr/share\ZalvaRen\Cimera (not taken from the
    ' environment), so the test cleans up after itself.
    Private ReadOnly mstrZalvaRenDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZalvaRen")
    ''' <summary>
    ''' Cimera folder the installer fills. Database folders go under its Server and Client
    ''' subfolders, the CimeraDB.config list goes under Server, and CommonApplicationData files go
    ''' at its top, as the asserts below check.
    ''' </summary>
    Private ReadOnly mstrCimeraDir As String = Path.Combine(mstrZalvaRenDir, "Cimera")

    ''' <summary>
    ''' Builds an installer with a fresh InstallContext whose parameters are set directly. A Nothing
    ''' install type leaves the InstallType parameter out altogether, which is the case
    ''' MissingInstallTypeFailsTheInstall needs. On Mono the MONO_IOMAP check fails the test before
    ''' any install runs.
    ''' </summary>
    Private Function NewInstaller(ByVal rstrSourceDir As String, ByVal rstrInstallType As String) As Cimera_custom_installer.Installer
        ' The installer joins its paths with backslashes: under Mono they must be mapped.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Assert.Equal("all", Environment.GetEnvironmentVariable("MONO_IOMAP"))
        Dim loInstaller As New Cimera_custom_installer.Installer
        ' Set as the host sets them (Mono's InstallContext(log, args) lowercases the values).
        loInstaller.Context = New InstallContext()
        loInstaller.Context.Parameters("SourceDir") = rstrSourceDir
        ' Set only when given, so for Nothing the key is absent rather than holding some value.
        If rstrInstallType IsNot Nothing Then loInstaller.Context.Parameters("InstallType") = rstrInstallType
        Return loInstaller
    End Function

    <Fact>
    Public Sub MissingInstallTypeFailsTheInstall()
        ' A random temp path that is never created, with no install type at all.
        Dim loInstaller = NewInstaller(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")), Nothing)
        ' ThrowsAny also accepts derived exception types, so the test does not depend on which
        ' exception type Install reports the failure with.
        Dim loError As Exception = Assert.ThrowsAny(Of Exception)(Sub() loInstaller.Install(New Hashtable))
        Assert.StartsWith("Failed to set up Cimera databases.", loError.Message)
        ' The inner failure's type name is expected inside the message text, not as the type of
        ' the exception caught.
        Assert.Contains("NullReferenceException", loError.Message)
    End Sub

    <Fact>
    Public Sub FullInstallAddsThenReplacesDatabases()
        ' Eight hex digits of a fresh GUID make the name unique per run, e.g. Test3f9a0c1b.
        ' Installed folders and config entries then do not clash with existing ones or with
        ' earlier runs.
        Dim lstrName As String = "Test" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim lstrSource As String = Path.Combine(Path.GetTempPath(), "CimeraInstallerTest_" & lstrName)
        ' Source layout: databases/<name> holds the .mdb and PlugIns/p.dll. databases/<name>B
        ' starts empty and only gets its .mdb before the second install. CommonApplicationData
        ' holds one text file.
        Dim lstrDb As String = Path.Combine(lstrSource, "databases", lstrName)
        Directory.CreateDirectory(Path.Combine(lstrDb, "PlugIns"))
        Directory.CreateDirectory(Path.Combine(lstrSource, "databases", lstrName & "B"))
        Directory.CreateDirectory(Path.Combine(lstrSource, "CommonApplicationData"))
        File.WriteAllText(Path.Combine(lstrDb, lstrName & ".mdb"), "db")
        File.WriteAllText(Path.Combine(lstrDb, "PlugIns", "p.dll"), "p")
        File.WriteAllText(Path.Combine(lstrSource, "CommonApplicationData", lstrName & ".txt"), "c")
        Dim lstrConfig As String = Path.Combine(mstrCimeraDir, "Server", "CimeraDB.config")
        ' Snapshot taken before installing. With it, the Finally block can either remove a
        ' ZalvaRen tree this test created or restore exactly the config bytes that were already
        ' there.
        Dim lblnHadZalvaRen As Boolean = Directory.Exists(mstrZalvaRenDir)
        Dim lbytConfig() As Byte = If(File.Exists(lstrConfig), File.ReadAllBytes(lstrConfig), Nothing)
        ' Counts the confirmation boxes answered across both installs.
        Dim lintBoxes As Integer = 0
        ' Presses OK on each "Installed database" box, as the user does.
        Dim lhndPressOK As EventHandler = Sub()
                                             ' Runs on each Idle of the message loop. Setting
                                             ' DialogResult closes the modal box, and Exit For
                                             ' stops after one, so each Idle answers and counts at
                                             ' most one box.
                                             For Each lfrmBox As Form In Application.OpenForms
                                                 If lfrmBox.Text = "Cimera Database Installation" Then
                                                     lintBoxes += 1
                                                     lfrmBox.DialogResult = DialogResult.OK
                                                     Exit For
                                                 End If
                                             Next
                                         End Sub
        ' Added before the first Install so no box blocks it, and removed in Finally so a failing
        ' run does not leave it attached.
        AddHandler Application.Idle, lhndPressOK
        Try
            ' First run with only the first database's files present; the B folder has no .mdb
            ' yet.
            NewInstaller(lstrSource, "full").Install(New Hashtable)
            File.WriteAllText(Path.Combine(lstrSource, "databases", lstrName & "B", lstrName & "B.mdb"), "db2")
            ' Second run, with FULL in capitals and B now filled. It re-installs the first
            ' database and adds B, so the install type must be matched without regard to case.
            NewInstaller(lstrSource, "FULL").Install(New Hashtable)

            ' Three boxes answered in all across the two runs.
            Assert.Equal(3, lintBoxes)
            Assert.True(File.Exists(Path.Combine(mstrCimeraDir, "Server", lstrName, lstrName & ".mdb")))
            Assert.True(File.Exists(Path.Combine(mstrCimeraDir, "Client", lstrName, "PlugIns", "p.dll")))
            Assert.True(File.Exists(Path.Combine(mstrCimeraDir, lstrName & ".txt")))
            Dim ldomConfig As New XmlDocument
            ldomConfig.Load(lstrConfig)
            ' One Database element per ID means the second install replaced the first database's
            ' entry instead of adding a second one.
            Dim lxnlEntries As XmlNodeList = ldomConfig.SelectNodes("Databases/Database[@ID='" & lstrName & "']")
            Assert.Equal(1, lxnlEntries.Count)
            ' The installer joins paths with backslashes, so the expected suffix uses them on
            ' every platform.
            Assert.EndsWith("Server\" & lstrName & "\" & lstrName & ".mdb", lxnlEntries(0).Attributes("ConnectionString").Value)
            Assert.Equal(1, ldomConfig.SelectNodes("Databases/Database[@ID='" & lstrName & "B']").Count)
        Finally
            RemoveHandler Application.Idle, lhndPressOK
            Directory.Delete(lstrSource, True)
            ' If ZalvaRen did not exist before, the whole tree goes. Otherwise only this test's
            ' database folders, text file and config change are undone.
            If Not lblnHadZalvaRen Then
                If Directory.Exists(mstrZalvaRenDir) Then Directory.Delete(mstrZalvaRenDir, True)
            Else
                ' Relative parts use forward slashes; Path.Combine passes them through, and the
                ' file calls accept them on Windows and Unix.
                For Each lstrInstalled As String In New String() {"Server/" & lstrName, "Client/" & lstrName, "Server/" & lstrName & "B", "Client/" & lstrName & "B"}
                    If Directory.Exists(Path.Combine(mstrCimeraDir, lstrInstalled)) Then Directory.Delete(Path.Combine(mstrCimeraDir, lstrInstalled), True)
                Next
                File.Delete(Path.Combine(mstrCimeraDir, lstrName & ".txt"))
                ' A config that did not exist before is deleted; one that did gets its earlier
                ' bytes back.
                If lbytConfig Is Nothing Then File.Delete(lstrConfig) Else File.WriteAllBytes(lstrConfig, lbytConfig)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub SourceDirGivenWithBackslashesIsKeptRooted()
        Dim lstrName As String = "Test" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim lstrSource As String = Path.Combine(Path.GetTempPath(), "CimeraInstallerTest_" & lstrName)
        ' Only CommonApplicationData is needed, because the client install is checked just by the
        ' copied text file.
        Directory.CreateDirectory(Path.Combine(lstrSource, "CommonApplicationData"))
        File.WriteAllText(Path.Combine(lstrSource, "CommonApplicationData", lstrName & ".txt"), "c")
        Dim lstrCopied As String = Path.Combine(mstrCimeraDir, lstrName & ".txt")
        Dim lblnHadZalvaRen As Boolean = Directory.Exists(mstrZalvaRenDir)
        Try
            ' As the host gives a network share (\\server\share\): rooted, with a closing backslash.
            NewInstaller(lstrSource.Replace("/"c, "\"c) & "\", "client").Install(New Hashtable)
            ' The copy proves that the backslash form, with its trailing separator, still led to
            ' the real source folder.
            Assert.True(File.Exists(lstrCopied))
        Finally
            Directory.Delete(lstrSource, True)
            ' Same clean-up rule as above: remove ZalvaRen if this test made it, else just the
            ' copied file.
            If Not lblnHadZalvaRen Then
                If Directory.Exists(mstrZalvaRenDir) Then Directory.Delete(mstrZalvaRenDir, True)
            Else
                File.Delete(lstrCopied)
            End If
        End Try
    End Sub

End Class
