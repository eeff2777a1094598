''' <summary>
''' Shows a modal editor for a set of field definitions, rules, sections and Fdis, so the caller's
''' set is replaced only when the dialog ends with OK. Initialise builds an original and an edited
''' instance and hands the edited one to FormLayout. The display order is read back from FormLayout
''' into each set before they are compared. Saving checks for errors and changes before setting OK,
''' and closing asks for confirmation when unsaved changes are found.
''' </summary>
Public Class Form_FieldsAndLayoutEditor

    Private mOriginalFieldsAndFormItems As FieldsAndFormItems
    Private mEditedFieldsAndFormItems As FieldsAndFormItems
    Private mMode As DisplayMode

#Region "Display"
    Public Shared Function DisplayModal(rName As String, ByRef rFieldsAndFormItems As FieldsAndFormItems, rMode As DisplayMode) As DialogResult
        Using f As New Form_FieldsAndLayoutEditor
            f.Initialise(rName, rFieldsAndFormItems, rMode)

            ' ShowDialog blocks until the form closes; any result other than OK leaves the
            ' caller's reference as it was.
            Dim rDialogResult As DialogResult = f.ShowDialog
            If rDialogResult = Windows.Forms.DialogResult.OK Then
                rFieldsAndFormItems = f.mEditedFieldsAndFormItems
            End If

            Return rDialogResult
        End Using
    End Function
#End Region

#Region "Initialisation"
    Private Sub Initialise(rName As String, rFieldsAndFormItems As FieldsAndFormItems, rMode As DisplayMode)
        ' Load saved window size / position
        LoadLocationAndSize()

        Me.mOriginalFieldsAndFormItems = New FieldsAndFormItems(rFieldsAndFormItems)
        Me.mEditedFieldsAndFormItems = New FieldsAndFormItems(rFieldsAndFormItems)
        Me.Text = "Fields & Layout: " & rName

        Me.mMode = rMode

        ' In Display mode the menu is removed, taking away the save command, which is the only
        ' place in this form that sets OK.
        If Me.mMode = DisplayMode.Display Then Me.Controls.Remove(Me.mnuMain)

        Me.FormLayout.Populate(Me.mEditedFieldsAndFormItems, Me.mMode)
        ' The original set's order is also read back from the display, so later comparisons with
        ' the edited set see order taken the same way.
        Me.FormLayout.PopulatedOrderedSectionsFromDisplay(mOriginalFieldsAndFormItems.Sections)
        Me.FormLayout.PopulatedOrderedFdisFromDisplay(mOriginalFieldsAndFormItems.Fdis)
    End Sub
#End Region

#Region "mnuSave"
    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        Try

            If Me.FormLayout.AreThereAnyErrors Then
                MsgBox("There are errors that must be corrected before saving", MsgBoxStyle.OkOnly, "Invalid Property")
                Exit Sub
            End If

            If Me.HasUserMadeChanges = False Then
                MsgBox("No changes made!")
                Exit Sub
            End If

            ' Pointing the original at the edited set makes the closing check compare the edited
            ' set with itself rather than with the pre-edit instance.
            Me.mOriginalFieldsAndFormItems = Me.mEditedFieldsAndFormItems

            ' Setting DialogResult on a modal form closes it, which raises FormClosing.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Function HasUserMadeChanges() As Boolean
        ' The current display order is written into the edited set before comparing; the first
        ' differing part returns True.
        Me.FormLayout.PopulatedOrderedSectionsFromDisplay(Me.mEditedFieldsAndFormItems.Sections)
        Me.FormLayout.PopulatedOrderedFdisFromDisplay(Me.mEditedFieldsAndFormItems.Fdis)

        If Me.mOriginalFieldsAndFormItems.FieldDefs.Equals(Me.mEditedFieldsAndFormItems.FieldDefs) = False Then Return True
        If Me.mOriginalFieldsAndFormItems.FieldRules.Equals(Me.mEditedFieldsAndFormItems.FieldRules) = False Then Return True
        If Me.mOriginalFieldsAndFormItems.Sections.Equals(Me.mEditedFieldsAndFormItems.Sections, True) = False Then Return True
        If Me.mOriginalFieldsAndFormItems.Fdis.Equals(Me.mEditedFieldsAndFormItems.Fdis, True) = False Then Return True

        Return False
    End Function

    Private Sub Form_FieldsAndLayoutEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.HasUserMadeChanges Then
                ' Any answer other than Yes cancels the close and keeps the form open.
                If MsgBox("You have unsaved changes are you sure you wish to cancel?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

End Class
