' Shows one valid link in a form that can display it read-only, edit it or create it. Display
' builds the form, and Initialise clones the passed link so that the property grid edits only the
' copy. IsChanged compares that copy with the original. Save sends the copy to the session as a
' create or an update and switches the form to Display mode, so the close that follows does not
' ask about unsaved changes. Apply and Edit close this form and open a fresh one for the cached
' link in Update mode.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

Public Class Form_ValidLinkEditor
    Implements IHandleIdentityChange

    Private mOriginalValidLink As ValidLink
    Private mEditedValidLink As ValidLink
    Private mPropManager As PropertyManager_ValidLink
    Private mMode As DisplayMode


    ''' <summary>
    ''' Returns Nothing, without opening a form, when the id is not in the session's valid-link
    ''' cache.
    ''' </summary>
    Public Shared Function Display(ByVal rValidLinkId As String, ByVal rMode As DisplayMode) As Form_ValidLinkEditor
        If Not gzSession.Cache.ValidLinks.Exists(rValidLinkId) _
          Then Return Nothing
        Return Display(gzSession.Cache.ValidLinks(rValidLinkId), rMode)

    End Function


    Public Shared Function Display(ByVal rValidLink As ValidLink, ByVal rMode As DisplayMode) As Form_ValidLinkEditor

        Dim zEditor = New Form_ValidLinkEditor

        zEditor.Initialise(rValidLink, rMode)
        zEditor.Show()
        Return zEditor

    End Function

    Private Sub Initialise(ByVal rValidLink As ValidLink, ByVal rMode As DisplayMode)

        LoadLocationAndSize()
        mMode = rMode

        mnuMain.CausesValidation = True

        ' The original is kept untouched so IsChanged can compare it with the clone that the
        ' property manager edits.
        mOriginalValidLink = rValidLink
        mEditedValidLink = mOriginalValidLink.Clone

        SetTitle()
        Select Case mMode
            Case DisplayMode.Display
                mnuSave.Visible = False
                mnuApply.Visible = False
                ' Only administrators get Edit, and a system link also needs a system user.
                mnuEdit.Visible = gzSession.User.IsAdministrator _
                                  AndAlso (Not mOriginalValidLink.IsSystem() _
                                           OrElse gzSession.User.IsSystemUser)

            Case DisplayMode.Update
                mnuSave.Visible = True
                mnuApply.Visible = True
                mnuEdit.Visible = False


            Case DisplayMode.Create
                mnuSave.Visible = True
                mnuApply.Visible = True
                mnuEdit.Visible = False

        End Select

        Dim zPropertyGroups = New List(Of PropertyGroup)

        mPropManager = New PropertyManager_ValidLink(mEditedValidLink, mMode)
        AddHandler mPropManager.IdentityChanged, AddressOf IdentityChanged
        zPropertyGroups.Add(mPropManager.PropertyGroup)

        ValidLinkProperties.Populate(zPropertyGroups, "")

    End Sub

    Private Sub SetTitle()
        Select Case mMode
            Case DisplayMode.Create
                Me.Text = "Create Valid Link: " & mEditedValidLink.Name

            Case DisplayMode.Update
                Me.Text = "Edit Valid Link: " & mEditedValidLink.Name

            Case DisplayMode.Display
                Me.Text = "Display Valid Link: " & mEditedValidLink.Name


        End Select


    End Sub

    Private Function IsReadOnly() As Boolean
        Return mMode = DisplayMode.Display


    End Function

    Private Function Save() As Integer

        ' Validation errors are checked before the no-change test, so invalid input is always
        ' reported first.
        Dim zPropertyValue As uc_PropValue = ValidLinkProperties.FindFirstInvalidPropertyValue

        If zPropertyValue IsNot Nothing Then
            MsgBox("There are errors that must be corrected before saving", MsgBoxStyle.OkOnly, "Invalid Property")
            zPropertyValue.SetFocus()
            ' Callers treat any result above 4 as failure, so 8 keeps the form open.
            Return 8

        ElseIf IsChanged() = False Then
            MsgBox("No changes made!", MsgBoxStyle.OkOnly)
            Return 8


        End If

        Dim zErrorInfo As ErrorInfo = New ErrorInfo
        Dim zResult As Integer
        Dim zCacheObject As CacheObject = mEditedValidLink
        If mMode = DisplayMode.Create Then
            zResult = gzSession.CreateCacheObject(zCacheObject, Nothing, zErrorInfo)
        Else
            zResult = gzSession.UpdateCacheObject(zCacheObject, Nothing, zErrorInfo)
        End If

        ' Results 1 to 4 show their errors but still fall through as success; for example a result
        ' of 3 displays the error list, sends the notification, sets Display mode and returns 0.
        If zResult > 0 Then
            Form_ErrorDisplay.Display(zErrorInfo)
            If zResult > 4 _
                Then Return zResult
        End If


        If mMode = DisplayMode.Create Then
            ' The object held in zCacheObject after the create call becomes the edited link, so
            ' the notification's name and ObjectID come from it.
            mEditedValidLink = CType(zCacheObject, ValidLink)
            gzMainForm.DisplayNotification("Process Modeller", "Valid Link '" & mEditedValidLink.Name & "' created", mEditedValidLink.ObjectID)
        Else
            gzMainForm.DisplayNotification("Process Modeller", "Valid Link '" & mEditedValidLink.Name & "' updated", mEditedValidLink.ObjectID)

        End If

        ' Display mode makes Form_Closing exit without prompting when the caller closes the form.
        mMode = DisplayMode.Display

        Return 0


    End Function


    Private Sub Form_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        Try

            If mMode = DisplayMode.Display Then Exit Sub

            If IsChanged() = False Then Exit Sub

            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    ' Closing is cancelled only when the save fails with a result above 4.
                    If Save() > 4 _
                        Then
                        e.Cancel = True
                        Exit Sub
                    End If

                Case MsgBoxResult.No
                    ' do nothing

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub

            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Function IsChanged() As Boolean
        ' A new link always counts as changed, so closing a Create form always prompts.
        If mMode = DisplayMode.Create Then Return True

        Return Not (mEditedValidLink.Equals(mOriginalValidLink))

    End Function

    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged
        SetTitle()

    End Sub


    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        Try

            ' Selecting the menu, which Initialise set to cause validation, moves focus off the
            ' property being edited so its value is validated before Save reads it.
            mnuMain.Select()

            If Save() > 4 _
                Then Exit Sub

            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub mnuApply_Click(sender As Object, e As EventArgs) Handles mnuApply.Click
        Try

            mnuMain.Select()

            If Save() > 4 _
                Then Exit Sub

            Me.Close()

            ' The form is reopened by ObjectID, so it loads the link from the cache rather than
            ' the local copy.
            Display(mEditedValidLink.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub mnuEdit_Click(sender As Object, e As EventArgs) Handles mnuEdit.Click
        Try

            mnuMain.Select()


            Me.Close()
            Display(mOriginalValidLink.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub


End Class
