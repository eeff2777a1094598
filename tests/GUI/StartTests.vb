Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' CimeraGUI's start path (JOBS.md group A): command line, splash, logon, plug-ins, main window.
''' </summary>
Public Class StartTests
    Inherits GuiTest

    Private ReadOnly mzComm As New CimeraSettings(mstrDir, "CimeraClientComm.config")

    <Fact>
    Public Sub CommandLineTakesTheLogonAndWindowSwitchesAndRefusesOthers()
        Dim lzCmdLine As New CommandLineParameters("/d CIMERA /u ADMIN /p admin /w PROCESSMODELLER /cf my.config")
        Assert.True(lzCmdLine.AllLogInParms)
        Assert.Equal({"CIMERA", "ADMIN", "admin", "PROCESSMODELLER", "my.config"},
                     {lzCmdLine.DBID, lzCmdLine.UserID, lzCmdLine.Password, lzCmdLine.Window, lzCmdLine.ClientCommConfigFilename})
        Assert.False(New CommandLineParameters("/u ADMIN").AllLogInParms)
        Assert.Throws(Of CommandLineParametersValidationException)(Function() New CommandLineParameters("/x 1"))
        Assert.Throws(Of CommandLineParametersValidationException)(Function() New CommandLineParameters("/cd " & IO.Path.Combine(mstrDir, "none")))
    End Sub

    <Fact>
    Public Sub WindowSwitchOpensTheProcessModeller()
        LogOn()
        Call New CommandLineParameters("/w PROCESSMODELLER").OpenWindow()
        Application.DoEvents()
        Assert.Empty(ErrorsShown)
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_Main))
    End Sub

    <Fact>
    Public Sub SplashShowsThePictureUntilClosed()
        Dim lzSplash As New Form_SplashImage(New Bitmap(40, 20), "1.2.3")
        lzSplash.Splash()
        Application.DoEvents()
        Assert.True(lzSplash.Visible)
        Assert.Equal(New Size(40, 20), lzSplash.ClientSize)
        lzSplash.CloseSplash()
        Application.DoEvents()
        Assert.False(lzSplash.Visible)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsItsErrorAndTheUserTriesAgain()
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.Connect(mzComm, lzErr) <= RC_WARNING, lzErr.ToString)
        WhenShown(Of Form_Logon)(
            Sub(f)
                Assert.False(Part(Of Control)(f, "cmdLogon").Enabled)
                TypeInto(Part(Of Control)(f, "txtUserid"), "ADMIN")
                TypeInto(Part(Of Control)(f, "txtPassword"), "wrong")
                Assert.True(Part(Of Control)(f, "cmdLogon").Enabled)
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdLogon").PerformClick()
            End Sub)
        WhenShown(Of Form_Logon)(
            Sub(f)
                Assert.Equal("", Part(Of Control)(f, "txtPassword").Text)
                TypeInto(Part(Of Control)(f, "txtPassword"), "admin")
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdLogon").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, Form_Logon.DisplayModal(mzComm, New CommandLineParameters("")))
        Assert.Contains("password", Assert.Single(ErrorsShown), StringComparison.OrdinalIgnoreCase)
        Assert.True(gzSession.IsLoggedIn)
        Assert.Equal("ADMIN", gzSettings.GetString("CIMERA/Userid", ""))
    End Sub

    <Fact>
    Public Sub LogonSwitchesOnTheCommandLineSkipTheLogonForm()
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.Connect(mzComm, lzErr) <= RC_WARNING, lzErr.ToString)
        WhenShown(Of Form_Logon)(Sub(f) ErrorsShown.Add("logon form shown"))
        Assert.Equal(DialogResult.OK, Form_Logon.DisplayModal(mzComm, New CommandLineParameters("/d CIMERA /u ADMIN /p admin")))
        Assert.True(gzSession.IsLoggedIn)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub ServerSettingsFormSavesTheModeAndConnects()
        mzComm.SetString("Mode", "SERVER")
        mzComm.SetString("DMServer", "nohost")
        WhenShown(Of Form_ServerSettings)(
            Sub(f)
                Assert.True(Part(Of RadioButton)(f, "optServer").Checked)
                Part(Of RadioButton)(f, "optLocal").Checked = True
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdConnect").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, Form_ServerSettings.DisplayModal(mzComm))
        Assert.True(gzSession.IsConnected)
        Dim lzSaved As New CimeraSettings(mstrDir, "CimeraClientComm.config")
        lzSaved.LoadSettings(New ErrorInfo, False)
        Assert.Equal("LOCAL", lzSaved.GetString("Mode", ""))
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithMenusStatusBarAndExplorerAndExitDisconnects()
        Dim lzMain As Form_Main = OpenMain()
        Assert.True(lzMain.Visible)
        Assert.Equal("User: ADMIN (USR:ADMIN)", Part(Of ToolStripItem)(lzMain, "StatusUser").Text)
        Assert.Equal("Database: CIMERA", Part(Of ToolStripItem)(lzMain, "StatusDatabase").Text)
        Assert.True(Part(Of ToolStripItem)(lzMain, "mnuAdmin").Available)
        Assert.True(Part(Of Control)(lzMain, "CIExplorer1").Visible)
        Assert.True(Part(Of Control)(lzMain, "ShortcutBar").Visible)
        Assert.Empty(ErrorsShown)

        AnswerMessageBox("No")
        lzMain.Close()
        Assert.True(lzMain.Visible)
        AnswerMessageBox("Yes")
        Part(Of ToolStripItem)(lzMain, "mnuFile_Exit").PerformClick()
        Assert.False(gzSession.IsConnected)
        Assert.Empty(ErrorsShown)
    End Sub

End Class
