' Lists member-role pairs in a list view, either the groups a member holds a role on or the groups
' and users holding a role on a group. Initialise must run first, because it fixes the mode, the
' read-only state and the columns that Populate and its helpers rely on. Populate picks a session
' query by mode and passes the resulting pairs to PopulateListview. Each row's Tag keeps its pair,
' and mzGroupRoles holds the matching keys to block duplicate rows. In maintain mode the add and
' delete buttons edit the rows, GetMemberPrivileges rebuilds privileges from them, and
' UpdateHandler reloads the list when users, groups or roles change.
Option Strict On
Option Explicit On 

Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_MemberGroupRole
    Implements IUpdateHandler

#Region "Declarations"
    ''' <summary>
    ''' Loaded by Populate_MemberPrivileges and used as the baseline in IsMemberPrivilegesUpdated;
    ''' it is not set in the group-members mode.
    ''' </summary>
    Private mzMemberPrivilegesOriginal As MemberPrivileges ' Current active role assignment permissions
    Private mstrMemberID As String  ' Current active user
    Private meMode As Mode
    Private meMemberType As eMemberType
    Private mblnReadOnly As Boolean
    ''' <summary>
    ''' Holds the MemberIDRoleID key of every row in the list view, so each add, delete or clear
    ''' must also update this set or duplicate checks go wrong.
    ''' </summary>
    Private mzGroupRoles As Strings = New Strings
#End Region

#Region "Enums"
    ''' <summary>
    ''' Both ShowTheGroupsThisMemberHasARoleOn values load through Populate_MemberPrivileges, and
    ''' only the _Maintain value leaves the control editable.
    ''' </summary>
    Enum Mode
        ShowTheGroupsThisMemberHasARoleOn_Maintain
        ShowTheGroupsThisMemberHasARoleOn_ReadOnly
        ShowTheGroupsAndUsersThatHaveARoleThisGroup_ReadOnly
    End Enum

    Enum eMemberType
        User
        [Group]
    End Enum
#End Region

