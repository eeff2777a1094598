Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Creates, displays and updates a status: its ID, name, description and the four flags that
''' govern items in it.
''' </summary>
Public Class Form_StatusEditor

    ''' <summary>
    ''' This is the status the form opened with: from the cache, a clone's pattern, or a blank one.
    ''' It is the baseline for IsChanged and supplies the ID and update level in update mode. Save
    ''' replaces it with the object it sent.
    ''' </summary>
    Private mOriginalStatus As Status
    ''' <summary>
    ''' Save sets this to Display once it succeeds. Form_Closing reads it to skip its prompt.
    ''' </summary>
    Private mMode As DisplayMode

    ''' <summary>
    ''' Returns Nothing, and shows no form, when the ID is not in the cache.
    ''' </summary>
    Public Shared Function Display(ByVal rStatusId As String, ByVal rMode As DisplayMode) As Form_StatusEditor
        ' The status is looked up in the cache only, so one the cache lacks opens no form.
        If Not gzSession.Cache.Statuses.Exists(rStatusId) Then Return Nothing
        Return Display(gzSession.Cache.Statuses(rStatusId), rMode)
    End Function

    ''' <summary>
    ''' Nothing in Create mode starts a blank status; a status given in Create mode is the
    ''' pattern of a clone.
    ''' </summary>
    Public Shared Function Display(ByVal rStatus As Status, ByVal rMode As DisplayMode) As Form_StatusEditor
        Dim lForm As New Form_StatusEditor

        ' A blank status has every flag off and update level 0.
        If rStatus Is Nothing Then rStatus = New Status("", "", "", False, False, False, False, 0)
        lForm.Initialise(rStatus, rMode)
        lForm.Show()
        Return lForm
    End Function

    Private Sub Initialise(ByVal rStatus As Status, ByVal rMode As DisplayMode)
        LoadLocationAndSize()
        mMode = rMode
        ' The save handlers select the menu first. With this setting, the box being edited gives
        ' up focus and runs its validation before the screen is read.
        mnuMain.CausesValidation = True
        mOriginalStatus = rStatus

        txtName.MaxLength = CacheObject.MaxNameLength
        txtDescription.MaxLength = CacheObject.MaxDescriptionLength
        txtId.MaxLength = CimeraObject.MaxObjectIdLength

        ' A clone keeps the settings but not the ID, which the server gives unless one is typed.
        txtId.Text = If(mMode = DisplayMode.Create, "", rStatus.ObjectID)
        txtName.Text = rStatus.Name
        txtDescription.Text = rStatus.Description
        chkStatic.Checked = rStatus.IsStatic
        chkWorkflow.Checked = rStatus.IsWorkFlow
        chkChange.Checked = rStatus.IsChange
        chkFinal.Checked = rStatus.IsFinal

        Dim lblnReadOnly As Boolean = (mMode = DisplayMode.Display)
        ' The ID can be typed only when creating. In update and display modes it is fixed.
        txtId.ReadOnly = (mMode <> DisplayMode.Create)
        txtName.ReadOnly = lblnReadOnly
        txtDescription.ReadOnly = lblnReadOnly
        For Each lzBox As CheckBox In New CheckBox() {chkStatic, chkWorkflow, chkChange, chkFinal}
            lzBox.Enabled = Not lblnReadOnly
        Next

        mnuSave.Visible = Not lblnReadOnly
        mnuApply.Visible = Not lblnReadOnly
        ' Edit is offered only in display mode, and only to administrators. For a system object ID
        ' it is offered only to the system user.
        mnuEdit.Visible = lblnReadOnly AndAlso gzSession.User.IsAdministrator _
                          AndAlso (Not CimeraObject.IsCimeraSystemObjectId(rStatus.ObjectID) OrElse gzSession.User.IsSystemUser)

        SetTitle()
    End Sub

    Private Sub SetTitle()
        Select Case mMode
            Case DisplayMode.Create
                Me.Text = "Create Status: " & txtName.Text
            Case DisplayMode.Update
                Me.Text = "Edit Status: " & txtName.Text
            Case DisplayMode.Display
                Me.Text = "Display Status: " & txtName.Text
        End Select
    End Sub

    ''' <summary>
    ''' The title follows the name as it is typed. It is also set while Initialise fills the box,
    ''' since mode is assigned first.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged
        SetTitle()
    End Sub

    ''' <summary>
    ''' The ID is upper-cased and given the STA: prefix when typed without it; blank stays blank.
    ''' </summary>
    Private Function GetStatusID() As String
        Dim lstrID As String = txtId.Text.Trim.ToUpper
        ' The text is upper-cased before the prefix check, so the prefix is never doubled. For
        ' example, " open " becomes "STA:OPEN", "sta:x" becomes "STA:X", and "   " stays blank.
        If lstrID = "" OrElse lstrID.StartsWith("STA:") Then Return lstrID
        Return "STA:" & lstrID
    End Function

    Private Function GetStatusFromScreen() As Status
        ' In update mode the ID and update level always come from the original status, not from
        ' the screen.
        Dim lstrID As String = If(mMode = DisplayMode.Create, GetStatusID(), mOriginalStatus.ObjectID)
        Dim lintLevel As Integer = If(mMode = DisplayMode.Create, 0, mOriginalStatus.CacheUpdateLevel)
        Return New Status(lstrID, txtName.Text.Trim, txtDescription.Text.Trim, chkStatic.Checked, chkWorkflow.Checked,
                          chkChange.Checked, chkFinal.Checked, lintLevel)
    End Function

    Private Function IsChanged() As Boolean
        ' Create always counts as changed. A new status is therefore always sent, and closing an
        ' unsaved create form always asks first.
        If mMode = DisplayMode.Create Then Return True
        Return mOriginalStatus.IsChanged(GetStatusFromScreen())
    End Function

    ''' <summary>
    ''' Shows the first problem on the screen and returns False, or True when the status may be sent.
    ''' </summary>
    Private Function ValidateScreen() As Boolean
        ' Earlier marks are cleared so that only the first current problem shows.
        ErrorProvider1.Clear()
        Dim lstrMsg As String = CacheObject.ValidateName(txtName.Text.Trim)
        If lstrMsg <> "" Then
            ErrorProvider1.SetError(txtName, lstrMsg)
            txtName.Focus()
            Return False
        End If
        lstrMsg = CacheObject.ValidateDescription(txtDescription.Text.Trim)
        If lstrMsg <> "" Then
            ErrorProvider1.SetError(txtDescription, lstrMsg)
            txtDescription.Focus()
            Return False
        End If
        ' A blank ID is not checked, and GetStatusID adds the prefix before the check.
        If mMode = DisplayMode.Create AndAlso GetStatusID() <> "" Then
            lstrMsg = CacheObject.ValidateObjectId(GetStatusID(), "STA:")
            If lstrMsg <> "" Then
                ErrorProvider1.SetError(txtId, lstrMsg)
                txtId.Focus()
                Return False
            End If
        End If
        ' Names must be unique across the cached statuses, ignoring case, so "Open" clashes with
        ' "OPEN". In update mode the status's own entry is skipped. In Create mode every entry is
        ' checked, including a clone's pattern, so a clone needs a new name.
        For Each lzOther As Status In gzSession.Cache.Statuses
            If lzOther.ObjectID <> mOriginalStatus.ObjectID OrElse mMode = DisplayMode.Create Then
                If String.Equals(lzOther.Name, txtName.Text.Trim, StringComparison.OrdinalIgnoreCase) Then
                    ErrorProvider1.SetError(txtName, "Name is already in use")
                    txtName.Focus()
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 on success and 8 when nothing was sent; results from 1 to 4 are shown but count
    ''' as saved.
    ''' </summary>
    Private Function Save() As Integer
        If Not ValidateScreen() Then Return 8
        If Not IsChanged() Then
            MsgBox("No changes made!", MsgBoxStyle.OkOnly)
            Return 8
        End If

        Dim lzErr As New ErrorInfo
        Dim lintRC As Integer
        ' This same object goes to the server and is kept afterwards as the new baseline.
        Dim lzCacheObject As CacheObject = GetStatusFromScreen()
        If mMode = DisplayMode.Create Then
            lintRC = gzSession.CreateCacheObject(lzCacheObject, Nothing, lzErr)
        Else
            lintRC = gzSession.UpdateCacheObject(lzCacheObject, Nothing, lzErr)
        End If

        If lintRC > 0 Then
            Form_ErrorDisplay.Display(lzErr)
            ' Above 4 the code is returned and the form is left as it was, so the user can correct
            ' it and retry.
            If lintRC > 4 Then Return lintRC
        End If

        mOriginalStatus = CType(lzCacheObject, Status)
        If mMode = DisplayMode.Create Then
            gzMainForm.DisplayNotification("Process Modeller", "Status '" & mOriginalStatus.Name & "' created", mOriginalStatus.ObjectID)
        Else
            gzMainForm.DisplayNotification("Process Modeller", "Status '" & mOriginalStatus.Name & "' updated", mOriginalStatus.ObjectID)
        End If

        ' The close that follows skips the unsaved-changes prompt.
        mMode = DisplayMode.Display
        Return 0
    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' Display mode, including a form that has just been saved, closes without asking.
            If mMode = DisplayMode.Display Then Exit Sub
            If Not IsChanged() Then Exit Sub

            ' Yes saves first, and a failed or refused save (8 included) keeps the form open. No
            ' closes and drops the edits.
            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    If Save() > 4 Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click
        Try
            mnuMain.Select()
            ' A result above 4 includes 8 for invalid or unchanged input, and it keeps the form
            ' open.
            If Save() > 4 Then Exit Sub
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuApply.Click
        Try
            mnuMain.Select()
            If Save() > 4 Then Exit Sub
            Me.Close()
            ' The form is reopened by ID from the cache. If the saved status is not there, Display
            ' returns Nothing and no form appears.
            Display(mOriginalStatus.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        Try
            ' Closing in display mode skips the prompt. Then the same status reopens for editing.
            Me.Close()
            Display(mOriginalStatus.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
