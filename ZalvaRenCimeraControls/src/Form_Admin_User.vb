' Maintains a single user record in a window that can display, add, clone or update it. The shared
' Display functions build the form, run Initialise and show it without blocking, unless Initialise
' returns a code above 4. Initialise fills the fields and access check boxes from the user, locks
' controls by mode and by the session user's administrator rights, sets up the embedded group-role
' control, and keeps a snapshot of the screen as a User. Save and Apply pass through SaveChanges,
' which validates the fields and sends the screen's User and the control's privileges to the
' session's create or update call. Closing compares the snapshot with the current screen and
' offers to save unsaved edits.
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' User maintenance form
''' </summary>
Public Class Form_Admin_User
    Inherits CimeraForm

    ''' <summary>
    ''' User passed to Initialise; it is replaced by the saved user after a successful save. In Add
    ''' mode it is never dereferenced.
    ''' </summary>
    Private mzUser As User
    Private mstrUserObjectID As String
    ''' <summary>
    ''' Privileges loaded in Initialise for every mode except Add; in Update mode SaveChanges
    ''' compares them with the control's current privileges.
    ''' </summary>
    Private mzUserPrivileges As MemberPrivileges
    Private meMode As Form_Admin_User.Mode
    ''' <summary>
    ''' Set only after a successful create or update, so that Form_Closing closes without asking
    ''' about unsaved changes.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' Snapshot of the screen taken at the end of Initialise; Form_Closing compares the current
    ''' screen with it to detect edits.
    ''' </summary>
    Private mzUserPostInitialise As User
    ''' <summary>
    ''' Password for a new or cloned user, set from the Set Password menu, the initial password
    ''' dialog or a generated value. Until then it is Nothing, which VB treats as equal to "" in
    ''' SaveChanges.
    ''' </summary>
    Private mstrInitialPassword As String
    ''' <summary>
    ''' While True, chkCanLogon_CheckedChanged returns at once, so loading stored access values does
    ''' not switch the enabled state of the read-only and administrator boxes.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False

    ''' <summary>
    ''' Display is read-only; Add starts blank; Clone copies only company, department, administrator
    ''' flag and access level; Update edits an existing user.
    ''' </summary>
    Public Enum Mode
        Display = 0
        Add = 1
        Clone = 2
        Update = 3
    End Enum

    ''' <summary>
    ''' Looks the user up in the session cache by object ID. If it is missing, it shows an error and
    ''' returns Nothing without creating a form.
    ''' </summary>
    Public Shared Function Display(ByVal rstrUserObjID As String, ByVal reMode As Mode) As Form_Admin_User
        Dim oForm As Form_Admin_User

        If gzSession.Cache.Users.Exists(rstrUserObjID) = False Then
            Form_ErrorDisplay.Display(CIG044("User", rstrUserObjID))
            Return Nothing
        Else
            oForm = Display(gzSession.Cache.Users.Item(rstrUserObjID), reMode)
        End If

        Return oForm
    End Function

    ''' <summary>
    ''' Creates and initialises a form, then shows it non-modally. Initialise codes from 1 to 4 show
    ''' the error but the form is still displayed; codes above 4 discard the form and return
    ''' Nothing.
    ''' </summary>
    Public Shared Function Display(ByRef rzUser As User, ByVal reMode As Mode) As Form_Admin_User
        Dim oForm As Form_Admin_User
        Dim oErr As ErrorInfo
        Dim nRC As Integer

        oForm = New Form_Admin_User

        oErr = New ErrorInfo
        nRC = oForm.Initialise(rzUser, reMode, oErr)
        If nRC > 0 Then
            Form_ErrorDisplay.Display(oErr)
        End If

        If nRC > 4 Then
            oForm = Nothing
        Else
            oForm.Show()
        End If

        Return oForm
    End Function

    ''' <summary>
    ''' Prepares every control for the chosen mode and returns 0, or the first return code above 4
    ''' from loading privileges or from the group-role control. Privileges are loaded before any
    ''' field is filled, so that failure leaves the form empty.
    ''' </summary>
    Private Function Initialise(ByRef rzUser As User, _
                                ByVal reMode As Mode, _
                                ByRef rzErr As ErrorInfo) As Integer
        Dim nRC As Integer
        Dim zMemberPrivileges As MemberPrivileges = Nothing

        LoadLocationAndSize()

        mzUser = rzUser
        meMode = reMode

        ' Caps what can be typed in each field, so text read back by GetUserFromScreen cannot
        ' exceed these lengths.
        txtUserObjID.MaxLength = 50
        txtUserid.MaxLength = 30
        txtFirstName.MaxLength = 35
        txtSurname.MaxLength = 35
        txtEmail.MaxLength = 100
        txtCompany.MaxLength = 50
        txtPhone1.MaxLength = 35
        txtPhone2.MaxLength = 35
        txtPhone3.MaxLength = 35
        txtAddress.MaxLength = 255
        txtDepartment.MaxLength = 50
        txtJobTitle.MaxLength = 50
        txtNotes.MaxLength = 4096

        ' Add has no existing user to read, so mstrUserObjectID stays Nothing and the group-role
        ' control starts with no groups for that ID.
        If meMode <> Mode.Add Then
            nRC = gzSession.GetMemberPrivileges(rzUser.ObjectID, zMemberPrivileges, rzErr)
            If nRC > 4 Then
                Initialise = nRC
                Exit Function
            End If

            mstrUserObjectID = mzUser.ObjectID
            mzUserPrivileges = zMemberPrivileges
        End If

        Select Case meMode
            Case Mode.Display, Mode.Update
                txtUserObjID.Text = rzUser.ObjectID
                txtUserid.Text = rzUser.Userid
                txtFirstName.Text = rzUser.FirstName
                txtSurname.Text = rzUser.Surname

                txtEmail.Text = rzUser.EmailAddress
                txtCompany.Text = rzUser.Company
                txtPhone1.Text = rzUser.Phone1
                txtPhone2.Text = rzUser.Phone2
                txtPhone3.Text = rzUser.Phone3
                txtAddress.Text = rzUser.Address

                txtDepartment.Text = rzUser.Department
                txtJobTitle.Text = rzUser.JobTitle

                txtNotes.Text = rzUser.Notes

                chkAdmin.Checked = rzUser.IsAdministrator
                ' Access level maps to two boxes: NoAccess clears both, ReadOnly ticks both,
                ' FullAccess ticks only Can Logon. GetAccessLevel reverses this mapping.
                mblnInternalChange_NoEvent = True
                Select Case rzUser.AccessLevel
                    Case User.eAccessLevel.NoAccess
                        chkCanLogon.Checked = False
                        chkReadOnly.Checked = False
                    Case User.eAccessLevel.ReadOnly
                        chkCanLogon.Checked = True
                        chkReadOnly.Checked = True
                    Case User.eAccessLevel.FullAccess
                        chkCanLogon.Checked = True
                        chkReadOnly.Checked = False
                End Select
                mblnInternalChange_NoEvent = False

                ' A non-administrator in Update mode can still change contact details, department,
                ' job title and notes, but not the userid, names, company or access boxes.
                If meMode = Mode.Display OrElse Not gzSession.User.IsAdministrator Then
                    txtUserid.ReadOnly = True
                    txtFirstName.ReadOnly = True
                    txtSurname.ReadOnly = True
                    txtCompany.ReadOnly = True

                    chkReadOnly.Enabled = False
                    chkCanLogon.Enabled = False
                    chkAdmin.Enabled = False
                End If
                If meMode = Mode.Display Then
                    txtEmail.ReadOnly = True
                    txtPhone1.ReadOnly = True
                    txtPhone2.ReadOnly = True
                    txtPhone3.ReadOnly = True
                    txtAddress.ReadOnly = True
                    txtDepartment.ReadOnly = True
                    txtJobTitle.ReadOnly = True
                    txtNotes.ReadOnly = True
                End If

            ' A clone gets a new identity: personal and contact fields are blanked and only
            ' company, department, admin flag and access level are carried over from the source
            ' user.
            Case Mode.Clone
                txtUserObjID.Text = ""
                txtUserid.Text = ""
                txtFirstName.Text = ""
                txtSurname.Text = ""

                txtEmail.Text = ""
                txtCompany.Text = rzUser.Company
                txtPhone1.Text = ""
                txtPhone2.Text = ""
                txtPhone3.Text = ""
                txtAddress.Text = ""

                txtDepartment.Text = rzUser.Department
                txtJobTitle.Text = ""

                txtNotes.Text = ""

                chkAdmin.Checked = rzUser.IsAdministrator
                mblnInternalChange_NoEvent = True
                Select Case rzUser.AccessLevel
                    Case User.eAccessLevel.NoAccess
                        chkCanLogon.Checked = False
                        chkReadOnly.Checked = False
                    Case User.eAccessLevel.ReadOnly
                        chkCanLogon.Checked = True
                        chkReadOnly.Checked = True
                    Case User.eAccessLevel.FullAccess
                        chkCanLogon.Checked = True
                        chkReadOnly.Checked = False
                End Select
                mblnInternalChange_NoEvent = False

            ' Only Add reaches this branch. New users start able to log on with full access and no
            ' administrator flag.
            Case Else
                txtUserObjID.Text = ""
                txtUserid.Text = ""
                txtFirstName.Text = ""
                txtSurname.Text = ""

                txtEmail.Text = ""
                txtCompany.Text = ""
                txtPhone1.Text = ""
                txtPhone2.Text = ""
                txtPhone3.Text = ""
                txtAddress.Text = ""

                txtDepartment.Text = ""
                txtJobTitle.Text = ""

                txtNotes.Text = ""

                chkAdmin.Checked = False

                chkCanLogon.Checked = True
                chkReadOnly.Checked = False
        End Select

        ' The group-role list can be changed only by an administrator outside Display mode;
        ' otherwise it is shown read-only.
        If meMode = Mode.Display OrElse Not gzSession.User.IsAdministrator Then
            nRC = UserControl_Admin_MemberGroupRole1.Initialise(mstrUserObjectID, _
                                                                UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_ReadOnly, _
                                                                UserControl_Admin_MemberGroupRole.eMemberType.User)
        Else
            nRC = UserControl_Admin_MemberGroupRole1.Initialise(mstrUserObjectID, _
                                                                UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_Maintain, _
                                                                UserControl_Admin_MemberGroupRole.eMemberType.User)
        End If
        If nRC > 4 Then
            Return nRC
        End If


        Select Case meMode
            Case Mode.Add
                Me.Text = "Create New User"
            Case Mode.Clone
                Me.Text = "Clone User " & rzUser.ToString
            Case Mode.Display
                Me.Text = "Display User " & rzUser.ToString
            Case Mode.Update
                Me.Text = "Update User " & rzUser.ToString
        End Select

        ' A password can be chosen up front only for new or cloned users, and only when the
        ' session does not use Windows authentication.
        mnuSetPassword.Visible = (meMode = Mode.Add OrElse meMode = Mode.Clone) AndAlso Not gzSession.UseWindowsAuthentication
        If meMode = Mode.Display Then
            ' Edit reopens the form in Update mode, and is offered to administrators or to a user
            ' viewing their own record.
            mnuEdit.Visible = gzSession.User.IsAdministrator OrElse (gzSession.User.ObjectID = mzUser.ObjectID)
            mnuSave.Visible = False
            mnuApply.Visible = False
        Else
            mnuSave.Visible = True
            mnuApply.Visible = True
            mnuEdit.Visible = False
        End If


        ' Taken after every field and box is set, so a form the user has not touched compares as
        ' unchanged when it is closed.
        mzUserPostInitialise = GetUserFromScreen()

        Return 0
    End Function

    ''' <summary>
    ''' Decides whether closing may go ahead. A Yes answer that fails validation or saving, or a
    ''' Cancel answer, keeps the form open; No closes it and discards the edits.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            Dim eResponse As Microsoft.VisualBasic.MsgBoxResult

            ' Display forms and forms already saved close at once. The Close call that follows a
            ' successful Save or Apply therefore does not prompt a second time.
            If meMode = Mode.Display OrElse mblnUpdateOrCreateSuccessful Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If

            If mzUserPostInitialise.IsChanged(GetUserFromScreen) Then
                Me.Activate()

                eResponse = MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

                Select Case eResponse
                    Case MsgBoxResult.Yes
                        ' Any result above 4, including validation errors and "No changes made!",
                        ' cancels the close so the user can correct the form.
                        If SaveChanges() > 4 Then
                            e.Cancel = True
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                    Case MsgBoxResult.No
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End Select
            End If

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Try
            ' Selecting the menu moves focus off the current field, so an edit in progress is
            ' committed before the fields are read.
            mnuMain.Select() 'Lose the focus

            If SaveChanges() > 4 Then
                Exit Sub
            End If

            ' Only reached after a successful save, so Form_Closing sees the success flag and
            ' closes without prompting.
            Me.Close()

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    Private Sub mnuApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuApply.Click
        Try
            mnuMain.Select() 'Lose the focus

            If SaveChanges() > 4 Then
                Exit Sub
            End If

            Me.Close()

            ' Reopens the saved user in Update mode through the cache lookup overload; if the user
            ' is not in the cache, that overload shows an error instead.
            Display(mzUser.ObjectID, Mode.Update)

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Validates the screen, creates or updates the user with its privileges, and returns 0 on
    ''' success or 8, or the session's return code above 4, on failure. Display mode saves nothing
    ''' and returns 0.
    ''' </summary>
    Private Function SaveChanges() As Integer
        Dim zUser As User
        Dim zUserPrivileges As MemberPrivileges
        Dim strUserid As String
        Dim strFirstName As String
        Dim strSurname As String
        Dim strEmail As String
        Dim blnRC As Boolean
        Dim blnUserChanged As Boolean
        Dim blnPrivilegesChanged As Boolean
        Dim nRC As Integer
        Dim oErr As ErrorInfo
        Dim strAnswer As String

        If meMode = Mode.Display Then
            Return 0
        End If

        strUserid = txtUserid.Text.Trim
        strFirstName = txtFirstName.Text.Trim
        strSurname = txtSurname.Text.Trim
        strEmail = txtEmail.Text.Trim

        blnRC = False

        ' Clears markers left by an earlier failed attempt, so only errors from this pass are
        ' shown.
        ErrorProvider1.SetError(txtUserid, "")
        ErrorProvider1.SetError(txtFirstName, "")
        ErrorProvider1.SetError(txtSurname, "")
        ErrorProvider1.SetError(txtEmail, "")


        If strUserid = "" Then
            ErrorProvider1.SetError(txtUserid, "Mandatory field not completed")
            blnRC = True
        ElseIf strUserid.IndexOf(" "c) >= 0 Then
            ErrorProvider1.SetError(txtUserid, "Userid may not contain spaces")
            blnRC = True
        Else
            ' Userids are compared without regard to case. An update that keeps the same userid
            ' skips the duplicate search, since the search would otherwise find the user itself;
            ' any other match in the cache stops the save at once.
            If Not (meMode = Mode.Update AndAlso mzUser.Userid.ToUpper = strUserid.ToUpper) Then
                'Unless the userid has not change on update, Check for existing userid
                For Each zUser In gzSession.Cache.Users
                    If zUser.Userid.ToUpper = strUserid.ToUpper Then
                        MsgBox("A user already exists with this userid")
                        txtUserid.Focus()
                        Return 8
                    End If
                Next
            End If
        End If
        If strFirstName = "" Then
            ErrorProvider1.SetError(txtFirstName, "Mandatory field not completed")
            blnRC = True
        End If
        If strSurname = "" Then
            ErrorProvider1.SetError(txtSurname, "Mandatory field not completed")
            blnRC = True
        End If
        ' A blank email is allowed. Otherwise the MailAddress constructor is used only as a format
        ' check, and a FormatException marks the field.
        If strEmail <> "" Then
            Try
                Dim zAddress As New System.Net.Mail.MailAddress(strEmail)
            Catch ex As FormatException
                ErrorProvider1.SetError(txtEmail, "Invalid email address")
                blnRC = True
            End Try
        End If


        ' All field checks run before this point, so every invalid field shows its marker
        ' together.
        If blnRC Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            Return 8
        End If

        zUser = GetUserFromScreen()
        zUserPrivileges = UserControl_Admin_MemberGroupRole1.GetMemberPrivileges

        ' Change flags are computed only for Update; Add and Clone always go on to save.
        If meMode = Mode.Update Then
            blnUserChanged = mzUser.IsChanged(zUser)
            blnPrivilegesChanged = mzUserPrivileges.IsChanged(zUserPrivileges)
        End If

        If meMode = Mode.Update AndAlso Not blnUserChanged AndAlso Not blnPrivilegesChanged Then
            MsgBox("No changes made!")
            Return 8
        End If

        ' With Windows authentication, or for a user who cannot log on, a random password is made
        ' from 20 characters of a new GUID string, starting at index 1, so no password dialog is
        ' needed.
        If meMode = Mode.Add OrElse meMode = Mode.Clone Then
            If gzSession.UseWindowsAuthentication OrElse zUser.AccessLevel = User.eAccessLevel.NoAccess Then
                mstrInitialPassword = Guid.NewGuid().ToString().Substring(1, 20)
            End If
        End If

        ' AndAlso binds tighter than OrElse, so the dialog opens either for Add or Clone with no
        ' password yet, or for Update when a NoAccess user is given ReadOnly or FullAccess.
        ' Cancelling the dialog aborts the save with 8.
        If (meMode = Mode.Add OrElse meMode = Mode.Clone) AndAlso mstrInitialPassword = "" OrElse meMode = Mode.Update AndAlso mzUser.AccessLevel = User.eAccessLevel.NoAccess AndAlso zUser.AccessLevel <> User.eAccessLevel.NoAccess Then
            strAnswer = ""

            If Form_SetInitialPassword.DisplayModal(strAnswer) = Windows.Forms.DialogResult.OK Then
                mstrInitialPassword = strAnswer
            Else
                Return 8
            End If
        End If


        oErr = New ErrorInfo
        Select Case meMode
            Case Mode.Add, Mode.Clone
                nRC = gzSession.CreateUser(zUser, _
                                           zUserPrivileges, _
                                           mstrInitialPassword, _
                                           Nothing, _
                                           oErr)
            Case Mode.Update
                nRC = gzSession.UpdateUser(zUser, _
                                           zUserPrivileges, _
                                           Nothing, _
                                           oErr)
        End Select
        ' Errors are shown whenever the error object reports a code above 0, even when the return
        ' code is 4 or less and the save still counts as successful.
        If oErr.RC > 0 Then
            Call Form_ErrorDisplay.Display(oErr)
        End If

        If nRC > 4 Then
            Return nRC
        End If


        If meMode = Mode.Update Then
            gzMainForm.DisplayNotification("Process Modeller", _
                                           "User '" & zUser.Userid & "' updated", _
                                           zUser.ObjectID)
        Else
            gzMainForm.DisplayNotification("Process Modeller", _
                                           "User '" & zUser.Userid & "' created", _
                                           zUser.ObjectID)
        End If

        If meMode = Mode.Update AndAlso Not blnUserChanged Then
            CascadeObjectUpdate(ObjectAction.Update, zUser.ObjectID, zUser)
        End If

        ' Apply reopens the saved user, which for a new or cloned user is the one just created.
        mzUser = zUser

        ' Marks the save as done so the Closing handler lets the form close without asking.
        mblnUpdateOrCreateSuccessful = True

        Return 0
    End Function

    ''' <summary>
    ''' Can Logon takes priority: if it is unticked the result is NoAccess whatever the read-only
    ''' box shows. For example, Can Logon ticked and Read Only ticked gives ReadOnly.
    ''' </summary>
    Private Function GetAccessLevel() As User.eAccessLevel
        If chkCanLogon.Checked = False Then
            Return User.eAccessLevel.NoAccess
        ElseIf chkReadOnly.Checked Then
            Return User.eAccessLevel.ReadOnly
        Else
            Return User.eAccessLevel.FullAccess
        End If
    End Function


    ''' <summary>
    ''' Builds a User from the trimmed screen fields. It is used both for saving and for the
    ''' snapshot compared on closing.
    ''' </summary>
    Private Function GetUserFromScreen() As User
        Dim zUser As User

        ' Update keeps the existing object ID, enabled flag and cache update level, since the
        ' screen does not show them.
        If meMode = Mode.Update Then
            zUser = New User(mzUser.ObjectID, _
                             txtUserid.Text.Trim, _
                             txtFirstName.Text.Trim, _
                             txtSurname.Text.Trim, _
                             txtEmail.Text.Trim, _
                             txtCompany.Text.Trim, _
                             txtPhone1.Text.Trim, _
                             txtPhone2.Text.Trim, _
                             txtPhone3.Text.Trim, _
                             txtAddress.Text.Trim, _
                             txtDepartment.Text.Trim, _
                             txtJobTitle.Text.Trim, _
                             txtNotes.Text.Trim, _
                             chkAdmin.Checked, _
                             mzUser.IsEnabled, _
                             GetAccessLevel, _
                             mzUser.CacheUpdateLevel)
        Else
            ' New and cloned users get an empty object ID, are enabled, and start at cache update
            ' level 0.
            zUser = New User("", _
                             txtUserid.Text.Trim, _
                             txtFirstName.Text.Trim, _
                             txtSurname.Text.Trim, _
                             txtEmail.Text.Trim, _
                             txtCompany.Text.Trim, _
                             txtPhone1.Text.Trim, _
                             txtPhone2.Text.Trim, _
                             txtPhone3.Text.Trim, _
                             txtAddress.Text.Trim, _
                             txtDepartment.Text.Trim, _
                             txtJobTitle.Text.Trim, _
                             txtNotes.Text.Trim, _
                             chkAdmin.Checked, _
                             True, _
                             GetAccessLevel, _
                             0)
        End If

        Return zUser
    End Function


    ''' <summary>
    ''' Stores the chosen password for a later create; cancelling the dialog keeps any password
    ''' already set.
    ''' </summary>
    Private Sub mnuSetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetPassword.Click
        Try
            Dim strPassword As String

            strPassword = ""

            If Form_SetInitialPassword.DisplayModal(strPassword) = Windows.Forms.DialogResult.OK Then
                mstrInitialPassword = strPassword
            End If

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Closes the Display form, which needs no prompt in that mode, and opens the same user for
    ''' update from the cache.
    ''' </summary>
    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        Try
            Close()

            Display(mzUser.ObjectID, Mode.Update)

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Read-only and administrator options apply only to a user who can log on, so they are enabled
    ''' together with Can Logon.
    ''' </summary>
    Private Sub chkCanLogon_CheckedChanged(sender As Object, e As EventArgs) Handles chkCanLogon.CheckedChanged
        Try
            If mblnInternalChange_NoEvent Then
                Exit Sub
            End If

            lblReadOnly.Enabled = chkCanLogon.Checked
            chkReadOnly.Enabled = chkCanLogon.Checked
            lblAdministrator.Enabled = chkCanLogon.Checked
            chkAdmin.Enabled = chkCanLogon.Checked

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The send-email button is enabled only while the email field holds something other than
    ''' spaces.
    ''' </summary>
    Private Sub txtEmail_ValueChanged(sender As Object, e As EventArgs) Handles txtEmail.ValueChanged
        cmdSendEmail.Enabled = txtEmail.Text.Trim.Length > 0
    End Sub

    ''' <summary>
    ''' A non-administrator updating a user cannot edit the userid, so focus starts on the email
    ''' field instead.
    ''' </summary>
    Private Sub Form_Admin_User_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If meMode = Mode.Update AndAlso Not gzSession.User.IsAdministrator Then
            txtEmail.Focus()
            txtEmail.SelectionLength = 0
        Else
            txtUserid.Focus()
            txtUserid.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Hands a mailto URI to the shell, which opens the default mail program. Any failure is shown
    ''' as an error.
    ''' </summary>
    Private Sub cmdSendEmail_Click(sender As Object, e As EventArgs) Handles cmdSendEmail.Click
        Try
            System.Diagnostics.Process.Start(String.Format("mailto: {0}", txtEmail.Text.Trim))
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub
End Class
