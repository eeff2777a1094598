Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' CimeraGUI's start path: command line, splash, logon, plug-ins, main window.
''' </summary>
Public Class StartTests
    Inherits GuiTest

    ''' <summary>
    ''' VB runs the base class's field initializers first, so mstrDir is already set here. This
    ''' communication settings file is the test's own.
    ''' </summary>
    Private ReadOnly mzComm As New CimeraSettings(mstrDir, "CimeraClientComm.config")

    <Fact>
    Public Sub CommandLineTakesTheLogonAndWindowSwitchesAndRefusesOthers()
        Dim lzCmdLine As New CommandLineParameters("/d CIMERA /u ADMIN /p admin /w PROCESSMODELLER /cf my.config")
        ' The /d, /u and /p switches together count as full logon data; /u alone does not.
        Assert.True(lzCmdLine.AllLogInParms)
        Assert.Equal({"CIMERA", "ADMIN", "admin", "PROCESSMODELLER", "my.config"},
                     {lzCmdLine.DBID, lzCmdLine.UserID, lzCmdLine.Password, lzCmdLine.Window, lzCmdLine.ClientCommConfigFilename})
        Assert.False(New CommandLineParameters("/u ADMIN").AllLogInParms)
        Assert.Throws(Of CommandLineParametersValidationException)(Function() New CommandLineParameters("/x 1"))
        ' /cd names a folder that is never created, so the parser refuses it.
        Assert.Throws(Of CommandLineParametersValidationException)(Function() New CommandLineParameters("/cd " & IO.Path.Combine(mstrDir, "none")))
    End Sub

    <Fact>
    Public Sub CommandLineTakesQuotedConfigNamesWithSpaces()
        Dim lstrDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(mstrDir, "my dir")).FullName
        Assert.Equal("my client.config", New CommandLineParameters("/cf ""my client.config"" /d CIMERA").ClientCommConfigFilename)
        ' The quotes are stripped, and the folder, which exists, comes back as its full path.
        Assert.Equal(lstrDir, New CommandLineParameters("/d CIMERA /cd """ & lstrDir & """").ClientCommConfigDir)
    End Sub

    <Fact>
    Public Sub WindowSwitchOpensTheProcessModeller()
        LogOn()
        ' Call is needed in VB to invoke a method straight on a new object. DoEvents lets the
        ' window appear.
        Call New CommandLineParameters("/w PROCESSMODELLER").OpenWindow()
        Application.DoEvents()
        Assert.Empty(ErrorsShown)
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_Main))
    End Sub

    <Fact>
    Public Sub ListDoubleClickOpensTheRowThroughItsMenusDefaultActionBeforeTheMenuWasShown()
        LogOn()
        Dim lzMenu As New CimeraContextMenu
        lzMenu.Items.Add(New MenuItem_DisplayItem)
        ' DefaultItem 0 is the MenuItem_DisplayItem. DefaultAction is run on the selection without
        ' the menu ever being shown, and it sets lblnHandled by reference.
        lzMenu.DefaultItem = 0
        Dim lblnHandled As Boolean
        lzMenu.DefaultAction(New ArrayList From {gzSession.User}, lblnHandled)
        Assert.True(lblnHandled)
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_User))
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub SplashShowsThePictureUntilClosed()
        Dim lzSplash As New Form_SplashImage(New Bitmap(40, 20), "1.2.3")
        lzSplash.Splash()
        Application.DoEvents()
        Assert.True(lzSplash.Visible)
        ' The splash is sized to its picture: a 40 by 20 bitmap gives a 40 by 20 client area.
        Assert.Equal(New Size(40, 20), lzSplash.ClientSize)
        lzSplash.CloseSplash()
        Application.DoEvents()
        Assert.False(lzSplash.Visible)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsItsErrorAndTheUserTriesAgain()
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.Connect(mzComm, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The first handler fills the form and fails the logon. The error form that follows is
        ' modal and disables the logon form, so the timer records and closes it. Only when the
        ' logon form is enabled again does the second handler run on it.
        WhenShown(Of Form_Logon)(
            Sub(f)
                ' cmdLogon stays disabled until both fields are filled. TypeInto raises the key-up
                ' that the form checks them on.
                Assert.False(Part(Of Control)(f, "cmdLogon").Enabled)
                TypeInto(Part(Of Control)(f, "txtUserid"), "ADMIN")
                TypeInto(Part(Of Control)(f, "txtPassword"), "wrong")
                Assert.True(Part(Of Control)(f, "cmdLogon").Enabled)
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdLogon").PerformClick()
            End Sub)
        WhenShown(Of Form_Logon)(
            Sub(f)
                ' The password field is cleared after a failed attempt.
                Assert.Equal("", Part(Of Control)(f, "txtPassword").Text)
                TypeInto(Part(Of Control)(f, "txtPassword"), "admin")
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdLogon").PerformClick()
            End Sub)
        ' DisplayModal returns only when the form closes; OK comes from the second attempt.
        Assert.Equal(DialogResult.OK, Form_Logon.DisplayModal(mzComm, New CommandLineParameters("")))
        ' Exactly one error is recorded, the one about the wrong password.
        Assert.Contains("password", Assert.Single(ErrorsShown), StringComparison.OrdinalIgnoreCase)
        Assert.True(gzSession.IsLoggedIn)
        ' The userid is kept under the database's prefix, ready for the next start.
        Assert.Equal("ADMIN", gzSettings.GetString("CIMERA/Userid", ""))
    End Sub

    <Fact>
    Public Sub LogonSwitchesOnTheCommandLineSkipTheLogonForm()
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.Connect(mzComm, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The handler only records the form if it appears; with all logon switches given, it never
        ' should.
        WhenShown(Of Form_Logon)(Sub(f) ErrorsShown.Add("logon form shown"))
        Assert.Equal(DialogResult.OK, Form_Logon.DisplayModal(mzComm, New CommandLineParameters("/d CIMERA /u ADMIN /p admin")))
        Assert.True(gzSession.IsLoggedIn)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub ServerSettingsFormSavesTheModeAndConnects()
        mzComm.SetString("Mode", "SERVER")
        mzComm.SetString("DMServer", "nohost")
        ' The form has to open in SERVER mode, as the file says, before the test switches it to
        ' local and connects.
        WhenShown(Of Form_ServerSettings)(
            Sub(f)
                Assert.True(Part(Of RadioButton)(f, "optServer").Checked)
                Part(Of RadioButton)(f, "optLocal").Checked = True
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdConnect").PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, Form_ServerSettings.DisplayModal(mzComm))
        Assert.True(gzSession.IsConnected)
        ' The file is read fresh from disk, so LOCAL proves that the form saved the mode.
        Dim lzSaved As New CimeraSettings(mstrDir, "CimeraClientComm.config")
        lzSaved.LoadSettings(New ErrorInfo, False)
        Assert.Equal("LOCAL", lzSaved.GetString("Mode", ""))
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithMenusStatusBarAndExplorerAndExitDisconnects()
        Dim lzMain As Form_Main = OpenMain()
        Assert.True(lzMain.Visible)
        ' The main window opens 80 pixels narrower than the screen's working area.
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width - 80, lzMain.Width)
        Assert.Equal("User: ADMIN (USR:ADMIN)", Part(Of ToolStripItem)(lzMain, "StatusUser").Text)
        Assert.Equal("Database: CIMERA", Part(Of ToolStripItem)(lzMain, "StatusDatabase").Text)
        Assert.True(Part(Of ToolStripItem)(lzMain, "mnuAdmin").Available)
        Assert.True(Part(Of Control)(lzMain, "CIExplorer1").Visible)
        Assert.True(Part(Of Control)(lzMain, "ShortcutBar").Visible)
        Assert.Empty(ErrorsShown)

        ' Answering No to the exit question keeps the window open and the session connected.
        AnswerMessageBox("No")
        lzMain.Close()
        Assert.True(lzMain.Visible)
        AnswerMessageBox("Yes")
        Part(Of ToolStripItem)(lzMain, "mnuFile_Exit").PerformClick()
        Assert.False(gzSession.IsConnected)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub WindowsLogonTakesTheAccountsUserAndRefusesAnAccountWithNone()
        LogOn()
        Dim lzErr As New ErrorInfo
        gzSession.Logout()
        ' A handler registered for the error form runs before the timer's default handling. It
        ' records the text the same way, so Assert.Single sees one entry.
        WhenShown(Of Form_ErrorDisplay)(Sub(f)
                                            ErrorsShown.Add(AllText(f))
                                            f.Close()
                                        End Sub)
        Assert.Equal(DialogResult.Abort, Form_LogonDomain.DisplayModal(mzComm, New CommandLineParameters("")))
        Assert.Contains("no databases accessible", Assert.Single(ErrorsShown))

        LogOn()
        ' Windows logon looks for a user named after the operating-system account, in upper case.
        Dim lzUser As New User("", Environment.UserName.ToUpper, "Win", "User", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.FullAccess, 0)
        Assert.True(gzSession.CreateUser(lzUser, New MemberPrivileges, "", Nothing, lzErr) = RC_OK, lzErr.ToString)
        gzSession.Logout()
        ' DBID is cleared, so the later check proves that the logon wrote it.
        gzSettings.SetString("DBID", "")
        Assert.Equal(DialogResult.OK, Form_LogonDomain.DisplayModal(mzComm, New CommandLineParameters("")))
        Assert.Equal(Environment.UserName.ToUpper, gzSession.User.Userid)
        Assert.Equal("CIMERA", gzSettings.GetString("DBID", ""))

        ' With several databases the user picks one; the last one used is offered first.
        Dim lzDBs As New CimeraDbCollection
        For Each lstrDB As String In {"ARCHIVE", "CIMERA"}
            lzDBs.Add(New CimeraDb(lstrDB, "", Nothing, Nothing, False, True, False, "", "", "", Nothing))
        Next
        Dim lzPicked As CimeraDb = Nothing
        ' cmdLogon is pressed without a pick, so the database the form offers first is the one
        ' returned.
        WhenShown(Of Form_SelectDB)(Sub(f) Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdLogon").PerformClick())
        Assert.Equal(DialogResult.OK, Form_SelectDB.DisplayModal(lzDBs, lzPicked))
        Assert.Equal("CIMERA", lzPicked.DBID)
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsShownAsCIG014AndEndsTheProgram()
        Dim lzShown As String = ""
        WhenShown(Of Form_ErrorDisplay)(Sub(f)
                                            lzShown = AllText(f)
                                            f.Close()
                                        End Sub)
        ' A plain form is shown so the test can see that ending the program closes the open forms.
        Dim lzOpen As New Form
        lzOpen.Show()
        ' The shared handler is looked up by name in the CimeraGUI assembly and invoked with a
        ' made-up exception. Its error form is read and closed by the handler registered above.
        Reflection.Assembly.Load("CimeraGUI").GetType("Cimera_GUI.CimeraVanillaGUI").GetMethod("CimeraUnhandledException").Invoke(Nothing, {New InvalidOperationException("boom")})
        Assert.Contains("A serious error has occurred", lzShown)
        Assert.False(lzOpen.Visible)
    End Sub

End Class