#Region "Class methods"
    ''' <summary>
    ''' Sets up the control and loads it in one call, returning Populate's result: 0, or an error
    ''' number above 4.
    ''' </summary>
    Public Function Initialise(ByVal rstrMemberID As String, ByVal reMode As Mode, ByVal reMemberType As eMemberType) As Integer
        Initialise(reMode, reMemberType)
        Return Populate(rstrMemberID)
    End Function

    ''' <summary>
    ''' Every mode except ShowTheGroupsThisMemberHasARoleOn_Maintain makes the control read-only.
    ''' </summary>
    Public Sub Initialise(ByVal reMode As Mode, ByVal reMemberType As eMemberType)
        meMode = reMode
        meMemberType = reMemberType
        If meMode = Mode.ShowTheGroupsThisMemberHasARoleOn_Maintain Then
            mblnReadOnly = False
        Else
            mblnReadOnly = True
        End If
        ''////////////////////////////////////////////////////
        '' Set attributes for the header and the list
        ''////////////////////////////////////////////////////
        lblHeader.Dock = DockStyle.Fill
        lblHeader.Text = ""
        ''////////////////////////////////////////////////////
        '' Switch protection on for read only mode
        ''////////////////////////////////////////////////////
        If mblnReadOnly = True Then
            cmdAddGM.Visible = False
            cmdDeleteGM.Visible = False
            ' A zero height hides the button panel so the list takes the freed space.
            pnlGroupMemberships.Height = 0 ' Shrink the control when hiding buttons
            lvwGroupMemberships.BackColor = System.Drawing.SystemColors.Control
        Else
            ' Delete starts disabled; the SelectedIndexChanged handler enables it once rows are
            ' selected.
            cmdDeleteGM.Enabled = False
        End If
        ' Only the group-members mode can list users, so its first column is headed for both
        ' groups and users.
        If meMode = Mode.ShowTheGroupsAndUsersThatHaveARoleThisGroup_ReadOnly Then
            lvwGroupMemberships.Columns.Add("Group/User")
        Else
            lvwGroupMemberships.Columns.Add("Group")
        End If
        lvwGroupMemberships.Columns.Add("Role")
    End Sub

    ''' <summary>
    ''' An empty ID clears the header, rows and keys and returns 0; otherwise the ID is stored
    ''' before dispatch, because the helpers read mstrMemberID for the header.
    ''' </summary>
    Public Function Populate(ByVal rstrMemberID As String) As Integer
        mstrMemberID = rstrMemberID
        '' display role details
        If rstrMemberID = "" Then
            '' no ID clears data
            lblHeader.Text = ""
            lvwGroupMemberships.Items.Clear()
            mzGroupRoles.Clear()
            Return 0
        Else
            Select Case meMode
                Case Mode.ShowTheGroupsThisMemberHasARoleOn_Maintain, Mode.ShowTheGroupsThisMemberHasARoleOn_ReadOnly
                    Return Populate_MemberPrivileges(rstrMemberID)
                Case Mode.ShowTheGroupsAndUsersThatHaveARoleThisGroup_ReadOnly
                    Return Populate_MembersThatHaveaRoleOnGroup(rstrMemberID)
                Case Else
                    Throw New UnexpectedEnumValueException(Of Mode)(meMode)
            End Select
        End If
    End Function

    Private Function Populate_MemberPrivileges(ByVal rstrMemberID As String) As Integer
        ' The header name comes from the cache entry for mstrMemberID, which Populate has just
        ' set.
        lblHeader.Text = "Groups that '" & gzSession.Cache.GetCachedObject(mstrMemberID).CacheObjectName & "' has a Role on."

        ' Get the existing privs for the member
        Dim lzError As New ErrorInfo
        ' Any positive error number shows the error, but only numbers above 4 stop loading; for
        ' example 3 shows the error, fills the list and returns 0, while 5 returns 5 and leaves
        ' the previous rows in place.
        Dim llngErrNum As Integer = gzSession.GetMemberPrivileges(rstrMemberID, mzMemberPrivilegesOriginal, lzError)
        If llngErrNum > 0 Then Form_ErrorDisplay.Display(lzError)
        If llngErrNum > 4 Then
            ' Don't show any data if cannot be validated
            Return llngErrNum
        Else
            ' Passing True replaces the rows rather than appending to them.
            PopulateListview(mzMemberPrivilegesOriginal.GroupMemberships.ToMemberRolePairs, True)
            Return 0
        End If
    End Function

    Private Function Populate_MembersThatHaveaRoleOnGroup(ByVal rstrGroupID As String) As Integer
        lblHeader.Text = "Groups and Users that have a direct Role on '" & gzSession.Cache.GetCachedObject(mstrMemberID).CacheObjectName & "'."

        ' Get the members that have a role on the group
        Dim lzError As New ErrorInfo
        Dim llngErrNum As Integer
        Dim lzMemberRolePairs As MemberRolePairCollection = Nothing
        ' The session fills lzMemberRolePairs by reference, and the same rule applies: errors 1 to
        ' 4 still fill the list, higher ones return early.
        llngErrNum = gzSession.GetMembersWithRoleOnGroup(rstrGroupID, lzMemberRolePairs, lzError)
        If llngErrNum > 0 Then Form_ErrorDisplay.Display(lzError)
        If llngErrNum > 4 Then
            ' Don't show any data if cannot be validated
            Return llngErrNum
        Else
            PopulateListview(lzMemberRolePairs, True)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the number of rows actually added; pairs whose MemberIDRoleID is already in
    ''' mzGroupRoles are skipped, so adding the same pair twice adds one row.
    ''' </summary>
    Private Function PopulateListview(ByVal rzMemberRolePairs As MemberRolePairCollection, ByVal rblnClearList As Boolean) As Integer
        If rblnClearList Then
            lvwGroupMemberships.Items.Clear()
            mzGroupRoles.Clear()
        End If
        Dim lintAddCount As Integer = 0
        For Each lzMemberRolePair As MemberRolePair In rzMemberRolePairs
            If Not mzGroupRoles.Contains(lzMemberRolePair.MemberIDRoleID) Then
                ' The first column shows the member's cached name and the second shows the role
                ' name, both looked up from the session cache.
                Dim lzLVI As New ListViewItem(gzSession.Cache.GetCachedObject(lzMemberRolePair.MemberID).CacheObjectName)
                lzLVI.SubItems.Add(gzSession.Cache.Roles(lzMemberRolePair.RoleID).Name)
                ' The Tag carries the pair that GetMemberPrivileges and the delete handler read
                ' back.
                lzLVI.Tag = lzMemberRolePair
                lvwGroupMemberships.Items.Add(lzLVI)
                mzGroupRoles.Add(lzMemberRolePair.MemberIDRoleID)
                lintAddCount += 1
            End If
        Next
        lvwGroupMemberships.ResizeColumnsToFit()
        Return lintAddCount
    End Function

    ' A function to return a MemberPrivs object according to the current state of the user interface despite the Validation state of the data
    Public Function GetMemberPrivileges() As MemberPrivileges
        ' Only the rows on screen count, so rows added or deleted since loading are reflected even
        ' though nothing has been saved.
        Dim lzNewMemberPrivs As New MemberPrivileges
        For Each lzItem As ListViewItem In lvwGroupMemberships.Items
            Dim lzMemberRolePair As MemberRolePair = DirectCast(lzItem.Tag, MemberRolePair)
            lzNewMemberPrivs.GroupMemberships.Add(lzMemberRolePair.MemberID, lzMemberRolePair.RoleID)
        Next
        Return lzNewMemberPrivs
    End Function

    Private Function IsMemberPrivilegesUpdated(ByRef rzNewUserPrivs As MemberPrivileges) As Boolean
        ' Reports a change when GetChanges finds at least one difference between the loaded
        ' baseline and the given privileges.
        Return mzMemberPrivilegesOriginal.GroupMemberships.GetChanges(rzNewUserPrivs.GroupMemberships).DifferencesCount > 0
    End Function

    Private Sub cmdAddGM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddGM.Click

        Try
            Dim lzSelectedGroups As Strings = Nothing
            Dim lzSelectedRoles As Strings = Nothing

            ' Any result other than OK leaves the list unchanged.
            If Form_Admin_GroupMembership.DisplayModal(lzSelectedGroups, lzSelectedRoles) <> Windows.Forms.DialogResult.OK Then
                Return
            End If
            ' Let's generate all permutations of groups to roles and add them to the policy collection.
            Dim lzMemberRolePairs As New MemberRolePairCollection
            ' Builds every group-role combination; for example 2 groups and 3 roles give 6 pairs,
            ' and any already listed are skipped.
            For Each mstrSelGroup As String In lzSelectedGroups
                For Each mstrSelRole As String In lzSelectedRoles
                    lzMemberRolePairs.Add(mstrSelGroup, mstrSelRole)
                Next
            Next
            ' For the moment don't clear the list because we are adding to what's already there.
            If PopulateListview(lzMemberRolePairs, False) = 0 Then
                ' Shown when every pair was already present, so no row was added.
                MsgBox("No new group memberships added")
            Else
                ' Sorting and resizing happen only when new rows were appended.
                lvwGroupMemberships.Sort()
                lvwGroupMemberships.ResizeColumnsToFit()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdDeleteGM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteGM.Click
        Try
            For Each lviItem As ListViewItem In lvwGroupMemberships.SelectedItems
                ' The item's key leaves mzGroupRoles too, so the same pair can be added again
                ' later.
                lviItem.Remove()
                mzGroupRoles.Remove(CType(lviItem.Tag, MemberRolePair).MemberIDRoleID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lvwGroupMemberships_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwGroupMemberships.SelectedIndexChanged
        Try
            ' Delete is usable only while at least one row is selected.
            cmdDeleteGM.Enabled = lvwGroupMemberships.SelectedItems.Count > 0
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Only user, group or role IDs act here. A deletion of the control's own member type clears
    ''' the control, and any other deletion reloads the current member. Updates always reload. A
    ''' creation of the own member type loads the new ID; other creations reload in group mode and
    ''' are ignored in user mode.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ZalvaRen.Cimera.Common.ObjectAction, _
                             rstrObjID As String, _
                             rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) _
                             Implements IUpdateHandler.UpdateHandler

        ' Respond to changes to User, Group and Role objects by reloading the control
        If CacheBase.IsUser(rstrObjID) OrElse CacheBase.IsGroup(rstrObjID) OrElse CacheBase.IsRole(rstrObjID) Then
            If reAction = ObjectAction.Delete Then
                If meMemberType = eMemberType.User Then
                    If CacheBase.IsUser(rstrObjID) Then
                        Populate("")
                    Else
                        Populate(mstrMemberID)
                    End If
                ElseIf meMemberType = eMemberType.Group Then
                    If CacheBase.IsGroup(rstrObjID) Then
                        Populate("")
                    Else
                        Populate(mstrMemberID)
                    End If
                End If
            ElseIf reAction = ObjectAction.Update Then
                Populate(mstrMemberID)
            ElseIf reAction = ObjectAction.Create Then
                If meMemberType = eMemberType.Group Then
                    If CacheBase.IsGroup(rstrObjID) Then
                        Populate(rstrObjID)
                    Else
                        Populate(mstrMemberID)
                    End If
                ElseIf meMemberType = eMemberType.User Then
                    If CacheBase.IsUser(rstrObjID) Then
                        Populate(rstrObjID)
                    End If
                End If
            End If
        End If
    End Sub
#End Region

End Class
