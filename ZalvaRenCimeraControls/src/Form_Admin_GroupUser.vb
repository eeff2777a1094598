Option Explicit On 

Imports ZalvaRen.Cimera.Common
''' <summary>
''' Modal picker for groups and users, opened only through the shared DisplayModal overloads, which
''' pick the mode and the multi-select setting and read the choice back before the form is disposed.
''' </summary>
Public Class Form_Admin_GroupUser
    Inherits CimeraForm

    'Constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' In the paired modes the top list drives the bottom one, and the bottom list holds the final
    ''' pick: GroupUser lists the role holders of the chosen group, UserGroup lists the groups the
    ''' chosen user has a role on.
    ''' </summary>
    Public Enum Mode
        GroupOnly = 1
        UserOnly = 2
        UserGroup = 3
        GroupUser = 4
    End Enum

    Private meMode As Mode
    Private mblnAlwaysShowDisabled As Boolean


    ' PURPOSE: Displays the form modally and sets the references if user selects OK
    '
    ' PARMETERS:
    '           Mode - Mode in which to display the form
    '           ASD - Show disabled Groups and Users
    '           Group - Member reference to fill with selection
    '           User -  Member reference to fill with selection
    '
    ' RETURNS: DialogResult of the form
    '
    ' REQUIREMENTS: --
    '
    Public Shared Function DisplayModal(ByVal reMode As Mode, ByVal rblnAlwaysShowDisabled As Boolean,
                                        ByRef rzSelectedGroup As Group, ByRef rzSelectedUser As User) As System.Windows.Forms.DialogResult

        Using lrForm As New Form_Admin_GroupUser

            ' This overload is single-select, so the selection read afterwards is the first
            ' selected ID.
            Const cblnMultiSelect As Boolean = False
            lrForm.Initialize(reMode, rblnAlwaysShowDisabled, cblnMultiSelect)

            ' Display form
            DisplayModal = lrForm.ShowDialog

            ' If OK selected, get selected item(s)
            If DisplayModal = System.Windows.Forms.DialogResult.OK Then
                ' The ByRef arguments are written only on OK, so after Cancel the caller keeps its
                ' own values. GroupOnly leaves the user untouched and UserOnly leaves the group
                ' untouched.
                Select Case reMode
                    Case Mode.GroupOnly
                        rzSelectedGroup = gzSession.Cache.Groups(lrForm.GetSelectedGroupID)
                    Case Mode.UserOnly
                        rzSelectedUser = gzSession.Cache.Users(lrForm.GetSelectedUserID)
                    Case Else
                        ' The paired modes return both the group and the user, each looked up in
                        ' the session cache by its selected ID.
                        rzSelectedGroup = gzSession.Cache.Groups(lrForm.GetSelectedGroupID)
                        rzSelectedUser = gzSession.Cache.Users(lrForm.GetSelectedUserID)
                End Select
            End If
        End Using

    End Function

    ' PURPOSE: Displays the form modally and sets the references if user selects OK
    '
    ' PARMETERS:
    '           ASD - Show disabled Groups and Users
    '           Group - Member reference to fill with selection
    '           UserCollection -  Member reference to fill with selection
    '
    ' RETURNS: DialogResult of the form
    '
    ' REQUIREMENTS: --
    '
    Public Shared Function DisplayModal(ByVal rblnAlwaysShowDisabled As Boolean, ByRef rzSelectedGroup As Group,
                                        ByRef rzSelectedUsers As UserCollection) As System.Windows.Forms.DialogResult

        ' The selection is read from the list views, so it must be taken before the Dispose below.
        Dim lrForm As New Form_Admin_GroupUser
        Try

        ' One group plus any number of its role holders. The group list itself is not multi-select
        ' in this mode.
        Const cblnMultiSelect As Boolean = True
        lrForm.Initialize(Mode.GroupUser, rblnAlwaysShowDisabled, cblnMultiSelect)

        ' Display form
        DisplayModal = lrForm.ShowDialog

        ' If OK selected, get selected item(s)
        If DisplayModal = System.Windows.Forms.DialogResult.OK Then
            rzSelectedGroup = gzSession.Cache.Groups(lrForm.GetSelectedGroupID)
            rzSelectedUsers = lrForm.GetSelectedUsers()
        End If

        Finally
        lrForm.Dispose()
        lrForm = Nothing
        End Try
    End Function

    ' PURPOSE: Displays the form modally and sets the references if user selects OK
    '
    ' PARMETERS:
    '           ASD - Show disabled Groups and Users
    '           GroupCollection - Member reference to fill with selection
    '
    ' RETURNS: DialogResult of the form
    '
    ' REQUIREMENTS: --
    '
    Public Shared Function DisplayModal(ByVal rblnAlwaysShowDisabled As Boolean, ByRef rzSelectedGroups As GroupCollection) As System.Windows.Forms.DialogResult
        Using lrForm = New Form_Admin_GroupUser()

            Const cblnMultiSelect As Boolean = True
            lrForm.Initialize(Mode.GroupOnly, rblnAlwaysShowDisabled, cblnMultiSelect)

            ' Display form
            DisplayModal = lrForm.ShowDialog()

            ' If OK selected, get selected item(s)
            If DisplayModal = System.Windows.Forms.DialogResult.OK Then
                rzSelectedGroups = lrForm.GetSelectedGroups
            End If
        End Using
    End Function

    ' PURPOSE: Displays the form modally and sets the references if user selects OK
    '
    ' PARMETERS:
    '           ASD - Show disabled Groups and Users
    '           UserCollection - Member reference to fill with selection
    '
    ' RETURNS: DialogResult of the form
    '
    ' REQUIREMENTS: --
    '
    Public Shared Function DisplayModal(ByVal rblnAlwaysShowDisabled As Boolean, ByRef rzSelectedUsers As UserCollection) As System.Windows.Forms.DialogResult
        Using lrForm = New Form_Admin_GroupUser()

            Const cblnMultiSelect As Boolean = True
            lrForm.Initialize(Mode.UserOnly, rblnAlwaysShowDisabled, cblnMultiSelect)

            ' Display form
            DisplayModal = lrForm.ShowDialog

            ' If OK selected, get selected item(s)
            If DisplayModal = System.Windows.Forms.DialogResult.OK Then
                rzSelectedUsers = lrForm.GetSelectedUsers
            End If
        End Using
    End Function

    ' PURPOSE: Initializes the form controls and formats the correct panels based on the
    '          Mode which has been passed by the caller.
    '
    ' PARMETERS: 
    '
    '           Mode - See Enumeration Above
    '           ASD - Show disabled Groups and Users
    '           MultiSelect - True/False
    '
    ' RETURNS: --
    '
    ' REQUIREMENTS: --
    '
    Private Sub Initialize(ByVal reMode As Mode, ByVal rblnAlwaysShowDisabled As Boolean, ByVal rblnMultiSelect As Boolean)

        ' Runs before the mode layout, because the paired modes split the panels from Me.Height.
        LoadLocationAndSize()

        meMode = reMode

        mblnAlwaysShowDisabled = rblnAlwaysShowDisabled

        ' Setup the form based on the mode
        Select Case meMode
            Case Mode.GroupOnly

                Me.Text = "Select Group"

                ' Set the top panel to group
                lvwGroups = New ListView_Admin_Groups
                lvwGroups.TabIndex = 1
                lvwGroups.MultiSelect = rblnMultiSelect
                ListControl_Groups = New CimeraListControl()
                ListControl_Groups.Initialise(lvwGroups, True)
                ListControl_Groups.Dock = DockStyle.Fill
                Me.PanelTop.Controls.Add(ListControl_Groups)

                PanelBottom.Visible = False
                Splitter1.Visible = False
                PanelTop.Dock = DockStyle.Fill

            Case Mode.UserOnly

                Me.Text = "Select User"

                ' Set the top panel to user
                lvwUsers = New ListView_Admin_Users
                lvwUsers.TabIndex = 1
                lvwUsers.MultiSelect = rblnMultiSelect
                ListControl_Users = New CimeraListControl()
                ListControl_Users.Initialise(lvwUsers, False)
                ListControl_Users.Dock = DockStyle.Fill
                Me.PanelTop.Controls.Add(ListControl_Users)


                PanelBottom.Visible = False
                Splitter1.Visible = False
                PanelTop.Dock = DockStyle.Fill

            Case Mode.GroupUser

                Me.Text = "Select Group/User"

                ' Set the top panel to group
                lvwGroups = New ListView_Admin_Groups
                ' Only the user list below follows the multi-select flag in this mode. The role
                ' holders shown come from the first selected group ID.
                lvwGroups.TabIndex = 1

                ListControl_Groups = New CimeraListControl()
                ListControl_Groups.Initialise(lvwGroups, True)
                ListControl_Groups.Dock = DockStyle.Fill
                Me.PanelTop.Controls.Add(ListControl_Groups)

                ' Set the bottom panel to user
                lvwUsers = New ListView_Admin_Users
                lvwUsers.TabIndex = 2
                lvwUsers.MultiSelect = rblnMultiSelect

                ListControl_Users = New CimeraListControl()
                ListControl_Users.Initialise(lvwUsers, False)
                ListControl_Users.Dock = DockStyle.Fill
                Me.PanelBottom.Controls.Add(ListControl_Users)

                ' The top panel gets half of the form height less the button strip. CInt rounds
                ' half to even, so 517 - 40 = 477 gives 238.5, which becomes 238.
                PanelTop.Height = CInt((Me.Height - PanelButtons.Height) / 2)

            Case Mode.UserGroup
                Me.Text = "Select User/Group"

                ' Set the top panel to user
                lvwUsers = New ListView_Admin_Users
                lvwUsers.TabIndex = 1

                ListControl_Users = New CimeraListControl()
                ListControl_Users.Initialise(lvwUsers, False)
                ListControl_Users.Dock = DockStyle.Fill
                Me.PanelTop.Controls.Add(ListControl_Users)

                ' Set the bottom panel to group
                lvwGroups = New ListView_Admin_Groups
                lvwGroups.TabIndex = 2

                ListControl_Groups = New CimeraListControl()
                ListControl_Groups.Initialise(lvwGroups, True)
                ListControl_Groups.Dock = DockStyle.Fill
                Me.PanelBottom.Controls.Add(ListControl_Groups)

                PanelTop.Height = CInt((Me.Height - PanelButtons.Height) / 2)

        End Select

        ' Load ListViews
        Select Case meMode
            ' Only the top list is filled here. In the paired modes the bottom list stays empty
            ' until a pick in the top list fills it through the selection handlers.
            Case Mode.UserOnly, Mode.UserGroup
                Dim lrUsers As New UserCollection
                For Each lrUser As User In gzSession.Cache.Users
                    ' Any one condition is enough: the caller asked for disabled users, the user
                    ' is enabled, or the session is in elevated admin mode.
                    If mblnAlwaysShowDisabled OrElse lrUser.IsEnabled OrElse gzSession.IsElevatedAdminMode Then
                        lrUsers.Add(lrUser)
                    End If
                Next
                lvwUsers.Load(lrUsers)

            Case Mode.GroupOnly, Mode.GroupUser
                Dim lrGroups As New GroupCollection
                For Each lrGroup As Group In gzSession.Cache.Groups
                    ' Groups are filtered on IsWorkflow rather than on an enabled flag, but the
                    ' same caller flag and elevated mode let every group through.
                    If mblnAlwaysShowDisabled OrElse lrGroup.IsWorkflow OrElse gzSession.IsElevatedAdminMode Then
                        lrGroups.Add(lrGroup)
                    End If
                Next
                lvwGroups.Load(lrGroups)

        End Select

        ' Set initial focus on the OK button
        cmdOK.Focus()

    End Sub


    ' PURPOSE: This subroutine responds when the selected group is changed. It reloads
    ' the user list box with contents of either a group or role depending on the mode
    ' of the form. It also enables the OK button if a group is selected.
    '
    ' PARMETERS: --
    '
    ' RETURNS: --
    '
    ' REQUIREMENTS: --
    '
    Private Sub GroupListView_GroupSelected() Handles lvwGroups.GroupsSelected

        Select Case meMode

            Case Mode.GroupUser

                Dim lrUsers As UserCollection = Nothing
                Dim lrError As New ErrorInfo

                ' A return above 4 counts as failure: the error is shown and the user list keeps
                ' its previous contents.
                If gzSession.GetUsersWithRoleOnGroup(lvwGroups.GetSelectedGroupIDs(0), _
                                                         lrUsers, lrError) > 4 Then

                    Form_ErrorDisplay.Display(lrError)

                    Exit Sub

                Else

                    ' Remove the disabled users
                    If Not mblnAlwaysShowDisabled AndAlso Not gzSession.IsElevatedAdminMode Then

                        ' Counts down because removing an item shifts the later indices; going
                        ' from Count to 1 leaves the items not yet checked at the same position.
                        For lintIndex = lrUsers.Count To 1 Step -1

                            If Not lrUsers(lintIndex).IsEnabled Then

                                lrUsers.Remove(lintIndex)

                            End If

                        Next

                    End If

                    lvwUsers.Load(lrUsers)

                    ' A lone role holder is preselected, so it does not have to be clicked.
                    If lrUsers.Count = 1 Then
                        'If there is only one user add it to the list and select it
                        lvwUsers.Items(0).Selected = True

                    End If

                End If

            ' In these modes a group is the final pick, so it alone enables OK. In GroupUser, OK
            ' waits for a user.
            Case Mode.GroupOnly, Mode.UserGroup

                ' Enable the OK button
                cmdOK.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' OK is turned off only where the group list holds the final pick. In GroupUser it is tied to
    ''' the user selection.
    ''' </summary>
    Private Sub GroupListView_NoGroupSelected() Handles lvwGroups.NoGroupSelected

        If meMode = Mode.UserGroup OrElse meMode = Mode.GroupOnly Then

            ' Disable the OK button
            cmdOK.Enabled = False
        End If

    End Sub

    ' PURPOSE: This subroutine responds when the selected user is changed. It reloads
    ' the group list box with the groups the user has a role on, depending on the mode
    ' of the form. It also enables the OK button if a user is selected.
    '
    ' PARMETERS: --
    '
    ' RETURNS: --
    '
    ' REQUIREMENTS: --
    '
    Private Sub UserListView_UserSelected() Handles lvwUsers.UsersSelected

        Select Case meMode
            Case Mode.GroupUser, Mode.UserOnly
                ' Enable the Ok button
                cmdOK.Enabled = True
            Case Mode.UserGroup

                Dim lrGroups As GroupCollection = Nothing
                Dim lrError As New ErrorInfo

                ' The groups come from the first selected user ID. A return above 4 is shown as an
                ' error and leaves the group list unchanged.
                If gzSession.GetGroupsMemberHasRoleOn(lvwUsers.GetSelectedUserIDs(0), _
                                                      lrGroups, lrError) > 4 Then

                    Form_ErrorDisplay.Display(lrError)

                    Exit Sub

                Else

                    ' Remove the non-workflow groups
                    If Not mblnAlwaysShowDisabled AndAlso Not gzSession.IsElevatedAdminMode Then

                        ' Counts down for the same reason as the user loop: each removal shifts
                        ' only the indices already visited.
                        For lintIndex = lrGroups.Count To 1 Step -1

                            If Not lrGroups(lintIndex).IsWorkflow Then

                                lrGroups.Remove(lintIndex)

                            End If

                        Next

                    End If

                    lvwGroups.Load(lrGroups)

                    If lrGroups.Count = 1 Then
                        'If there is only one group assigned to the role add it to the list and select it
                        lvwGroups.Items(0).Selected = True

                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Turns OK off only where the user list holds the final pick.
    ''' </summary>
    Private Sub UserListView_NoUserSelected() Handles lvwUsers.NoUserSelected

        If meMode = Mode.GroupUser OrElse meMode = Mode.UserOnly Then

            ' Disable the Ok button
            cmdOK.Enabled = False

        End If

    End Sub

    ' PURPOSE: Close the dialog and set the dialog result to CANCEL
    '
    ' PARMETERS: Standard
    '
    ' RETURNS: --
    '
    ' REQUIREMENTS: -
    '
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try

            ' cmdCancel carries DialogResult.Cancel, so the dialog reports Cancel when it closes
            ' this way.
            Me.Close()

        Catch ex As Exception

            ' Log the error and display to the user
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub lvwGroups_DoubleClick() Handles lvwGroups.DoubleClicked

        ' Close the form for this double click event, but only when the selection is valid
        If lvwGroups.SelectedItems.Count <> 0 Then
            ' A double-click accepts only from the list that holds the final pick. Setting
            ' DialogResult on a modal form closes it, and ShowDialog returns OK.
            If meMode = Mode.GroupOnly OrElse meMode = Mode.UserGroup Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub lvwUsers_DoubleClick() Handles lvwUsers.DoubleClicked

        ' Close the form for this double click event, but only when the selection is valid
        If lvwUsers.SelectedItems.Count <> 0 Then
            If meMode = Mode.GroupUser OrElse meMode = Mode.UserOnly Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns only the first selected ID, and any further selection is ignored.
    ''' </summary>
    Private Function GetSelectedGroupID() As String
        Return lvwGroups.GetSelectedGroupIDs(0)
    End Function

    Private Function GetSelectedUserID() As String
        Return lvwUsers.GetSelectedUserIDs(0)
    End Function

    ' PURPOSE: Return a collection of selected Group IDs from this form
    '
    ' PARMETERS:
    '
    ' RETURNS: Strings - collection of GID
    '
    ' REQUIREMENTS: --
    '
    Private Function GetSelectedGroupIDs() As Strings

        Return lvwGroups.GetSelectedGroupIDs()

    End Function

    ' PURPOSE: Return a collection of selected Users from this form
    '
    ' PARMETERS:
    '
    ' RETURNS: UserCollection - collection of Users
    '
    ' REQUIREMENTS: --
    '
    Private Function GetSelectedUsers() As UserCollection

        Return lvwUsers.GetSelectedUsers()

    End Function

    Private Function GetSelectedGroups() As GroupCollection

        Return lvwGroups.GetSelectedGroups()

    End Function

End Class
