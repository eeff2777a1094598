Imports ZalvaRen.Cimera.Common

''' <summary>
''' Sets a user's password on the server. Users changing their own password give the current one
''' first; an administrator setting another user's password does not.
''' </summary>
Public Class Form_SetPassword

    Private mstrUserObjID As String
    ''' <summary>
    ''' True when the ID is the logged-on user's own. It decides whether the current password box is
    ''' shown, whether OK needs it, and whether it is sent.
    ''' </summary>
    Private mblnOwnPassword As Boolean

    Public Shared Function DisplayModal(ByVal rstrUserObjID As String) As DialogResult
        Using frm As New Form_SetPassword
            frm.Initialise(rstrUserObjID)
            Return frm.ShowDialog()
        End Using
    End Function

    Private Sub Initialise(ByVal rstrUserObjID As String)
        mstrUserObjID = rstrUserObjID
        mblnOwnPassword = (rstrUserObjID = gzSession.User.ObjectID)

        ' If the user is not in the cache, the title shows the raw ID.
        Dim lstrUser As String = rstrUserObjID
        If gzSession.Cache.Users.Exists(rstrUserObjID) Then lstrUser = gzSession.Cache.Users(rstrUserObjID).ToString
        Me.Text = "Set Password for " & lstrUser

        lblOldPassword.Visible = mblnOwnPassword
        txtOldPassword.Visible = mblnOwnPassword
        SetOKButtonStatus()
    End Sub

    Private Sub SetOKButtonStatus()
        ' For example, with their own password and the current box empty, a user cannot press OK.
        ' An administrator setting another user's password needs only the new one. Matching the
        ' confirmation is checked on OK, not here.
        cmdOK.Enabled = txtNewPassword.Text <> "" AndAlso (Not mblnOwnPassword OrElse txtOldPassword.Text <> "")
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNewPassword.TextChanged, txtOldPassword.TextChanged, txtConfirmPassword.TextChanged
        SetOKButtonStatus()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            If Not IsPasswordConfirmed(txtNewPassword, txtConfirmPassword, "The new password and its confirmation differ", "Set Password") Then Exit Sub

            Dim lzErr As New ErrorInfo
            ' Another user's password is sent with an empty current password.
            Dim lintRC As Integer = gzSession.SetPassword(mstrUserObjID, If(mblnOwnPassword, txtOldPassword.Text, ""), txtNewPassword.Text, lzErr)
            If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
            ' Above 4 the password is unchanged (a wrong current password, for one) and the form stays.
            If lintRC > 4 Then
                ' Clearing the current password makes the user type it again. For their own
                ' password this also disables OK through TextChanged.
                txtOldPassword.Text = ""
                Exit Sub
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        CloseDialog(Me, DialogResult.Cancel)
    End Sub

End Class
