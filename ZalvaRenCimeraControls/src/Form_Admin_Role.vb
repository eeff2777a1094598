' Shows one Role in a window that either displays it read-only, creates a new one, clones an
' existing one or updates it, depending on the Mode given to the shared Display factory. Display
' builds the form, calls Initialise to fill the fields and set which controls can be edited or
' seen, then shows the form and sets focus. At the end of Initialise the screen values are stored
' through GetRoleFromScreen. When the form closes, those stored values are compared with the
' current ones to decide whether to ask about saving. Saving goes through SaveChanges, where a
' session result above 4 keeps the window open.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public Class Form_Admin_Role
    Inherits CimeraForm
    Implements IUpdateHandler

    Private mstrObjID As String
    Private mstrName As String
    Private mstrDesc As String
    ''' <summary>
    ''' Role passed in by the caller, which is Nothing in Add mode; in Display and Update modes
    ''' GetRoleFromScreen reuses its ObjectID and CacheUpdateLevel.
    ''' </summary>
    Private mzRole As ZalvaRen.Cimera.Common.Role
    Private meMode As Mode
    ''' <summary>
    ''' Set only by SaveChanges after a save whose result is 4 or less, so Form_Closing can skip the
    ''' unsaved-changes prompt.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    Private mzRolePostInitialise As ZalvaRen.Cimera.Common.Role

    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    Public Shared Function DisplayAdd() As Form_Admin_Role
        ' The CType is needed because Nothing converts to both String and Role, so a bare Nothing
        ' would make the overload choice ambiguous.
        Return Display(CType(Nothing, ZalvaRen.Cimera.Common.Role), Mode.eAdd)
    End Function

    Public Shared Function Display(ByVal rstrRoleObjID As String, ByVal reMode As Mode) As Form_Admin_Role

        ' An unknown id shows the CIG044 error and returns Nothing, so callers of this overload
        ' must allow for no form being opened.
        If Not gzSession.Cache.Roles.Exists(rstrRoleObjID) Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Role", rstrRoleObjID))
            Return Nothing
        Else
            Return Display(gzSession.Cache.Roles(rstrRoleObjID), reMode)
        End If

    End Function

    Public Shared Function Display(ByVal rzRole As ZalvaRen.Cimera.Common.Role, ByVal reMode As Mode) As Form_Admin_Role

        Dim frmScreen As Form_Admin_Role = New Form_Admin_Role()
        Dim zError As ErrorInfo

        zError = New ErrorInfo
        ' Initialise runs before Show so the fields are filled when the form appears, and focus is
        ' set afterwards because a control cannot take focus until it is visible.
        frmScreen.Initialise(rzRole, reMode)
        frmScreen.Show()

        ' New-role modes start the user in the name box, while Display and Update modes start on
        ' the Cancel or Close button.
        Select Case reMode
            Case Form_Admin_Role.Mode.eAdd, Form_Admin_Role.Mode.eClone
                frmScreen.txtName.Focus()

            Case Form_Admin_Role.Mode.eDisplay
                frmScreen.cmdCancel.Focus()

            Case Form_Admin_Role.Mode.eUpdate
                frmScreen.cmdCancel.Focus()

        End Select

        Return frmScreen

    End Function

    ''' <summary>
    ''' rzRole may be Nothing only in eAdd mode, because every other mode reads its properties for
    ''' the fields and the caption.
    ''' </summary>
    Public Sub Initialise(ByRef rzRole As ZalvaRen.Cimera.Common.Role, ByVal reMode As Mode)

        ' Should be called after the constructor when initialising the Form

        LoadLocationAndSize()

        meMode = reMode
        mzRole = rzRole

        ' The ObjID and Name boxes accept up to 50 characters, and the Description box accepts up
        ' to 250.
        Me.txtObjID.MaxLength = 50
        Me.txtName.MaxLength = 50
        Me.txtDescription.MaxLength = 250

        Select Case meMode
            Case Mode.eDisplay, Mode.eUpdate, Mode.eClone

                ' A clone keeps the name and description, but its ID starts blank so that
                ' GetRoleID builds a new ID from whatever the user types.
                If meMode = Mode.eClone Then
                    ' If we are cloning then set the Role objID to blank.
                    txtObjID.Text = ""
                Else
                    txtObjID.Text = rzRole.ObjectID
                End If

                txtName.Text = rzRole.Name
                txtDescription.Text = rzRole.Description

            Case Mode.eAdd
                txtObjID.Text = ""
                txtName.Text = ""
                txtDescription.Text = ""

        End Select

        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Create New Role"

            Case Mode.eClone
                Me.Text = "Clone Role " & rzRole.ToString

            Case Mode.eDisplay
                Me.Text = "Display Role " & rzRole.ToString

            Case Mode.eUpdate
                Me.Text = "Update Role " & rzRole.ToString

        End Select

        If meMode = Mode.eDisplay Then
            ' Screen is read only
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            txtObjID.ReadOnly = True
            txtName.ReadOnly = True
            txtDescription.ReadOnly = True
            ' The Update button is shown only to administrators, and for a role with a system
            ' object id it is shown only when the user is also a system user.
            cmdUpdateMode.Visible = gzSession.User.IsAdministrator AndAlso
                                    (Not Me.mzRole.ObjectID.IsCimeraSystemObjectId() OrElse gzSession.User.IsSystemUser)

            cmdXML.Visible = gzSession.User.IsAdministrator
        Else
            ' Screen is editable
            cmdOK.Visible = True

            Select Case reMode
                Case Mode.eAdd, Mode.eClone
                    cmdOK.Text = "Cre&ate"
                Case Mode.eUpdate
                    cmdOK.Text = "&Update"
            End Select

            cmdCancel.Text = "&Cancel"
            cmdUpdateMode.Visible = False
        End If

        ' ObjID is always read only, except when adding or cloning a Role by an Administrator
        If meMode = Mode.eAdd OrElse meMode = Mode.eClone Then
            If gzSession.User.IsAdministrator Then
                txtObjID.ReadOnly = False
            Else
                txtObjID.ReadOnly = True
            End If

        Else
            txtObjID.ReadOnly = True

        End If

        ' Store a read only copy of the Role after initialisation.  This is used when determining
        ' if any changes have been made on the screen.
        mzRolePostInitialise = GetRoleFromScreen()

        ' The form registers for update notifications, but UpdateHandler below ignores them.
        gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()

        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))

        End Try
    End Sub

    ''' <summary>
    ''' This does nothing, so changes made to this Role elsewhere are not reflected on an open
    ''' screen.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub

    Private Sub Form_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Dim zRoleOnScreen As Role
        Dim eResult As MsgBoxResult
        Dim eSaveResult As Integer
        Dim eResultClose As DialogResult

        Try
            ' Determine if anything has been added, changed or deleted.

            If meMode = Mode.eDisplay OrElse mblnUpdateOrCreateSuccessful Then
                ' Screen is read only, or an Update or Create has been successfully 
                ' carried out and no changes have been made, so no need to prompt the user.
                DialogResult = Windows.Forms.DialogResult.OK
                Return
            Else
                zRoleOnScreen = GetRoleFromScreen()

                ' IsChanged compares the snapshot taken in Initialise with the values on screen
                ' now. If nothing differs, the form closes with no prompt, and DialogResult is
                ' left as it is.
                If mzRolePostInitialise.IsChanged(zRoleOnScreen) Then
                    ' There are unsaved changes, so ask the user whether to save or discard

                    Me.Activate()
                    ' Activate brings the window to the front so that the prompt appears over the
                    ' form it is about.
                    eResult = MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

                    If eResult = MsgBoxResult.Yes Then
                        eSaveResult = SaveChanges()

                        ' A result above 4 means the save failed, so the close is cancelled and
                        ' the user's edits stay on screen.
                        If eSaveResult > 4 Then
                            ' Warning or error - do not close the screen.
                            e.Cancel = True
                            Return
                        Else
                            eResultClose = DialogResult.OK
                        End If
                    ElseIf eResult = MsgBoxResult.No Then
                        ' Do not save so return no changes
                        eResultClose = DialogResult.Cancel
                    ElseIf eResult = MsgBoxResult.Cancel Then
                        ' Do not close the screen.
                        e.Cancel = True
                        Return
                    End If

                    DialogResult = eResultClose
                End If

            End If

        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))

        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Try to save the new Role.  If the save is successful try to
        ' return to the calling screen.  If unsuccessful, display a 
        ' detailed error message with the Role screen still on display

        Try
            ' SaveChanges returns 0 on success. Close then raises Form_Closing, which sees
            ' mblnUpdateOrCreateSuccessful and closes without prompting.
            If SaveChanges() <= 4 Then
                Me.Close()
                Me.Dispose()
            End If

        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))

        End Try

    End Sub

    ''' <summary>
    ''' The result is 0 in Display mode or after a save accepted by the session, and otherwise it is
    ''' the session's result above 4. A result from 1 to 4 still shows its messages, but it counts
    ''' as success. For example, a result of 3 shows the messages, posts the notification, sets the
    ''' flag and returns 0.
    ''' </summary>
    Private Function SaveChanges() As Integer

        Dim zRole As Role
        Dim zError As ErrorInfo
        Dim eModalResult As Integer

        If meMode = Mode.eDisplay Then
            ' This is a read only Form - leave it
            Return 0
        End If

        zRole = GetRoleFromScreen()

        ' Clears the error markers left by an earlier attempt before the new save is validated.
        ErrorProvider1.Clear()

        zError = New ErrorInfo

        Select Case meMode
            Case Mode.eAdd, Mode.eClone
                eModalResult = gzSession.CreateRole(zRole, Nothing, zError)

            Case Mode.eUpdate
                eModalResult = gzSession.UpdateRole(zRole, Nothing, zError)

        End Select

        If eModalResult > 0 Then
            Form_ErrorDisplay.Display(zError)
        End If

        If eModalResult > 4 Then
            Return eModalResult
        Else

            If meMode = Mode.eUpdate Then
                gzMainForm.DisplayNotification("Process Modeller", "Role '" & zRole.Name & "' updated",
                                               zRole.ObjectID)
            Else
                gzMainForm.DisplayNotification("Process Modeller", "Role '" & zRole.Name & "' created",
                                               zRole.ObjectID)
            End If

            mblnUpdateOrCreateSuccessful = True

            Return 0

        End If

    End Function

    Private Function GetRoleFromScreen() As Role
        Dim zRole As Role

        ' Display and Update build the Role from the original ObjectID and CacheUpdateLevel. Add
        ' and Clone use the ID typed by the user and a level of 0.
        Select Case meMode
            Case Mode.eDisplay, Mode.eUpdate
                zRole = New Role(mzRole.ObjectID, txtName.Text.Trim(" "c),
                                    txtDescription.Text.Trim(" "c), mzRole.CacheUpdateLevel)

            Case Mode.eAdd, Mode.eClone
                zRole = New Role(GetRoleID(), txtName.Text.Trim(" "c),
                                    txtDescription.Text.Trim(" "c), 0)

            Case Else
                Throw New UnexpectedEnumValueException(Of Mode)(meMode)

        End Select
        Return zRole
    End Function

    Private Function GetRoleID() As String

        ' The ID is trimmed, upper-cased and given the ROL: prefix when it is missing. For
        ' example, " role1 " becomes "ROL:ROLE1", "rol:x" becomes "ROL:X", and a blank box stays
        ' "".
        Dim strObjID As String = txtObjID.Text.Trim(" "c).ToUpper

        If strObjID = "" Then
            Return ""
        ElseIf strObjID.StartsWith("ROL:") Then
            Return strObjID
        Else
            Return "ROL:" & strObjID
        End If

    End Function

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdateMode.Click
        Try
            ' Opens a second form in Update mode for the same Role, then closes this one. Because
            ' this form is in Display mode, it closes without any prompt.
            Form_Admin_Role.Display(mzRole, Mode.eUpdate)
            Me.Close()

        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))

        End Try
    End Sub

    Private Sub cmdXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdXML.Click
        Try
            ' Writes the XML of the Role built from the current screen values to a temporary text
            ' file. The button is shown only in Display mode, so the XML matches the Role as
            ' loaded.
            FileOperations.String_To_Tempfile(GetRoleFromScreen.GetXMLFormattedString,
                                              "Cimera\Admin", "Role", "txt", True)
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub
End Class
