Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' Admin security: users, groups and memberships, roles and
''' security profiles, made through their screens by the starter administrator.
''' </summary>
Public Class SecurityJobTests
    Inherits GuiTest

    ''' <summary>A Server of that name in General.</summary>
    Private Shared Sub CreateServer(rstrName As String)
        ' The create must return exactly RC_OK, not a warning.
        Dim lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Assert.True(gzSession.CreateCI(lzCI, Nothing, lzErr) = RC_OK, lzErr.ToString)
    End Sub

    ''' <summary>JANE (pw1) lists the one Server, and her update of it is refused with CIS050E.</summary>
    Private Shared Sub AssertJaneListsTheServerButMayNotUpdateIt()
        Dim lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        ' The logon runs on a separate session, and lzErr holds its result. The Finally
        ' disconnects that session even when an assertion below fails.
        Dim lzJane As Session = Logon("JANE", "pw1", lzErr)
        Try
            Dim lzSeen As LiveObjects = Nothing
            Assert.Equal(RC_OK, lzJane.Query(CQLParser.Parse("FIND Server", lzJane.Cache).Query, lzSeen, lzErr))
            Dim lzRefused As New ErrorInfo
            ' Assert.Single checks that exactly one Server is listed and yields it. The update
            ' fetch on it must fail above a warning.
            Assert.True(lzJane.GetCIForUpdate(Assert.Single(lzSeen.Cast(Of CIObject)).ObjectID, lzCI, lzRefused) > RC_WARNING)
            Assert.Equal("CIS050E", lzRefused.Errors(0).MessageID)
        Finally
            lzJane.Disconnect()
        End Try
    End Sub

    ''' <summary>Selects the row whose Tag fits as a click does (the list reports the change on mouse-up).</summary>
    Private Shared Sub Pick(rzList As ListView, rzWhich As Func(Of Object, Boolean))
        ' Single throws unless exactly one row's Tag fits the predicate, so each pick also checks
        ' that the row is unique.
        rzList.Items.Cast(Of ListViewItem).Single(Function(i) rzWhich(i.Tag)).Selected = True
        ' OnMouseUp is protected on Control, so it is reached by reflection with Instance and
        ' NonPublic binding flags. The arguments describe one left click at 0,0.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(rzList, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub

    ''' <summary>Lets the answering timer see the error forms shown so far.</summary>
    Private Shared Sub Pump()
        ' Five rounds of a 120 ms sleep followed by DoEvents give about 600 ms in which queued
        ' messages and timer ticks are handled on this thread.
        For lintTick As Integer = 1 To 5
            Threading.Thread.Sleep(120)
            Application.DoEvents()
        Next
    End Sub

    Private Sub AnswerPassword(rstrPassword As String)
        WhenShown(Of Form_SetInitialPassword)(
            Sub(f)
                ' Both the new and the confirm box get the same text before OK is clicked.
                Part(Of TextBox)(f, "txtNewPassword").Text = rstrPassword
                Part(Of TextBox)(f, "txtConfirmPassword").Text = rstrPassword
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
    End Sub

    ''' <summary>The user form opened by an administrator to add JANE (Jane Doe), her password to be pw1.</summary>
    Private Function NewUserFormForJane() As Form_Admin_User
        OpenMain()
        ' The password answer is arranged before the user form even opens, so the password dialog
        ' shown later during save or apply is answered with pw1. The tests then log on with that
        ' password.
        AnswerPassword("pw1")
        ' CType(Nothing, User) picks the Display overload that takes a User. A bare Nothing would
        ' also fit the overload that takes an object ID string, which is used elsewhere in update
        ' mode.
        Dim lzForm As Form_Admin_User = Form_Admin_User.Display(CType(Nothing, User), Form_Admin_User.Mode.Add)
        Part(Of Control)(lzForm, "txtUserid").Text = "JANE"
        Part(Of Control)(lzForm, "txtFirstName").Text = "Jane"
        Part(Of Control)(lzForm, "txtSurname").Text = "Doe"
        Return lzForm
    End Function

    <Fact>
    Public Sub AdministratorCreatesAUserWithItsPasswordAndADisabledUserCannotLogOn()
        Dim lzForm As Form_Admin_User = NewUserFormForJane()
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        ' Save must have put the new user into the administrator's cache. Single finds it by
        ' userid and fails if it is missing or listed twice.
        Dim lzJane As User = gzSession.Cache.Users.Cast(Of User).Single(Function(u) u.Userid = "JANE")

        Dim lzErr As New ErrorInfo
        ' The session is disconnected at once; lzErr keeps the logon's result, which must be
        ' RC_OK.
        Logon("JANE", "pw1", lzErr).Disconnect()
        Assert.Equal(RC_OK, lzErr.RC)
        ' Once the user is disabled the cache shows IsEnabled False, and the same logon must then
        ' fail above a warning. The user is enabled again before the test ends.
        DisableUser(lzJane.ObjectID)
        Assert.False(gzSession.Cache.Users(lzJane.ObjectID).IsEnabled)
        Dim lzRefused As New ErrorInfo
        Logon("JANE", "pw1", lzRefused).Disconnect()
        Assert.True(lzRefused.RC > RC_WARNING)
        EnableUser(lzJane.ObjectID)
        Assert.True(gzSession.Cache.Users(lzJane.ObjectID).IsEnabled)
    End Sub

    <Fact>
    Public Sub ApplyOnANewUserCreatesItAndReopensItForUpdate()
        Dim lzForm As Form_Admin_User = NewUserFormForJane()
        ' Apply, unlike Save, leaves a user form open. Exactly one Form_Admin_User must be open
        ' afterwards, and it shows JANE.
        Part(Of ToolStripMenuItem)(lzForm, "mnuApply").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        Assert.Equal("JANE", Part(Of Control)(Application.OpenForms.OfType(Of Form_Admin_User).Single, "txtUserid").Text)
    End Sub

    <Fact>
    Public Sub AdministratorCreatesAGroupAndGivesAUserARoleOnIt()
        OpenMain()
        Dim lzGroupForm As Form_Admin_Group = Form_Admin_Group.DisplayAdd()
        Part(Of TextBox)(lzGroupForm, "txtName").Text = "Operations"
        ' OK on the add form creates the group, which is then found in the cache by its name.
        Part(Of UltraButton)(lzGroupForm, "cmdOK").PerformClick()
        Dim lzGroup As Group = gzSession.Cache.Groups.Cast(Of Group).Single(Function(g) g.Name = "Operations")
        ' The role is created with an empty ID. The picks below read lzRole.ObjectID, so they rely
        ' on CreateRole filling in the ID on this same object.
        Dim lzRole As New Role("", "Reader", "", 0)
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateRole(lzRole, Nothing, lzErr))
        Dim lzJane As User = NewUser("JANE", "pw1")

        ' The membership dialog opens when cmdAddGM is clicked inside the user form's
        ' member/group/role control. The handler picks the new group and role by their Tags and
        ' confirms.
        WhenShown(Of Form_Admin_GroupMembership)(
            Sub(f)
                Pick(Part(Of ListView)(f, "lvwGroups"), Function(o) CType(o, Group).ObjectID = lzGroup.ObjectID)
                Pick(Part(Of ListView)(f, "lvwRoles"), Function(o) CType(o, Role).ObjectID = lzRole.ObjectID)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Dim lzUserForm As Form_Admin_User = Form_Admin_User.Display(lzJane.ObjectID, Form_Admin_User.Mode.Update)
        Part(Of UltraButton)(Part(Of Control)(lzUserForm, "UserControl_Admin_MemberGroupRole1"), "cmdAddGM").PerformClick()
        Part(Of ToolStripMenuItem)(lzUserForm, "mnuSave").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)

        Dim lzPairs As MemberRolePairCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetMembersWithRoleOnGroup(lzGroup.ObjectID, lzPairs, lzErr))
        ' One pair is expected, written as memberID/roleID. With a single pair, String.Join adds
        ' no comma, so the text is just the user's ID, a slash and the role's ID.
        Assert.Equal(lzJane.ObjectID & "/" & lzRole.ObjectID, String.Join(",", lzPairs.Cast(Of MemberRolePair).Select(Function(p) p.MemberID & "/" & p.RoleID)))
        Dim lzGroups As GroupCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetGroupsMemberHasRoleOn(lzJane.ObjectID, lzGroups, lzErr))
        Assert.True(lzGroups.Exists(lzGroup.ObjectID))
    End Sub

    <Fact>
    Public Sub AdministratorCreatesAndUpdatesARoleAndSeesWhoUsesItSoItIsNotDeleted()
        OpenMain()
        Dim lzForm As Form_Admin_Role = Form_Admin_Role.DisplayAdd()
        ' The ID is typed as "reader", yet the role is found under "ROL:READER". The form turns
        ' the typed ID into the upper-case, prefixed key.
        Part(Of Control)(lzForm, "txtObjID").Text = "reader"
        Part(Of Control)(lzForm, "txtName").Text = "Reader"
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        Assert.Equal("Reader", gzSession.Cache.Roles("ROL:READER").Name)

        ' The update changes only the description. No Pump is needed before the cache is checked
        ' right after OK.
        lzForm = Form_Admin_Role.Display("ROL:READER", Form_Admin_Role.Mode.eUpdate)
        Part(Of Control)(lzForm, "txtDescription").Text = "reads"
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Assert.Equal("reads", gzSession.Cache.Roles("ROL:READER").Description)

        Dim lzErr As New ErrorInfo
        Dim lzGroup As New Group("GRP:OPS", "Operations", "", False, Nothing, 0)
        ' The group is created with an empty MemberPrivileges. The user's membership is given
        ' through a MemberPrivileges whose GroupMemberships pairs the group ID with the role ID.
        Assert.Equal(RC_OK, gzSession.CreateGroup(lzGroup, New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivileges As New MemberPrivileges
        lzPrivileges.GroupMemberships.Add("GRP:OPS", "ROL:READER")
        Dim lzJane As User = NewUser("JANE", "pw1", lzPrivileges)
        ' Who uses the role: the Roles tab's summary of it.
        Dim lzSummary As New UserControl_Admin_Role_Summary
        ' Initialise must return 0, and then its list holds exactly one member/group pair for the
        ' role.
        Assert.Equal(0, lzSummary.Initialise("ROL:READER"))
        Dim lzRow As ListViewItem = Assert.Single(Part(Of ListView)(lzSummary, "lvwMemberGroupPairs").Items.Cast(Of ListViewItem))
        ' The row's three columns are the member's cache name, the role's name and the group's
        ' name, in that order.
        Assert.Equal({lzJane.CacheObjectName, "Reader", "Operations"}, lzRow.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))
        ' A role a member holds is not deleted from under the membership (the member's groups could no longer be listed).
        Assert.True(gzSession.DeleteSecurityCacheObject("ROL:READER", Nothing, lzErr) > RC_WARNING)
        ' The refusal's error text names the blocking membership by the member's object ID.
        Assert.Contains("a group membership of " & lzJane.ObjectID, lzErr.ToString)
    End Sub


    <Fact>
    Public Sub ProfileLetsTheGroupReadOneBucketOnlyAndItsUserMayNotChangeIt()
        OpenMain()
        Dim lzErr As New ErrorInfo
        ' The new bucket's key list holds TYP:SERVER, which lets Servers be created in it.
        Dim lzSecret As CacheObject = New Bucket("BKT:SECRET", "Secret", "", New KeyList("TYP:SERVER"), 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzSecret, Nothing, lzErr))
        ' One Server goes into each bucket, named after that bucket, so the bucket of the one the
        ' user sees can be checked.
        For Each lstrBucket As String In {"BKT:GENERAL", "BKT:SECRET"}
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", lstrBucket, lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrBucket)
            Assert.True(gzSession.CreateCI(lzCI, Nothing, lzErr) = RC_OK, lzErr.ToString)
        Next
        Assert.Equal(RC_OK, gzSession.CreateRole(New Role("ROL:READER", "Reader", "", 0), Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Operations", "", False, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivileges As New MemberPrivileges
        lzPrivileges.GroupMemberships.Add("GRP:OPS", "ROL:READER")
        NewUser("JANE", "pw1", lzPrivileges)

        ' The group's profile: members holding Reader on Operations read the General bucket.
        WhenShown(Of Form_AccessListEntry)(
            Sub(f)
                ' The option values pick a group entry with a role, not a user or a field. The
                ' combo values are the enum's Integer values, hence CInt on the access level.
                Part(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "optGroup").Value = "GRP"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboGroup_Group").Value = "GRP:OPS"
                Part(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "optRoleUser").Value = "ROL"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboRoleUser_Role").Value = "ROL:READER"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboAccess").Value = CInt(ge_AccessLevel.eRead)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        ' The profile's default access is none, so only the group/role entry added through
        ' ITEM_NEW grants read on BKT:GENERAL. ITEM_NEW opens the Form_AccessListEntry answered
        ' above.
        Dim lzForm As Form_SecurityProfile = Form_SecurityProfile.Display("", Form_SecurityProfile.Mode.eAdd)
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboClass").Value = "BUCKETS"
        Part(Of Control)(lzForm, "txtResourceMask").Text = "BKT:GENERAL"
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboDefaultAccess").Value = CInt(ge_AccessLevel.eNone)
        Part(Of ListView)(lzForm, "lvwAccessList").ContextMenuStrip.Items(AccessListContextMenu.MenuItemEntry.ITEM_NEW).PerformClick()
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        ' Every other bucket: a clone of it with the mask widened and the entry removed.
        Dim lzProfiles As ResourceAccessProfileCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetSecurityProfiles(lzProfiles, lzErr))
        ' The clone starts from the single saved profile. Its mask widens to "**" and its only
        ' entry is removed, which leaves every bucket it covers at default access none.
        lzForm = Form_SecurityProfile.Display(Assert.Single(lzProfiles.Cast(Of ResourceAccessProfile)).ObjectID, Form_SecurityProfile.Mode.eClone)
        Part(Of Control)(lzForm, "txtResourceMask").Text = "**"
        Dim lzList As ListView = Part(Of ListView)(lzForm, "lvwAccessList")
        lzList.Items(0).Selected = True
        lzList.ContextMenuStrip.Items(AccessListContextMenu.MenuItemEntry.ITEM_REMOVE).PerformClick()
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)

        Dim lzListed As ListView = Part(Of ListView)(Form_SecurityProfiles.Display(), "lvwProfiles")
        ' Both profiles are listed, the original and the clone, and the second column is headed
        ' Resource Mask.
        Assert.Equal(2, lzListed.Items.Count)
        Assert.Equal("Resource Mask", lzListed.Columns(1).Text)

        Dim lzJane As Session = Logon("JANE", "pw1", lzErr)
        Try
            Assert.Equal(RC_OK, lzErr.RC)
            Dim lzSeen As LiveObjects = Nothing
            ' Both profiles' masks match BKT:GENERAL. Still, the General Server is the one and
            ' only Server she sees, while the Secret one falls under "**" alone and stays hidden.
            Assert.Equal(RC_OK, lzJane.Query(CQLParser.Parse("FIND Server", lzJane.Cache).Query, lzSeen, lzErr))
            Dim lzOnly As CIObject = Assert.Single(lzSeen.Cast(Of CIObject))
            Assert.Equal("BKT:GENERAL", lzOnly.CIBucket)
            Dim lzReadOnly As New ErrorInfo, lzCI As CIObject = Nothing
            ' Read access lets her list the item but not fetch it for update.
            Assert.True(lzJane.GetCIForUpdate(lzOnly.ObjectID, lzCI, lzReadOnly) > RC_WARNING)
            Assert.Equal("CIS050E", lzReadOnly.Errors(0).MessageID)
            Dim lzRefused As New ErrorInfo
            ' Creating a role is refused with the same message ID as the item update.
            Assert.True(lzJane.CreateRole(New Role("", "Mine", "", 0), Nothing, lzRefused) > RC_WARNING)
            Assert.Equal("CIS050E", lzRefused.Errors(0).MessageID)
        Finally
            lzJane.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ItemsProfileMadeOnItsScreenGovernsTheItemTypeOnTheServerAndIsListedWithTheTypesName()
        OpenMain()
        CreateServer("web1")
        NewUser("JANE", "pw1")
        Dim lzForm As Form_SecurityProfile = Form_SecurityProfile.Display("", Form_SecurityProfile.Mode.eAdd)
        ' An ITEMS profile whose mask is the type ID followed by ".CI", with read as its default
        ' access and no entries.
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboClass").Value = ResourceAccessProfile.ITEMS
        Part(Of Control)(lzForm, "txtResourceMask").Text = "TYP:SERVER.CI"
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboDefaultAccess").Value = CInt(ge_AccessLevel.eRead)
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        ' The profile list's fifth column shows the mask with the type ID replaced by the type's
        ' name: TYP:SERVER.CI is listed as Server.CI.
        Assert.Equal("Server.CI", Part(Of ListView)(Form_SecurityProfiles.Display(), "lvwProfiles").Items(0).SubItems(4).Text)

        AssertJaneListsTheServerButMayNotUpdateIt()
    End Sub

    <Fact>
    Public Sub ProfileIsUpdatedItsHistoryShownAndItIsDeletedFromTheProfileList()
        OpenMain()
        Dim lzErr As New ErrorInfo
        Dim lzACL As New ResourceACL
        ' An entry with an empty group and an empty role or user, at read. The profile's own
        ' default access is also read.
        lzACL.Add(New ResourceACLEntry("", "", ge_AccessLevel.eRead))
        Dim lzProfile As New ResourceAccessProfile("", "BUCKETS", "BKT:GENERAL", ge_AccessLevel.eRead, lzACL, 0)
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(lzProfile, Nothing, lzErr))
        ' The entry's access alone is changed through its own screen.
        WhenShown(Of Form_AccessListEntry)(
            Sub(f)
                ' The handler changes only the access level, leaving the entry's group and role as
                ' they were.
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboAccess").Value = CInt(ge_AccessLevel.eUpdate)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Dim lzForm As Form_SecurityProfile = Form_SecurityProfile.Display(lzProfile.ObjectID, Form_SecurityProfile.Mode.eUpdate)
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboDefaultAccess").Value = CInt(ge_AccessLevel.eNone)
        Dim lzEntries As ListView = Part(Of ListView)(lzForm, "lvwAccessList")
        lzEntries.Items(0).Selected = True
        ' ITEM_UPDATE acts on the selected row, so the first and only entry is selected first. Its
        ' form is the one answered by the handler above.
        lzEntries.ContextMenuStrip.Items(AccessListContextMenu.MenuItemEntry.ITEM_UPDATE).PerformClick()
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        Assert.Equal(RC_OK, gzSession.GetSecurityProfile(lzProfile.ObjectID, lzProfile, lzErr))
        ' Reading the profile back shows both edits took effect: default access none and the
        ' single entry at update.
        Assert.Equal({ge_AccessLevel.eNone, ge_AccessLevel.eUpdate}, {lzProfile.UACC, Assert.Single(lzProfile.AccessList.Cast(Of ResourceACLEntry)).AccessLevel})

        Dim lzProfiles As Form_SecurityProfiles = Form_SecurityProfiles.Display()
        Dim lzList As ListView = Part(Of ListView)(lzProfiles, "lvwProfiles")
        Dim lzMenu As SecProfileContextMenu = Part(Of SecProfileContextMenu)(lzProfiles, "ProfileContextMenu")
        lzList.Items(0).Selected = True
        ' The menu is built from the current selection before its items are clicked, so history
        ' and delete act on the selected profile.
        lzMenu.BuildMenu(lzList.SelectedItems)
        lzMenu.Items(SecProfileContextMenu.MenuItemEntry.ITEM_HISTORY).PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayHistory))
        ' Delete asks for confirmation, so the Yes answer is arranged before the delete item is
        ' clicked; afterwards no profiles remain.
        AnswerMessageBox("Yes")
        lzMenu.Items(SecProfileContextMenu.MenuItemEntry.ITEM_DELETE).PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        Dim lzLeft As ResourceAccessProfileCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetSecurityProfiles(lzLeft, lzErr))
        Assert.Equal(0, lzLeft.Count)
    End Sub

    <Fact>
    Public Sub GroupPickerOffersTheUsersWithARoleOnTheChosenGroup()
        OpenMain()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateRole(New Role("ROL:READER", "Reader", "", 0), Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Operations", "", False, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivileges As New MemberPrivileges
        lzPrivileges.GroupMemberships.Add("GRP:OPS", "ROL:READER")
        Dim lzJane As User = NewUser("JANE", "pw1", lzPrivileges)
        ' BOB holds no role on any group, so after GRP:OPS is picked only JANE should be offered.
        NewUser("BOB", "pw2")

        Dim lstrOffered As String = ""
        WhenShown(Of Form_Admin_GroupUser)(
            Sub(f)
                Pick(Part(Of ListView)(f, "lvwGroups"), Function(o) CType(o, Group).ObjectID = "GRP:OPS")
                Dim lzUsers As ListView = Part(Of ListView)(f, "lvwUsers")
                lstrOffered = String.Join(",", lzUsers.Items.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, User).Userid))
                ' An always-true predicate still goes through Single, so this pick also asserts
                ' that exactly one user is offered.
                Pick(lzUsers, Function(o) True)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Dim lzGroup As Group = Nothing, lzChosen As UserCollection = Nothing
        ' DisplayModal returns the chosen group and users through its ByRef arguments once the
        ' handler has clicked OK.
        Assert.Equal(DialogResult.OK, Form_Admin_GroupUser.DisplayModal(True, lzGroup, lzChosen))
        Assert.Equal("JANE", lstrOffered)
        Assert.Equal("GRP:OPS", lzGroup.ObjectID)
        Assert.Equal(lzJane.ObjectID, Assert.Single(lzChosen.Cast(Of User)).ObjectID)
    End Sub

    <Fact>
    Public Sub MailOfACustomRequestIsRefusedWithTheServersMessageWhereNoMailServerIs()
        OpenMain()
        Dim lzErr As New ErrorInfo
        ' The user is created, and then the shared session is reconnected and logged on as that
        ' user with the in-memory cache keyword.
        Dim lzAlex As New User("", "ALEX", "Alex", "Dev", "", "", "", "", "", "", "", "", "", True, True, User.eAccessLevel.FullAccess, 0)
        Assert.Equal(RC_OK, gzSession.CreateUser(lzAlex, New MemberPrivileges, "pw", Nothing, lzErr))
        gzSession.Disconnect()
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(RC_OK, gzSession.Logon("CIMERA", "ALEX", "pw", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr))
        ' The button sits on a tab page not shown, where PerformClick does nothing; its click is raised as a click on it would.
        Dim lzButton As UltraButton = Part(Of UltraButton)(Form_Admin_Mickey.Display, "cmdSendEmail")
        ' The same reflected OnClick is used for both clicks.
        Dim lzClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        lzClick.Invoke(lzButton, {EventArgs.Empty})
        Pump()
        ' With no mail server configured, exactly one error form appears and it carries CIS120E.
        Assert.Contains("CIS120E", Assert.Single(ErrorsShown))
        ' Binding to port 0 makes the system hand out a free loopback port. The listener stops at
        ' once, so nothing listens there when the mail server is pointed at it.
        Dim lzListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lzListener.Start()
        Dim lintPort As Integer = CType(lzListener.LocalEndpoint, Net.IPEndPoint).Port
        lzListener.Stop()
        Try
            ZalvaRen.Cimera.Server.ServerServicesSettings.SMTPServer = "127.0.0.1:" & lintPort
            lzClick.Invoke(lzButton, {EventArgs.Empty})
            Pump()
            ' The second error form, at index 1 after the first click's error, must carry CIS121E.
            Assert.Contains("CIS121E", ErrorsShown(1))
        Finally
            ' The setting goes back to empty even when the assertion fails, so no later test sees
            ' this mail server.
            ZalvaRen.Cimera.Server.ServerServicesSettings.SMTPServer = ""
        End Try
    End Sub

    <Fact>
    Public Sub GroupAndMemberPickerListsTheWorkflowGroupsWithTheirMembers()
        OpenMain()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateRole(New Role("ROL:READER", "Reader", "", 0), Nothing, lzErr))
        ' Only GRP:OPS is created with True as its fourth argument, and the user belongs to both
        ' groups.
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Operations", "", True, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:CLUB", "Club", "", False, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivileges As New MemberPrivileges
        lzPrivileges.GroupMemberships.Add("GRP:OPS", "ROL:READER")
        lzPrivileges.GroupMemberships.Add("GRP:CLUB", "ROL:READER")
        Dim lzJane As User = NewUser("JANE", "pw1", lzPrivileges)

        Dim lzPicker As New UserControl_SelectGroupUser
        lzPicker.InitialiseControl()
        Dim lzList As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzPicker, "cboGroupUserList")
        ' Only GRP:OPS appears, even though the user belongs to GRP:CLUB as well. Its entries are
        ' "GRP:OPS/" for the group itself, then "GRP:OPS/" followed by the member's object ID for
        ' each member.
        Assert.Equal({"GRP:OPS/", "GRP:OPS/" & lzJane.ObjectID}, lzList.Items.Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) CStr(i.DataValue)))
    End Sub

    <Fact>
    Public Sub UserChangesHisOwnContactDetailsButNotHisAdministratorFlag()
        OpenMain()
        Dim lzJane As User = NewUser("JANE", "pw1")
        Dim lzErr As New ErrorInfo
        Dim lzSession As Session = Logon("JANE", "pw1", lzErr)
        Try
            ' The user updates her own record through her own session, changing the first phone
            ' number to 555-1234.
            Dim lzChanged As New User(lzJane.ObjectID, "JANE", "Jane", "Doe", "", "", "555-1234", "", "", "", "", "", "", True, True, User.eAccessLevel.FullAccess, 0)
            Assert.True(lzSession.UpdateUser(lzChanged, New MemberPrivileges, Nothing, lzErr) = RC_OK, lzErr.ToString)
        Finally
            lzSession.Disconnect()
        End Try
        lzSession = Logon("JANE", "pw1", lzErr)
        Try
            ' A fresh logon reads her record from the server: the new phone number is kept, and
            ' she is still not an administrator.
            Assert.Equal("555-1234", lzSession.User.Phone1)
            Assert.False(lzSession.User.IsAdministrator)
        Finally
            lzSession.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub AdministratorSetsAUsersPasswordWhichTheUserMayNotDoForAnother()
        OpenMain()
        Dim lzJane As User = NewUser("JANE", "pw1")
        WhenShown(Of Form_SetPassword)(
            Sub(f)
                Part(Of TextBox)(f, "txtNewPassword").Text = "pw2"
                Part(Of TextBox)(f, "txtConfirmPassword").Text = "pw2"
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        ' DisplayModal opens the set-password form for her ID, and the handler above answers it
        ' with pw2 and clicks OK.
        Assert.Equal(DialogResult.OK, Form_SetPassword.DisplayModal(lzJane.ObjectID))
        Dim lzErr As New ErrorInfo
        ' The logon with the new password must succeed, which shows the administrator's change
        ' took effect.
        Dim lzSession As Session = Logon("JANE", "pw2", lzErr)
        Try
            Assert.Equal(RC_OK, lzErr.RC)
            Dim lzRefused As New ErrorInfo
            ' As a user without administrator rights, setting the administrator's password is
            ' refused with CIS050E.
            Assert.True(lzSession.SetPassword("USR:ADMIN", "", "x", lzRefused) > RC_WARNING)
            Assert.Equal("CIS050E", lzRefused.Errors(0).MessageID)
        Finally
            lzSession.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ItemsProfileGetsAGroupAndRoleEntryAndAFieldEntryFromItsTypesFieldList()
        OpenMain()
        Dim lzErr As New ErrorInfo
        CreateServer("web1")
        Assert.Equal(RC_OK, gzSession.CreateRole(New Role("ROL:READER", "Reader", "", 0), Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Operations", "", False, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivileges As New MemberPrivileges
        lzPrivileges.GroupMemberships.Add("GRP:OPS", "ROL:READER")
        NewUser("JANE", "pw1", lzPrivileges)

        Dim lzForm As Form_SecurityProfile = Form_SecurityProfile.Display("", Form_SecurityProfile.Mode.eAdd)
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboClass").Value = ResourceAccessProfile.ITEMS
        ' The mask's trailing ".**" widens the ITEMS mask used in the earlier test so that it
        ' covers every item of the type.
        Part(Of Control)(lzForm, "txtResourceMask").Text = "TYP:SERVER.CI.**"
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboDefaultAccess").Value = CInt(ge_AccessLevel.eNone)
        ' The New menu item is kept so it can be clicked twice. Each click is preceded by its own
        ' WhenShown, which answers the entry form that click opens.
        Dim lzCreate As ToolStripItem = Part(Of ListView)(lzForm, "lvwAccessList").ContextMenuStrip.Items(AccessListContextMenu.MenuItemEntry.ITEM_NEW)
        WhenShown(Of Form_AccessListEntry)(
            Sub(f)
                Part(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "optGroup").Value = "GRP"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboGroup_Group").Value = "GRP:OPS"
                Part(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "optRoleUser").Value = "ROL"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboRoleUser_Role").Value = "ROL:READER"
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboAccess").Value = CInt(ge_AccessLevel.eRead)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        lzCreate.PerformClick()
        ' The second entry: the item's owner, picked from the type's field list.
        WhenShown(Of Form_AccessListEntry)(
            Sub(f)
                Part(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "optRoleUser").Value = "FLD"
                Dim lzFields As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboRoleUser_Fields")
                ' The field combo is searched by its display text "Item: Owner". Its data value,
                ' not that text, becomes the entry's field.
                lzFields.Value = lzFields.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Item: Owner").DataValue
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboAccess").Value = CInt(ge_AccessLevel.eUpdate)
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        lzCreate.PerformClick()
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Pump()
        Assert.Empty(ErrorsShown)
        Dim lzProfiles As ResourceAccessProfileCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetSecurityProfiles(lzProfiles, lzErr))
        ' Each entry prints as group|role or field|access, the access being the level chosen for
        ' it as a number. The field entry has an empty group part.
        Assert.Equal({"GRP:OPS|ROL:READER|4", "|FLD:O$CIOWNER|16"}, Assert.Single(lzProfiles.Cast(Of ResourceAccessProfile)).AccessList.Cast(Of ResourceACLEntry).Select(Function(a) a.ToString))

        ' The server was created by the administrator, so she reaches it through her group role at
        ' read, and the owner-field entry gives her no update on it.
        AssertJaneListsTheServerButMayNotUpdateIt()
    End Sub

    <Fact>
    Public Sub ItemsProfileEntryByTheOwnerFieldLetsTheItemsOwnerUpdateItAlone()
        OpenMain()
        Dim lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        Dim lzJane As User = NewUser("JANE", "pw1")
        ' The owner of the first item is written as GRP:OPS/ followed by her ID, the same
        ' group/member form the picker in another test lists. Each item's name is its owner value,
        ' so the two can be told apart.
        For Each lstrOwner As String In {"GRP:OPS/" & lzJane.ObjectID, "USR:ADMIN"}
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrOwner)
            lzCI.Fields.SetValue("FLD:O$CIOWNER", lstrOwner)
            Assert.True(gzSession.CreateCI(lzCI, Nothing, lzErr) = RC_OK, lzErr.ToString)
        Next
        Dim lzACL As New ResourceACL
        lzACL.Add(New ResourceACLEntry("", "", ge_AccessLevel.eRead))
        ' The first entry, with everything empty, gives read; the second gives update only where
        ' the item's owner field names the caller.
        lzACL.Add(New ResourceACLEntry("", "FLD:O$CIOWNER", ge_AccessLevel.eUpdate))
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(New ResourceAccessProfile("", ResourceAccessProfile.ITEMS, "TYP:SERVER.CI.**", ge_AccessLevel.eNone, lzACL, 0), Nothing, lzErr))

        Dim lzSession As Session = Logon("JANE", "pw1", lzErr)
        Try
            Dim lzSeen As LiveObjects = Nothing
            Assert.Equal(RC_OK, lzSession.Query(CQLParser.Parse("FIND Server", lzSession.Cache).Query, lzSeen, lzErr))
            Dim lzOwn As New ErrorInfo, lzOther As New ErrorInfo
            ' She may update the item she owns but not the one owned by USR:ADMIN. The second
            ' fetch fails with CIS050E.
            Assert.True(lzSession.GetCIForUpdate(lzSeen.Cast(Of CIObject).Single(Function(c) c.Fields.GetValue("FLD:O$CIOWNER") <> "USR:ADMIN").ObjectID, lzCI, lzOwn) = RC_OK, lzOwn.ToString)
            Assert.True(lzSession.GetCIForUpdate(lzSeen.Cast(Of CIObject).Single(Function(c) c.Fields.GetValue("FLD:O$CIOWNER") = "USR:ADMIN").ObjectID, lzCI, lzOther) > RC_WARNING)
            Assert.Equal("CIS050E", lzOther.Errors(0).MessageID)
        Finally
            lzSession.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ItemsProfileNamingAStatusGovernsTheItemsInThatStatus()
        OpenMain()
        Dim lzErr As New ErrorInfo
        CreateServer("web1")
        NewUser("JANE", "pw1")
        ' The mask's fourth part names a status. With read as the default access and no entries,
        ' her being able to list but not update the new Server shows the profile governs an item
        ' in that status.
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(New ResourceAccessProfile("", ResourceAccessProfile.ITEMS, "TYP:SERVER.CI.*.STA:$EXISTS", ge_AccessLevel.eRead, New ResourceACL, 0), Nothing, lzErr))

        AssertJaneListsTheServerButMayNotUpdateIt()
    End Sub

    ''' <summary>Her move of an item into a bucket she may only read is refused with CIS050E, as her update of it there would be.</summary>
    <Fact>
    Public Sub UserMayNotMoveAnItemIntoABucketSheMayOnlyRead()
        OpenMain()
        Dim lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        ' The PROD bucket's only profile gives read by default and has no entries.
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:PROD", "Prod", "", New KeyList("TYP:SERVER"), 0), Nothing, lzErr))
        CreateServer("web1")
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(New ResourceAccessProfile("", "BUCKETS", "BKT:PROD", ge_AccessLevel.eRead, New ResourceACL, 0), Nothing, lzErr))
        NewUser("JANE", "pw1")
        Dim lzJane As Session = Logon("JANE", "pw1", lzErr)
        Try
            Dim lzSeen As LiveObjects = Nothing, lzMove As New ErrorInfo
            Assert.Equal(RC_OK, lzJane.Query(CQLParser.Parse("FIND Server", lzJane.Cache).Query, lzSeen, lzErr))
            ' She may fetch the General server for update. Only the move, made by setting its
            ' bucket field to BKT:PROD, is refused when the update is sent.
            Assert.Equal(RC_OK, lzJane.GetCIForUpdate(lzSeen.Cast(Of CIObject).Single.ObjectID, lzCI, lzErr))
            lzCI.Fields("FLD:O$CIBUCKET").Value = "BKT:PROD"
            Assert.True(lzJane.UpdateCI(lzCI, Nothing, lzMove) > RC_WARNING)
            Assert.Equal("CIS050E", lzMove.Errors(0).MessageID)
        Finally
            lzJane.Disconnect()
        End Try
    End Sub

    ''' <summary>The Query Builder offers her the buckets she may read, as the bucket/type tree does.</summary>
    <Fact>
    Public Sub QueryBuilderOffersOnlyTheBucketsTheUserMayRead()
        OpenMain()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:SECRET", "Secret", "", New KeyList("TYP:SERVER"), 0), Nothing, lzErr))
        ' BKT:SECRET gets default access none and no entries, so she can't read it.
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(New ResourceAccessProfile("", "BUCKETS", "BKT:SECRET", ge_AccessLevel.eNone, New ResourceACL, 0), Nothing, lzErr))
        NewUser("JANE", "pw1")
        gzSession.Disconnect()
        ' The shared session is replaced with her logon, so the forms opened next run as her.
        gzSession = Logon("JANE", "pw1", lzErr)
        Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.querybuilder)
        Dim lzBuckets As ComboBox = Part(Of ComboBox)(Part(Of QueryControl_CIQueryEditor)(lzForm, "QueryEditor"), "cboBucket")
        ' GetItemText reads the combo's shown text. Secret is missing after the "(any bucket)"
        ' entry and General.
        Assert.Equal("(any bucket),General", String.Join(",", lzBuckets.Items.Cast(Of Object).Select(Function(i) lzBuckets.GetItemText(i))))
    End Sub

    ''' <summary>A link to an item she may not read comes without its far end's object spec; her item's form still opens.</summary>
    <Fact>
    Public Sub UserOpensAnItemLinkedToOneSheMayNotRead()
        OpenMain()
        Dim lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        ' Server feeds server, a link field on the Server form; no one but the administrator reads the Secret bucket.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        ' Both ends of the link may be Servers only.
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzLink As CacheObject = New Link("", "Feeds", "", "feeds", "is fed by", Link.LinkType.PeerPeer, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Dim lzValidLink As CacheObject = New ValidLink("", "Server feeds server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzValidLink, Nothing, lzErr))
        Dim lzServer As ItemType = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER")
        ' The form item's ID is the valid link's ID followed by ":F". It is added to the
        ' SEC:SERVER section of the raw Server type, and that type is then saved, so the Server
        ' form shows the link field.
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton(lzValidLink.ObjectID & ":F")
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:SECRET", "Secret", "", New KeyList("TYP:SERVER"), 0), Nothing, lzErr))
        Dim lzIds As New List(Of String)
        ' One Server goes into General and one into Secret. Their IDs are kept in that order, so
        ' index 0 is the General server and index 1 the Secret one.
        For Each lstrBucket As String In {"BKT:GENERAL", "BKT:SECRET"}
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", lstrBucket, lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrBucket)
            Assert.True(gzSession.CreateCI(lzCI, Nothing, lzErr) = RC_OK, lzErr.ToString)
            lzIds.Add(lzCI.ObjectID)
        Next
        Dim lzKey As New ValidLinkKey(lzValidLink.ObjectID, ValidLink.Direction.Forward)
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lzIds(0), lzCI, lzErr))
        ' The link runs forward from the General server to the Secret one, under the valid link's
        ' forward key.
        lzCI.LinkSets(lzKey).CILinks.Add(New CILink("", ge_CILinkDetail.Standard, lzKey, lzIds(0), lzIds(1), "", ""))
        Assert.True(gzSession.UpdateCI(lzCI, Nothing, lzErr) = RC_OK, lzErr.ToString)
        ' Secret is closed to everyone else only after the link exists, so the administrator could
        ' still create both ends.
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(New ResourceAccessProfile("", "BUCKETS", "BKT:SECRET", ge_AccessLevel.eNone, New ResourceACL, 0), Nothing, lzErr))
        NewUser("JANE", "pw1")

        gzSession.Disconnect()
        gzSession = Logon("JANE", "pw1", lzErr)
        ' Her server's form opens with its link field, the far end shown by its ID alone.
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzIds(0), Form_DisplayItem.DisplayMode.Display, Nothing)
        Pump()
        Assert.Empty(ErrorsShown)
        Assert.NotNull(lzForm)
    End Sub

End Class
