Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

Public Class Form_ActivitiesPrompt

    ''' <summary>
    ''' This stays empty until Find succeeds.
    ''' </summary>
    Private mzSelectedUsers As New UserCollection

    Public Shared Function DisplayModal(ByRef mzSelectedUsers As UserCollection, ByRef rstrNumberOfDays As Integer) As DialogResult
        Using mzForm As New Form_ActivitiesPrompt()
            Dim mzError As New ErrorInfo
            ' Initialise the form variables
            mzForm.Initialise()
            'Development Build     : Nov 2008
            'Description           : Added check so only return dialog result if form returns OK.
            Dim mDialogueResult As DialogResult = mzForm.ShowDialog()
            ' The ByRef arguments are written only on OK. After Cancel, the caller's own values
            ' stay unchanged.
            If mDialogueResult = DialogResult.OK Then
                mzSelectedUsers = mzForm.SelectedUsers
                rstrNumberOfDays = mzForm.GetNumberOfDays
            End If
            Return mDialogueResult
        End Using
    End Function


    Private Sub Initialise()
        Me.LoadLocationAndSize()
        ' Set the code's internal flag such that when the form becomes visible, it is not dismissed as the focus is changed 
        DialogResult = DialogResult.None

    End Sub
    Private Function GetUsersFromScreen() As String
        Return txtUser.Text
    End Function
    Private Function GetNumberOfDays() As Integer
        ' The editor limits input to 0 through 9999.
        Return txtNumberOfDays.Value
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try

            '' Close the screen
            Me.Close()
            Me.Dispose()


        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub cmdFindActivities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindActivities.Click
        Try

            Dim zStrings As Strings

            zStrings = New Strings(Me.GetUsersFromScreen, True)
            Dim mzUserFound = CimeraGlobal.gzSession.Cache.Users.GetUsersFromUserNameOrIDs(zStrings, False)

            'Development Build     : May 2008
            'Description           : Check Users() but NOTMATCHED() rather than MATCHED()
            If mzUserFound.NotMatched.Count > 0 Then
                MsgBox("Please provide a valid Userids or Names : " & vbNewLine & mzUserFound.NotMatched.ToStringCRLF)
                ' The Find button has no DialogResult of its own (under Mono, setting one closes the
                ' dialog at once); None keeps it open so the user can correct the names.
                Me.DialogResult = DialogResult.None

            Else
                ' A selection is stored only when every entered name or id matched a known user.
                mzSelectedUsers = mzUserFound.Matched
                '++Development Build     : Sep 2009
                '++Description           : Close form OK properly
                Me.DialogResult = DialogResult.OK
                '--e--Development Build     : Sep 2009
                '--e--Description           : Close form OK properly
            End If
        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try
    End Sub

    Private Sub cmdSelectUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectUser.Click
        Try

            Dim mzSelectedGroup As Group = Nothing
            Dim mzSelectedUser As User = Nothing

            txtUser.Focus()
            If ( _
                Form_Admin_GroupUser.DisplayModal( _
                            Form_Admin_GroupUser.Mode.UserOnly, _
                            False, _
                            mzSelectedGroup, _
                            mzSelectedUser _
                      ) <> Windows.Forms.DialogResult.OK _
                ) Then
                ' If the picker is not confirmed, the text box is left as it was.
                Exit Sub
            End If

            ' The first pick is placed alone. Later picks are appended with a comma separator to
            ' match the comma separated list that Find parses.
            If txtUser.Text.Trim = "" Then
                ' If text is blank then only place selected userid into 
                '  field
                txtUser.Text = mzSelectedUser.Userid
            Else
                ' Otherwise append userid to existing list
                txtUser.Text &= " , " & mzSelectedUser.Userid
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Public ReadOnly Property SelectedUsers() As UserCollection
        Get
            Return mzSelectedUsers
        End Get
    End Property


End Class
