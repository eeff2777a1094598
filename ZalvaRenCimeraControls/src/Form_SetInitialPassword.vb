Imports ZalvaRen.Cimera.Common

''' <summary>
''' Asks for the first password of a user being created. Nothing is sent here: the password goes
''' back to the caller, which gives it with the new user.
''' </summary>
Public Class Form_SetInitialPassword

    ''' <summary>
    ''' On OK rstrPassword holds the password typed; otherwise it is left as it was.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rstrPassword As String) As DialogResult
        Using frm As New Form_SetInitialPassword
            frm.cmdOK.Enabled = False
            Dim leResult As DialogResult = frm.ShowDialog()
            If leResult = DialogResult.OK Then rstrPassword = frm.txtNewPassword.Text
            Return leResult
        End Using
    End Function

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNewPassword.TextChanged, txtConfirmPassword.TextChanged
        cmdOK.Enabled = txtNewPassword.Text <> ""
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            If Not IsPasswordConfirmed(txtNewPassword, txtConfirmPassword, "The password and its confirmation differ", "Set Initial Password") Then Exit Sub
            CloseDialog(Me, DialogResult.OK)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        CloseDialog(Me, DialogResult.Cancel)
    End Sub

End Class
