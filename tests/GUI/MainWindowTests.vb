Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The main window's own jobs, through its menus.
''' </summary>
Public Class MainWindowTests
    Inherits GuiTest

    ''' <summary>
    ''' Part finds the ToolStripItem through its designer field by name. If the item opens a modal
    ''' dialog, PerformClick returns only after that dialog closes. For that reason every WhenShown
    ''' or AnswerMessageBox handler has to be registered before Click is called. DoEvents then runs
    ''' the messages still queued, such as steps the answer timer posted with BeginInvoke, before
    ''' the test asserts.
    ''' </summary>
    Private Shared Sub Click(rzMain As Form_Main, rstrItem As String)
        Part(Of ToolStripItem)(rzMain, rstrItem).PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub OpenItemAsksForAnIdAndOpensTheObject()
        Dim lzMain As Form_Main = OpenMain()
        ' The match looks only at the form's direct children, so a form whose TextBox sits inside
        ' a panel would not be picked. The main window is not picked while the prompt is up,
        ' because it is disabled under the modal child.
        WhenShown(Of Form)(Function(f) f.Controls.OfType(Of TextBox).Any,
            Sub(f)
                ' The id is typed in lower case, while the status bar shows USR:ADMIN. The test
                ' expects the lookup to find the administrator all the same.
                f.Controls.OfType(Of TextBox).First.Text = "usr:admin"
                ' If the prompt has no AcceptButton, this throws inside the posted step. Answer
                ' then keeps the exception, closes the form, and Dispose rethrows it as the test's
                ' failure.
                f.AcceptButton.PerformClick()
            End Sub)
        Click(lzMain, "mnuFile_OpenItem")
        ' When Click returns, the prompt has closed and the user form is open; Assert.Single also
        ' fails if it opened twice.
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_User))
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub UserDetailsShowWhatWasLastSavedForMe()
        Dim lzMain As Form_Main = OpenMain()
        Dim lzErr As New ErrorInfo
        ' The administrator's current privileges are read and passed back unchanged, so the update
        ' changes only the user record.
        Dim lzPrivs As MemberPrivileges = Nothing
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        Dim lzMe As User = gzSession.User
        ' Id, userid, names and access level are copied from the session's user, and only the
        ' phone field (the seventh argument) gets a new value.
        Dim lzChanged As New User(lzMe.ObjectID, lzMe.Userid, lzMe.FirstName, lzMe.Surname, "", "", "555-1234", "", "", "", "", "", "", True, True, lzMe.AccessLevel, 0)
        Assert.True(gzSession.UpdateUser(lzChanged, lzPrivs, Nothing, lzErr) = RC_OK, lzErr.ToString)
        ' The record is saved through the session, not through the form. The assertion passes only
        ' if the opened form shows the saved phone.
        Click(lzMain, "mnuFile_UserDetails")
        Assert.Equal("555-1234", Part(Of Infragistics.Win.UltraWinEditors.UltraTextEditor)(Application.OpenForms.OfType(Of Form_Admin_User).Single, "txtPhone1").Text)
    End Sub

    <Fact>
    Public Sub UserDetailsShowAndThePasswordChanges()
        Dim lzMain As Form_Main = OpenMain()
        ' The user form is opened first, so the password change runs with another Cimera form
        ' open.
        Click(lzMain, "mnuFile_UserDetails")
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_User))
        WhenShown(Of Form_SetPassword)(
            Sub(f)
                ' The old password matches the one LogOn used for the starter administrator.
                Part(Of TextBox)(f, "txtOldPassword").Text = "admin"
                Part(Of TextBox)(f, "txtNewPassword").Text = "secret"
                Part(Of TextBox)(f, "txtConfirmPassword").Text = "secret"
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Click(lzMain, "mnuFile_ChangePassword")
        ' A refused change would show a Form_ErrorDisplay, which the timer closes and records
        ' here.
        Assert.Empty(ErrorsShown)
        gzSession.Logout()
        ' Logging out and back on with the new password shows that the change reached the
        ' database, not only the form.
        Assert.Equal(RC_OK, gzSession.Logon("CIMERA", "ADMIN", "secret", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, New ErrorInfo))
    End Sub

    <Fact>
    Public Sub SaveSettingsWritesTheSettingsFile()
        Dim lzMain As Form_Main = OpenMain()
        ' SetString changes the in-memory settings; only the menu's save writes them to the file.
        gzSettings.SetString("GuiTest", "kept")
        ' The save ends with a message box, which is answered OK so that Click can return.
        AnswerMessageBox("OK")
        Click(lzMain, "mnuFile_SaveSettings")
        ' A second CimeraSettings over the same folder and file name reads from disk, so the value
        ' can only come from what the menu wrote.
        Dim lzSaved As New CimeraSettings(mstrDir, "CimeraClient.config")
        lzSaved.LoadSettings(New ErrorInfo, False)
        Assert.Equal("kept", lzSaved.GetString("GuiTest", ""))
    End Sub

    <Fact>
    Public Sub ViewOptionsHideFinalItemsAndChangeTheLayout()
        Dim lzMain As Form_Main = OpenMain()
        ' The starting state comes from the settings, so the test checks that the value flips
        ' rather than that it reaches a fixed value.
        Dim lblnHide As Boolean = IsHideItemsInFinalState
        Click(lzMain, "mnuView_HideItems")
        Assert.Equal(Not lblnHide, IsHideItemsInFinalState)
        ' The tray menu's item has to follow the View menu's item.
        Assert.Equal(Not lblnHide, Part(Of ToolStripMenuItem)(lzMain, "mnuStatusBar_HideItems").Checked)

        Click(lzMain, "mnuView_ShortcutBar")
        ' Hiding takes the pane off the form (Parent is Nothing) rather than only making it
        ' invisible.
        Assert.Null(Part(Of Control)(lzMain, "ShortcutBar").Parent)
        Click(lzMain, "mnuView_CIExplorer")
        Assert.Null(Part(Of Control)(lzMain, "pnlCIExplorer").Parent)
        Click(lzMain, "mnuView_AllowFullColumnWidths")
        Assert.True(CimeraCommonFunctions.Settings_GetBoolean("CIExplorer_LeaveUnformattedForExporting", False))
        ' The panes off the form (and the queue's list, off its tabs) go with it, not to the finalizer.
        lzMain.Dispose()
        ' The fields still hold the panes that were taken off the form, so IsDisposed shows
        ' whether disposing the form reached controls outside its tree.
        Assert.True(Part(Of Control)(lzMain, "pnlCIExplorer").IsDisposed And Part(Of Control)(lzMain, "ShortcutBar").IsDisposed)
        ' The Part calls walk nested user controls by designer name: MyWorkflowQueue, then
        ' QueueResults, then CIsAndVersionsList.
        Dim lzQueueList As Control = Part(Of Control)(Part(Of Control)(Part(Of Control)(lzMain, "MyWorkflowQueue"), "QueueResults"), "CIsAndVersionsList")
        Assert.True(lzQueueList.IsDisposed)
        ' So are the text boxes that the filters' ToolStripTextBoxes host (Mono leaves them).
        Assert.True(Part(Of ToolStripTextBox)(Part(Of Control)(lzQueueList, "CIListControl"), "txtFilter").Control.IsDisposed)
        ' ToolStripTextBox.Control is the hosted TextBox, which is checked on its own, apart from
        ' the strip item.
        Assert.True(Part(Of ToolStripTextBox)(Part(Of Control)(Part(Of Control)(lzMain, "CIExplorer1"), "BucketTypeTree1"), "txtSearch").Control.IsDisposed)
    End Sub

    <Fact>
    Public Sub FullColumnWidthIsTickedAgainAtTheNextStart()
        LogOn()
        ' The setting is written before OpenMain builds the window, so the tick can only come from
        ' reading it at start.
        CimeraCommonFunctions.Settings_SetBoolean("CIExplorer_LeaveUnformattedForExporting", True)
        Assert.True(Part(Of ToolStripMenuItem)(OpenMain(), "mnuView_AllowFullColumnWidths").Checked)
    End Sub

    <Fact>
    Public Sub WindowListOffersTheOpenFormsAndHelpShowsTheAboutBox()
        Dim lzMain As Form_Main = OpenMain()
        Click(lzMain, "mnuFile_UserDetails")
        Dim lzWindow As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzMain, "mnuWindow")
        ' The entries are read only after ShowDropDown. The test expects exactly one
        ' MenuItem_CimeraForm, labelled with the user form's caption.
        lzWindow.ShowDropDown()
        Dim lzEntry As ToolStripItem = Assert.Single(lzWindow.DropDownItems.OfType(Of MenuItem_CimeraForm))
        Assert.Equal(Application.OpenForms.OfType(Of Form_Admin_User).Single.Text, lzEntry.Text)
        lzWindow.HideDropDown()

        Dim lblnShown As Boolean
        ' The step runs in the About box's modal loop, so the flag is already set when Click
        ' returns. Without f.Close the box would stay open for 20 s and then be recorded as
        ' unanswered.
        WhenShown(Of Form_AboutBox)(Sub(f)
                                        lblnShown = True
                                        f.Close()
                                    End Sub)
        Click(lzMain, "mnuHelp_About")
        Assert.True(lblnShown)
    End Sub

    <Fact>
    Public Sub TrayIconMenuAndNotificationOpenTheObject()
        Dim lzMain As Form_Main = OpenMain()
        Dim lzIcon As NotifyIcon = Part(Of NotifyIcon)(lzMain, "StatusBarIcon")
        ' The four menu items must appear in exactly this order; items that are not
        ' ToolStripMenuItems, such as separators, are left out of the comparison.
        Assert.Equal({"mnuStatusBar_HideItems", "mnuStatusBar_AdminMode", "mnuStatusBar_OpenItem", "mnuStatusBar_Exit"},
                     lzIcon.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem).Select(Function(i) i.Name).ToArray)
        ' The notification carries the object id that a click on the balloon opens.
        lzMain.DisplayNotification("Done", "Item saved", "USR:ADMIN")
        ' NotifyIcon has no public way to raise BalloonTipClicked, so the form's private handler
        ' is invoked with the icon as sender.
        GetType(Form_Main).GetMethod("StatusBarIcon_BalloonTipClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzMain, {lzIcon, EventArgs.Empty})
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_User))
    End Sub

    <Fact>
    Public Sub ElevatedAdminModeTogglesAndShowsInTheStatusBar()
        Dim lzMain As Form_Main = OpenMain()
        ' The mode is switched on from the Admin menu and off from the tray menu, so both items
        ' have to drive the same session state.
        Click(lzMain, "mnuAdmin_ElevatedAdminMode")
        Assert.True(gzSession.IsElevatedAdminMode)
        Assert.EndsWith("(ELEVATED)", Part(Of ToolStripItem)(lzMain, "StatusUser").Text)
        Click(lzMain, "mnuStatusBar_AdminMode")
        Assert.False(gzSession.IsElevatedAdminMode)
        ' After switching off, the status text must be back exactly as at logon, with the
        ' (ELEVATED) suffix gone.
        Assert.Equal("User: ADMIN (USR:ADMIN)", Part(Of ToolStripItem)(lzMain, "StatusUser").Text)
    End Sub

    <Fact>
    Public Sub ANewQueryReachesTheOpenMainWindow()
        Dim lzMain As Form_Main = OpenMain()
        ' The query is created through the session alone; nothing is called on the form.
        Dim lzQuery As New UserQuery(New PublishingOptions("Servers", "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, "find server",
                                     New ChartUserConfig("", "", ChartUserConfig.ChartType.None, ChartUserConfig.ChartDataFormat.Absolute, ChartUserConfig.DateGroupingPeriod.None, 0, 0, 0, 0),
                                     "", UserQuery.ViewType.Grid, Nothing)
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.CreatePublishableItem(lzQuery, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' mzPublishableItems is a private field of the form. The test expects the new query there
        ' with no refresh, so it can only arrive through the window's own update handling.
        Dim lzItems As PublishableItemCollection = Part(Of PublishableItemCollection)(lzMain, "mzPublishableItems")
        Assert.True(lzItems.Cast(Of PublishableItem).Any(Function(p) p.PublishingOptions.Name = "Servers"))
    End Sub

    <Fact>
    Public Sub OldPrivateQueriesBecomeUserQueriesAtStart()
        ' An old-style query is stored straight under CIMERA/QUERY_Q1 before the window opens.
        gzSettings.SetString("CIMERA/QUERY_Q1", New NamedQuery("Q1", "Old servers", "find server").GetXMLFormattedString)
        ' Both handlers match any MessageBoxForm. Answer takes the first matching handler and
        ' removes it, so the first box gets Yes and the second gets OK.
        AnswerMessageBox("Yes")
        AnswerMessageBox("OK")
        OpenMain()
        Dim lzSaved As PublishableItemCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, New KeyList(gzSession.User.ObjectID), lzSaved, New ErrorInfo))
        ' Single fails unless exactly one query owned by the administrator exists after the start.
        Dim lzQuery As UserQuery = lzSaved.Cast(Of UserQuery).Single
        Assert.Equal({"Old servers", "find server"}, {lzQuery.PublishingOptions.Name, lzQuery.QueryString})
        ' The old key is gone, so a later start has nothing left to convert.
        Assert.Null(gzSettings.GetString("CIMERA/QUERY_Q1", Nothing))
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub AnOldQueryOfTheOldQueryScreensIsUpgradedOnce()
        LogOn()
        ' As Form_QueryCQL and Form_QueryBuilder kept it: ID "QRY:" and a GUID, under "QUERY_" and the ID.
        Dim lzOld As New NamedQuery("QRY:" & Guid.NewGuid.ToString, "Old servers", "find server")
        ' The settings helper is given QUERY_ plus the id. The check afterwards looks for
        ' CIMERA/QUERY_ keys, the form in which the test above writes its old query straight into
        ' gzSettings.
        CimeraCommonFunctions.Settings_SetString("QUERY_" & lzOld.ObjectID, lzOld.GetXMLFormattedString)
        AnswerMessageBox("Yes")
        AnswerMessageBox("OK")
        OpenMain()
        Assert.DoesNotContain(gzSettings.Keys.Cast(Of String), Function(k) k.StartsWith("CIMERA/QUERY_"))
    End Sub

    <Fact>
    Public Sub HomeGroupSelectorOffersMyWorkflowGroupsAndKeepsThePick()
        LogOn()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateRole(New Role("ROL:WORKER", "Worker", "", 0), Nothing, lzErr))
        Dim lzPrivs As MemberPrivileges = Nothing
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        For Each lstrGroup As String In {"OPS", "NET"}
            Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:" & lstrGroup, lstrGroup, "", True, New KeyList, 0), New MemberPrivileges, Nothing, lzErr))
            ' Each membership pairs a group id with the role, which is what makes these workflow
            ' groups of the administrator.
            lzPrivs.GroupMemberships.Add("GRP:" & lstrGroup, "ROL:WORKER")
        Next
        Assert.Equal(RC_OK, gzSession.UpdateUser(gzSession.User, lzPrivs, Nothing, lzErr))
        Dim lzMain As Form_Main = OpenMain()
        Dim lzSelector As ToolStripDropDownItem = Part(Of ToolStripDropDownItem)(lzMain, "HomeGroupSelector")
        ' The items are sorted before comparing, so the selector's own order does not matter.
        Assert.Equal({"NET", "OPS"}, lzSelector.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray)
        Assert.Equal(gzSession.Cache.Groups.Item(HomeGroupId).Name, lzSelector.Text)
        ' Tag holds the group id; the item picked here is any group other than the current home
        ' group.
        Dim lzOther As ToolStripItem = lzSelector.DropDownItems.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) <> HomeGroupId)
        lzOther.PerformClick()
        ' After the click, both the global HomeGroupId and the selector's text follow the pick.
        Assert.Equal({CStr(lzOther.Tag), lzOther.Text}, {HomeGroupId, lzSelector.Text})
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub TheSavedShortcutGroupOfAQueryCategoryIsShownAtStart()
        LogOn()
        Dim lzQuery As New UserQuery(New PublishingOptions("Servers", "Team", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, "find server",
                                     New ChartUserConfig("", "", ChartUserConfig.ChartType.None, ChartUserConfig.ChartDataFormat.Absolute, ChartUserConfig.DateGroupingPeriod.None, 0, 0, 0, 0),
                                     "", UserQuery.ViewType.Grid, Nothing)
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.CreatePublishableItem(lzQuery, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' TEAM is saved before OpenMain, which reads it at start. The query's category, Team,
        ' gives the bar a group to show.
        CimeraCommonFunctions.Settings_SetString("Form_Main_SelectedShortcutGroup", "TEAM")
        Dim lzMain As Form_Main = OpenMain()
        Assert.Equal("TEAM", Part(Of UserControl_ShortcutBar)(lzMain, "ShortcutBar").SelectedShortCutGroup)
    End Sub

    <Fact>
    Public Sub ExitWithoutWorkflowGroupsKeepsTheSavedQueueLayout()
        Dim lzMain As Form_Main = OpenMain()
        ' No groups were set up, so My Queue starts unticked.
        Assert.False(Part(Of ToolStripMenuItem)(lzMain, "mnuView_MyQueue").Checked)
        AnswerMessageBox("Yes")
        lzMain.Close()
        Assert.False(gzSession.IsConnected)
        ' With True as the default, this passes whether the key is kept true or is missing; it
        ' fails only if exiting wrote False.
        Assert.True(gzSettings.GetBoolean("CIMERA/FORM_MAIN_SHOWMYQUEUE", True))
    End Sub

    <Fact>
    Public Sub MessageArchiveAndOnlineGuideOpenThroughTheDesktop()
        Dim lzMain As Form_Main = OpenMain()
        ' A stand-in desktop opener that writes down what it is asked to open.
        Dim lstrBin As String = IO.Path.Combine(mstrDir, "bin")
        IO.Directory.CreateDirectory(lstrBin)
        ' The script appends its first argument as a line to the opened file in the test folder.
        IO.File.WriteAllText(IO.Path.Combine(lstrBin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & IO.Path.Combine(mstrDir, "opened") & """" & vbLf)
        ' WriteAllText does not set the execute bit, so chmod is run before PATH can find the
        ' script.
        Process.Start("chmod", "+x " & IO.Path.Combine(lstrBin, "xdg-open")).WaitForExit()
        Dim lstrPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The bin folder goes first in PATH, so the program's opener call finds this script before
        ' any system one.
        Environment.SetEnvironmentVariable("PATH", lstrBin & ":" & lstrPath)
        Try
            Click(lzMain, "mnuFile_OpenMessageArchive")
            Click(lzMain, "mnuHelp_UserGuide")
            ' The two openers run side by side: wait for both, in either order.
            Dim ldteUntil As Date = Now.AddSeconds(20)
            ' The loop ends when the file holds two lines or after 20 s. On a timeout the
            ' assertions below fail instead of the test hanging.
            Do Until (IO.File.Exists(IO.Path.Combine(mstrDir, "opened")) AndAlso IO.File.ReadAllLines(IO.Path.Combine(mstrDir, "opened")).Length >= 2) OrElse Now > ldteUntil
                Threading.Thread.Sleep(100)
            Loop
        Finally
            Environment.SetEnvironmentVariable("PATH", lstrPath)
        End Try
        Dim lstrArchive As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "Cimera Message Archive")
        Assert.True(IO.Directory.Exists(lstrArchive))
        Dim lzOpened As String() = IO.File.ReadAllLines(IO.Path.Combine(mstrDir, "opened"))
        Assert.Contains(lstrArchive, lzOpened)
        ' The guide is opened as a URL, so one recorded line must start with http.
        Assert.Contains(lzOpened, Function(lstrOpened) lstrOpened.StartsWith("http"))
        ' The recorded error texts are joined into the failure message, so a failing run shows
        ' what appeared.
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

End Class
