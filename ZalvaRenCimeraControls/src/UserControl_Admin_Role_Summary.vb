' Shows which groups or users hold a chosen role on another group, one list row per
' member/role/group triple. Initialise(rstrRoleID) adds the three list columns and then calls
' Populate. Populate stores the role ID, queries the session for the pairs using that role and
' hands them to PopulateListview. UpdateHandler calls Populate again with the stored ID, or with a
' new one, when roles, users or groups change.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera

Public Class UserControl_Admin_Role_Summary
    Implements IUpdateHandler


    Private mzMemberPrivilegesOriginal As MemberPrivileges
    ''' <summary>
    ''' ID of the role on display. An empty string means the list is cleared. PopulateListview and
    ''' UpdateHandler both read it.
    ''' </summary>
    Private mstrRoleID As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Function Initialise(rstrRoleID As String) As Integer
        Initialise()
        Return (Populate(rstrRoleID))
    End Function

    Public Sub Initialise()
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Text = ""
        Me.pnlFooter.Height = 0

        Me.lvwMemberGroupPairs.Columns.Add("Group/User")
        Me.lvwMemberGroupPairs.Columns.Add("has Role")
        Me.lvwMemberGroupPairs.Columns.Add("on Group")

    End Sub

    Public Function Populate(rstrRoleID As String) As Integer

        mstrRoleID = rstrRoleID

        ' An empty ID clears the header and the list and returns 0 without querying the session.
        If rstrRoleID = "" Then
            ' no permissions specified
            Me.lblHeader.Text = ""

            ' act
            Me.lvwMemberGroupPairs.Items.Clear()
            Return (0)

        Else
            Me.lblHeader.Text = "Groups/Users that have Role '" & CimeraGlobal.gzSession.Cache.Roles(rstrRoleID).Name & "' on another Group."

            ' get the role's current membership
            Dim rzError As New ZalvaRen.Cimera.Common.ErrorInfo
            Dim rzMemberGroupPairs As ZalvaRen.Cimera.Common.MemberGroupPairCollection = Nothing
            Dim rlngRetVal As Integer = CimeraGlobal.gzSession.GetMembersUsingARole(rstrRoleID, rzMemberGroupPairs, rzError)
            ' Any positive code shows the error dialog. Codes 1 to 4 still fill the list and
            ' return 0, so 3 yields both a dialog and rows. Above 4, the code goes back to the
            ' caller and the list is left unchanged.
            If rlngRetVal > 0 Then
                ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(rzError)
            End If
            If rlngRetVal > 4 Then
                Return (rlngRetVal)
            Else
                ' populate listview
                PopulateListview(rzMemberGroupPairs)
                Return (0)
            End If
        End If

    End Function

    Private Sub PopulateListview(rzMemberGroupPairs As ZalvaRen.Cimera.Common.MemberGroupPairCollection)
        Me.lvwMemberGroupPairs.Items.Clear()

        ' pre-get role name
        Dim lstrRoleName As String = CimeraGlobal.gzSession.Cache.Roles(mstrRoleID).Name

        For Each rzMemberGroupPair As ZalvaRen.Cimera.Common.MemberGroupPair In rzMemberGroupPairs
            ' The first column holds the member's cached name. The subitems hold the role name and
            ' the target group's name, matching the columns Initialise adds.
            Dim rzListItem As New System.Windows.Forms.ListViewItem(CimeraGlobal.gzSession.Cache.GetCachedObject(rzMemberGroupPair.MemberID).CacheObjectName)
            rzListItem.SubItems.Add(lstrRoleName)
            rzListItem.SubItems.Add(CimeraGlobal.gzSession.Cache.Groups(rzMemberGroupPair.GroupID).Name)
            Me.lvwMemberGroupPairs.Items.Add(rzListItem)
        Next

        Me.lvwMemberGroupPairs.ResizeColumnsToFit()
    End Sub

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

        If CacheBase.IsRole(rstrObjID) Then

            ' Deleting the displayed role blanks the control. Creating a role switches the display
            ' to the new role.
            If reAction = ObjectAction.Delete AndAlso rstrObjID = mstrRoleID Then
                Populate("")
            ElseIf reAction = ObjectAction.Create Then
                Populate(rzAffectedObject.ObjectID)
            ElseIf reAction = ObjectAction.Update Then
                ' cached rep may have changed, so just refresh.
                Populate(mstrRoleID)
			End If

		End If

		' Any user or group change re-queries the stored role. If that ID is empty, the list is
		' just cleared.
		If (CacheBase.IsUser(rstrObjID) = True) OrElse (CacheBase.IsGroup(rstrObjID) = True) Then
			Populate(mstrRoleID)
		End If

    End Sub

End Class
