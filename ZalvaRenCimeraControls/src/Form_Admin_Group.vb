Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

''' <summary>
''' Group maintenance form: the group's ID, name, description, whether it receives workflow, the
''' addresses told of its work, the roles it holds on other groups and (read only) the members
''' with a role on it.
''' </summary>
Public Class Form_Admin_Group
    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' The group passed in. In display and update mode its ObjectID and CacheUpdateLevel are copied
    ''' into the group read back from the screen, and in update mode it is also the baseline for the
    ''' "No changes made" check. In eAdd mode it is Nothing.
    ''' </summary>
    Private mzGroup As Group
    ''' <summary>
    ''' The roles as loaded in Initialise, empty for a new group. They are compared with the roles
    ''' control both when saving an update and when asking about unsaved edits on closing.
    ''' </summary>
    Private mzGroupPrivileges As MemberPrivileges
    Private meMode As Mode
    ''' <summary>
    ''' Set only after a create or update returns 4 or less.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' The screen as first filled, the baseline for unsaved edits on closing.
    ''' </summary>
    Private mzGroupPostInitialise As Group

    ''' <summary>
    ''' Only eUpdate saves through UpdateGroup. eAdd and eClone both create a new group, and
    ''' eDisplay saves nothing.
    ''' </summary>
    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    Public Shared Function DisplayAdd() As Form_Admin_Group
        ' Nothing is cast to Group so that the Group overload is chosen rather than the String
        ' one.
        Return Display(CType(Nothing, Group), Mode.eAdd)
    End Function

    Public Shared Function Display(ByVal rstrGroupObjID As String, ByVal reMode As Mode) As Form_Admin_Group
        ' An unknown ID shows the error and returns Nothing.
        If Not gzSession.Cache.Groups.Exists(rstrGroupObjID) Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Group", rstrGroupObjID))
            Return Nothing
        End If
        Return Display(gzSession.Cache.Groups(rstrGroupObjID), reMode)
    End Function

    ''' <summary>
    ''' Builds and initialises the form, then shows it without blocking. On a result above 4 the
    ''' form is disposed and Nothing is returned, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function Display(ByVal rzGroup As Group, ByVal reMode As Mode) As Form_Admin_Group
        Dim frmScreen As New Form_Admin_Group()
        Dim lzError As New ErrorInfo

        Dim lintRC As Integer = frmScreen.Initialise(rzGroup, reMode, lzError)
        ' Results 1 to 4 are shown and the form opens; above 4 it does not.
        If lintRC > 0 Then Form_ErrorDisplay.Display(lzError)
        If lintRC > 4 Then
            frmScreen.Dispose()
            Return Nothing
        End If
        frmScreen.Show()

        ' In display mode the focus goes to Cancel. In every other mode it goes to the name box.
        If reMode = Mode.eDisplay Then
            frmScreen.cmdCancel.Focus()
        Else
            frmScreen.txtName.Focus()
        End If
        Return frmScreen
    End Function

    ''' <summary>
    ''' rzGroup may be Nothing only in eAdd mode.
    ''' </summary>
    Private Function Initialise(ByVal rzGroup As Group, ByVal reMode As Mode, ByRef rzErr As ErrorInfo) As Integer
        Dim lintRC As Integer

        LoadLocationAndSize()

        meMode = reMode
        mzGroup = rzGroup

        ShowAdminFormMode(Me, meMode, "Group", rzGroup, txtObjID, txtName, txtDescription, cmdOK, cmdCancel, cmdUpdateMode, cmdXML)

        ' The roles this group holds on other groups; a new group starts with none, a clone with
        ' those of its pattern.
        If meMode = Mode.eAdd Then
            mzGroupPrivileges = New MemberPrivileges
        Else
            ' mzGroupPrivileges is filled through its ByRef argument. Results up to 4 let
            ' initialisation continue.
            lintRC = gzSession.GetMemberPrivileges(rzGroup.ObjectID, mzGroupPrivileges, rzErr)
            If lintRC > 4 Then Return lintRC
        End If

        If meMode = Mode.eAdd Then
            txtObjID.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            chkWorkflow.Checked = False
            txtNotifyees.Text = ""
        Else
            ' A clone starts with a blank ID, so GetGroupFromScreen builds its ID from whatever is
            ' typed rather than reusing the pattern's.
            txtObjID.Text = If(meMode = Mode.eClone, "", rzGroup.ObjectID)
            txtName.Text = rzGroup.Name
            txtDescription.Text = rzGroup.Description
            chkWorkflow.Checked = rzGroup.IsWorkflow
            ' One address per line, the same layout GetGroupFromScreen reads back.
            txtNotifyees.Text = String.Join(vbCrLf, rzGroup.Notifyees.ToArray)
        End If

        Dim leRoleMode As UserControl_Admin_MemberGroupRole.Mode = UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_Maintain
        ' Roles can be edited only by administrators, and never in display mode.
        If meMode = Mode.eDisplay OrElse Not gzSession.User.IsAdministrator Then
            leRoleMode = UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_ReadOnly
        End If
        ' A clone is shown its pattern's roles, which it takes on when created.
        lintRC = ucRolesOnGroups.Initialise(If(meMode = Mode.eAdd, "", rzGroup.ObjectID), leRoleMode, UserControl_Admin_MemberGroupRole.eMemberType.Group)
        If lintRC > 4 Then Return lintRC

        ' Members are listed only for a group that already exists. A clone is passed "" because
        ' the members shown would be those of its pattern.
        lintRC = ucMembers.Initialise(If(meMode = Mode.eDisplay OrElse meMode = Mode.eUpdate, rzGroup.ObjectID, ""),
                                      UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsAndUsersThatHaveARoleThisGroup_ReadOnly,
                                      UserControl_Admin_MemberGroupRole.eMemberType.Group)
        If lintRC > 4 Then Return lintRC

        If meMode = Mode.eDisplay Then
            txtNotifyees.ReadOnly = True
            chkWorkflow.Enabled = False
        End If

        ' The baseline is taken after every control is filled, so closing without edits compares
        ' equal and gives no prompt.
        mzGroupPostInitialise = GetGroupFromScreen()

        ' The form is registered for cache broadcasts only when initialisation succeeds. An early
        ' return leaves it unregistered.
        gzUpdateHandlers.Add(Me)
        Return 0
    End Function

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Both role lists receive every broadcast so they stay in step with the cache while the
        ' form is open.
        ucRolesOnGroups.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        ucMembers.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RunShowingError(AddressOf Me.Close)
    End Sub

    Private Function IsScreenChanged() As Boolean
        ' Unsaved edits are either group fields that differ from the screen as first filled, or
        ' roles that differ from those loaded.
        Return mzGroupPostInitialise.IsChanged(GetGroupFromScreen()) OrElse
               mzGroupPrivileges.IsChanged(ucRolesOnGroups.GetMemberPrivileges())
    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' The prompt is skipped in display mode and after a successful save.
        AskSaveChangesOnClosing(Me, meMode = Mode.eDisplay OrElse mblnUpdateOrCreateSuccessful, AddressOf IsScreenChanged, AddressOf SaveChanges, e)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveChangesAndClose(Me, AddressOf SaveChanges)
    End Sub

    ''' <summary>
    ''' Returns 0 when saved (results 1 to 4 are shown first), or the result itself above 4.
    ''' </summary>
    Private Function SaveChanges() As Integer
        ' Display mode reports success without saving, so OK simply closes the form.
        If meMode = Mode.eDisplay Then Return 0

        Dim lzGroup As Group = GetGroupFromScreen()
        Dim lzPrivileges As MemberPrivileges = ucRolesOnGroups.GetMemberPrivileges()

        ' Returning 8 keeps the form open, with the error marked on the name box.
        If Not ValidateNameOnScreen(ErrorProvider1, txtName, lzGroup.Name) Then Return 8
        For Each lstrAddress As String In lzGroup.Notifyees
            Try
                ' The address is parsed only to test its format. A FormatException marks the
                ' notify box and stops the save at the first bad address.
                Dim lzAddress As New System.Net.Mail.MailAddress(lstrAddress)
            Catch ex As FormatException
                ErrorProvider1.SetError(txtNotifyees, "Invalid email address: " & lstrAddress)
                Return 8
            End Try
        Next
        ' In update mode the check compares against the group passed in, not the post-initialise
        ' baseline.
        If meMode = Mode.eUpdate AndAlso Not mzGroup.IsChanged(lzGroup) AndAlso Not mzGroupPrivileges.IsChanged(lzPrivileges) Then
            MsgBox("No changes made!")
            Return 8
        End If

        Dim lzError As New ErrorInfo
        Dim lintRC As Integer
        If meMode = Mode.eUpdate Then
            lintRC = gzSession.UpdateGroup(lzGroup, lzPrivileges, Nothing, lzError)
        Else
            lintRC = gzSession.CreateGroup(lzGroup, lzPrivileges, Nothing, lzError)
        End If

        ' The shown result replaces the raw one, so 0 means saved.
        lintRC = ShowSaveResult(lintRC, lzError, "Process Modeller", "Group", lzGroup.Name, meMode = Mode.eUpdate, lzGroup.ObjectID)
        ' Set only on 0, which stops the closing prompt from asking again once the group is saved.
        mblnUpdateOrCreateSuccessful = (lintRC = 0)
        Return lintRC
    End Function

    ''' <summary>
    ''' The notified addresses are read one a line, blank lines skipped.
    ''' </summary>
    Private Function GetGroupFromScreen() As Group
        Dim lzNotifyees As New KeyList
        ' Lines are trimmed and added only once each. For example, "a@x", " a@x " and a blank line
        ' give a single entry "a@x".
        For Each lstrLine As String In txtNotifyees.Lines
            If lstrLine.Trim <> "" Then lzNotifyees.AddIfNotPresent(lstrLine.Trim)
        Next

        Select Case meMode
            ' Existing groups keep their own ID and CacheUpdateLevel. Add and clone take the ID
            ' from the ID box and level 0.
            Case Mode.eDisplay, Mode.eUpdate
                ' Only spaces are trimmed from the name and description, not tabs or line breaks.
                Return New Group(mzGroup.ObjectID, txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c),
                                 chkWorkflow.Checked, lzNotifyees, mzGroup.CacheUpdateLevel)
            Case Else
                Return New Group(AdminFormObjectID(txtObjID, "GRP:"), txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c), chkWorkflow.Checked, lzNotifyees, 0)
        End Select
    End Function

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateMode.Click
        Try
            ' A new update form is opened on the same group, and this form then closes whether or
            ' not that form opened.
            Form_Admin_Group.Display(mzGroup, Mode.eUpdate)
            Me.Close()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub cmdXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdXML.Click
        ' The XML comes from the screen as currently edited, not from the saved group.
        RunShowingError(Sub() FileOperations.String_To_Tempfile(GetGroupFromScreen.GetXMLFormattedString,
                                              "Cimera\Admin", "Group", "txt", True))
    End Sub

End Class
