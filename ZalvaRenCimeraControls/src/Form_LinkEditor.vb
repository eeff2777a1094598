' Views, creates or edits a Link in a form with a properties tab and a fields-layout tab. Display
' finds or takes a link, and Initialise clones it so that all editing happens on mEditedLink while
' mOriginalLink stays as it was for comparison. Leaving the fields tab, saving or closing copies
' that tab's layout back into the edited link through GetLinkFieldsFromTab. Save sends the edited
' copy to the session cache and switches the form to Display mode. Integer results above 4 mean
' stop, and the form's own refusals return 8.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

Public Class Form_LinkEditor
    Implements IHandleIdentityChange

    ''' <summary>
    ''' Kept unedited: IsChanged compares against it, and the Edit menu reopens the form using its
    ''' ObjectID.
    ''' </summary>
    Private mOriginalLink As Link
    Private mEditedLink As Link
    Private mPropManager As PropertyManager_Link
    ''' <summary>
    ''' Controls the menus, the title, the save path and the closing prompt; a successful Save sets
    ''' it to Display.
    ''' </summary>
    Private mMode As DisplayMode
    Private mRestrictLinkType As Boolean = False

    ''' <summary>
    ''' If the id is not in the session cache, no form is created and the result is Nothing.
    ''' </summary>
    Public Shared Function Display(rLinkId As String, rMode As DisplayMode) As Form_LinkEditor
        Dim lLink As Link

        If gzSession.Cache.Links.Exists(rLinkId) Then
            lLink = gzSession.Cache.Links(rLinkId)
        Else
            Return Nothing
        End If

        Return Display(lLink, rMode)

    End Function

    Public Shared Function Display(rLink As Link, rMode As DisplayMode) As Form_LinkEditor
        Dim lForm As New Form_LinkEditor

        lForm.Initialise(rLink, rMode)
        lForm.Show()
        Return lForm

    End Function

    Private Sub Initialise(rLink As Link, rMode As DisplayMode)
        Dim lzFieldsAndFormItems As FieldsAndFormItems
        Dim lzGroups As List(Of PropertyGroup)

        LoadLocationAndSize()
        mMode = rMode

        Me.mnuMain.CausesValidation = True

        Me.mOriginalLink = rLink

        ' The clone keeps the cached link untouched until Save, and lets IsChanged detect edits by
        ' comparing the two.
        mEditedLink = Me.mOriginalLink.Clone()

        SetTitle()

        Select Case Me.mMode
            ' Edit is offered only to administrators, and for a system link only to system users
            ' as well.
            Case DisplayMode.Display
                mnuSave.Visible = False
                mnuApply.Visible = False
                'Add in a check for whether is a system Object Id
                mnuEdit.Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not Me.mOriginalLink.IsSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            Case DisplayMode.Create, DisplayMode.Update
                mnuSave.Visible = True
                mnuApply.Visible = True
                mnuEdit.Visible = False

        End Select

        ' Only an existing link being edited is repaired; any removals are reported but the form
        ' still opens with the cleaned copy.
        If Me.mMode = DisplayMode.Update Then
            Dim lzErr As New ErrorInfo
            EnsureItemTypeHasNoInvalidOverrides(mEditedLink, lzErr)
            If lzErr.RC > 0 Then
                Form_ErrorDisplay.Display(lzErr)
            End If
        End If

        lzFieldsAndFormItems = New FieldsAndFormItems(mEditedLink)

        lzGroups = New List(Of PropertyGroup)()

        Me.mPropManager = New PropertyManager_Link(mEditedLink, lzFieldsAndFormItems, Me.mMode)
        ' Renaming through the property manager re-runs SetTitle.
        AddHandler mPropManager.IdentityChanged, AddressOf Me.IdentityChanged

        lzGroups.Add(Me.mPropManager.PropertyGroup)
        Me.LinkProperties.Populate(lzGroups, "")

    End Sub

    ''' <summary>
    ''' Strips overrides from rLink that the inherited link no longer has, and adds one error to
    ''' rzErr for each one removed. The loops run from Count down to 1, so a removal never shifts an
    ''' item still to be visited. For example, with 3 items, removing item 2 leaves item 1 at its
    ''' index for the next pass.
    ''' </summary>
    Public Shared Sub EnsureItemTypeHasNoInvalidOverrides(rLink As Link, rzErr As Common.ErrorInfo)
        Dim lLink As Link

        lLink = gzSession.Cache.Links.GetInheritedLink(rLink.ObjectID)

        For ln = rLink.FieldRules.Count To 1 Step -1
            Dim lzFieldRule As FieldRule
            lzFieldRule = rLink.FieldRules(ln)

            If Not lLink.Fields.Exists(lzFieldRule.FieldID) Then
                ' Field rules are removed by FieldID key, while sections and display items below
                ' are removed by index.
                rLink.FieldRules.Remove(lzFieldRule.FieldID)
                rzErr.AddError(CimeraGUIError.CIG089(lzFieldRule.FieldID))
            End If
        Next

        For ln = rLink.Sections.Count To 1 Step -1
            Dim lzFormSection As FormSection
            lzFormSection = rLink.Sections(ln)

            ' Only entries with PreferredPosition -1 are checked against the inherited link; all
            ' others are kept.
            If lzFormSection.PreferredPosition = -1 Then
                If Not lLink.Sections.Exists(lzFormSection.ID) Then
                    rLink.Sections.Remove(ln)
                    rzErr.AddError(CimeraGUIError.CIG090(lzFormSection.ID))
                End If
            End If
        Next

        For ln = rLink.DisplayItems.Count To 1 Step -1
            Dim lzFormDisplayItem As FormDisplayItem
            lzFormDisplayItem = rLink.DisplayItems(ln)

            If lzFormDisplayItem.PreferredPosition = -1 Then
                If Not lLink.DisplayItems.Exists(lzFormDisplayItem.ObjectID) Then
                    rLink.DisplayItems.Remove(ln)
                    rzErr.AddError(CimeraGUIError.CIG091(lzFormDisplayItem.ObjectID))
                End If
            End If
        Next

    End Sub

    Private Sub SetTitle()
        Select Case mMode
            Case DisplayMode.Create
                Me.Text = "Create Link: " & mEditedLink.Name
            Case DisplayMode.Update
                Me.Text = "Edit Link: " & mEditedLink.Name
            Case DisplayMode.Display
                Me.Text = "Display Link: " & mEditedLink.Name
        End Select
    End Sub

    Private Function IsReadOnly() As Boolean

        Return (mMode = DisplayMode.Display)
    End Function

    ''' <summary>
    ''' Returns 0 on success, 8 when the form refuses to save, or the cache call's code when that
    ''' code is above 4. Codes 1 to 4 show the errors and still count as saved.
    ''' </summary>
    Private Function Save() As Integer
        Dim lRC As Integer
        Dim lzErr As ErrorInfo
        Dim lCacheObject As CacheObject
        Dim lLink As Link
        Dim lzInvalidProperty As uc_PropValue

        ' Moving to tab 0 raises SelectedTabChanging, which pulls the fields tab into mEditedLink.
        ' If that tab has errors, the change is cancelled and Save stops.
        If Me.PropsAndFields.SelectedTab IsNot Me.PropsAndFields.Tabs(0) Then

            Me.PropsAndFields.SelectedTab = Me.PropsAndFields.Tabs(0)

            If Me.PropsAndFields.SelectedTab IsNot Me.PropsAndFields.Tabs(0) Then
                'we couldn't switch
                Return 8
            End If

        End If

        lzInvalidProperty = Me.LinkProperties.FindFirstInvalidPropertyValue()

        If lzInvalidProperty IsNot Nothing Then
            MsgBox("There are errors that must be corrected before saving", MsgBoxStyle.OkOnly, "Invalid Property")
            lzInvalidProperty.SetFocus()
            Return 8
        End If

        If Not IsChanged() Then
            MsgBox("No changes made!")
            Return 8
        End If

        lzErr = New ErrorInfo

        ' On the create path, lCacheObject is read back after the call and becomes the edited
        ' link.
        lCacheObject = Me.mEditedLink

        If Me.mMode = DisplayMode.Create Then
            lRC = gzSession.CreateCacheObject(lCacheObject, Nothing, lzErr)
        Else
            lRC = gzSession.UpdateCacheObject(lCacheObject, Nothing, lzErr)
        End If

        If lRC > 0 Then
            Form_ErrorDisplay.Display(lzErr)

            ' Results of 1 to 4 are treated as warnings: they are displayed, but the save goes on.
            If lRC > 4 Then
                Return lRC
            End If
        End If

        If Me.mMode = DisplayMode.Create Then
            lLink = lCacheObject

            Me.mEditedLink = lLink
            CimeraGlobal.gzMainForm.DisplayNotification("Process Modeller", "Link '" & Me.mEditedLink.Name & "' created", Me.mEditedLink.ObjectID)
        Else
            CimeraGlobal.gzMainForm.DisplayNotification("Process Modeller", "Link '" & Me.mEditedLink.Name & "' updated", Me.mEditedLink.ObjectID)
        End If

        ' In Display mode the Closing handler returns at once, so closing after a save does not
        ' prompt.
        Me.mMode = DisplayMode.Display

        Return 0
    End Function

    ''' <summary>
    ''' Pulls any open fields-tab layout into the edited link before checking for changes. Yes keeps
    ''' the form open only if Save returns above 4. Cancel always keeps it open, and No closes
    ''' without saving.
    ''' </summary>
    Private Sub Form_Closing(sender As System.Object, e As CancelEventArgs) Handles Me.Closing
        Dim lMsgBoxRes As MsgBoxResult

        Try

            If mMode = DisplayMode.Display Then Return

            ' This reads SelectedTab.Index with no Nothing check, unlike the tab-changing handler.
            Dim lTabIndex As Integer = PropsAndFields.SelectedTab.Index

            Select Case lTabIndex

                Case 1
                    GetLinkFieldsFromTab()
            End Select

            If Not IsChanged() Then
                Return
            End If


            lMsgBoxRes = MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

            Select Case lMsgBoxRes
                Case MsgBoxResult.Yes
                    If (Save() > 4) Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case MsgBoxResult.No
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Function IsChanged() As Boolean
        ' A new link always counts as changed; otherwise the edited copy is compared with the
        ' original using Equals.
        Return (mMode = DisplayMode.Create OrElse (mEditedLink.Equals(mOriginalLink) = False))
    End Function

    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged
        SetTitle()

    End Sub

    Private Sub mnuSave_Click(sender As System.Object, e As System.EventArgs) Handles mnuSave.Click

        Try
            ' Moving focus to the menu, whose CausesValidation is set in Initialise, validates the
            ' control being edited before Save reads the values.
            mnuMain.Select()

            If Save() > 4 Then
                Exit Sub
            End If

            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub mnuApply_Click(sender As Object, e As System.EventArgs) Handles mnuApply.Click

        Try
            mnuMain.Select()

            If Save() > 4 Then Exit Sub

            ' Closing after a save does not prompt, because Save has already set Display mode.
            Me.Close()

            ' Reopens by id, so the new editor loads the link as it now stands in the session
            ' cache.
            Display(mEditedLink.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub mnuEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuEdit.Click

        Try
            Me.Close()

            ' The Display-mode form is replaced by a fresh Update-mode form for the same cached
            ' link.
            Display(Me.mOriginalLink.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub PropsAndFields_SelectedTabChanging(sender As System.Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles PropsAndFields.SelectedTabChanging

        Try

            CimeraGlobal.SetCursorBusy()

            ' With no current tab there is nothing to validate or pull, so the target tab is not
            ' prepared either.
            If Me.PropsAndFields.SelectedTab Is Nothing Then
                Return
            End If

            'allow any tab changed if form is currently in displaymode
            If (mMode <> DisplayMode.Display) Then


                ' Only edit modes check the tab being left; in Display mode the change always goes
                ' ahead.
                If CanChangeTab() = False Then
                    e.Cancel = True
                    Exit Sub
                End If

            End If

            PrepareTab(e.Tab)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        Finally
            CimeraGlobal.SetCursorNotBusy()
        End Try
    End Sub

    Public Function CanChangeTab() As Boolean

        ' Only the fields tab (index 1) has checks; leaving any other tab is always allowed.
        Dim lTabIndex As Integer = PropsAndFields.SelectedTab.Index

        Select Case lTabIndex

            Case 1

                If (LinkFieldsLayout.AreThereAnyErrors()) Then
                    MsgBox("There are errors that must be corrected before proceeding", MsgBoxStyle.OkOnly, "Invalid Property")
                    Return False
                End If

                ' Leaving the fields tab without errors saves its layout into mEditedLink.
                GetLinkFieldsFromTab()

        End Select

        Return True

    End Function

    Private Sub PrepareTab(rTab As Infragistics.Win.UltraWinTabControl.UltraTab)

        Select Case rTab.Index

            Case 0
                ' Entering the properties tab re-validates every value, including any changed by
                ' work on the fields tab.
                Me.LinkProperties.ValidateAllProperties()
            Case 1
                ' The layout is rebuilt from the property manager's current set each time the
                ' fields tab is entered, then its sections and display items are ordered.
                Me.LinkFieldsLayout.Populate(New FieldsAndFormItems(Me.mPropManager.LinkFieldsAndFormItems), Me.mMode)
                LinkFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.LinkFieldsAndFormItems.Sections)
                LinkFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.LinkFieldsAndFormItems.Fdis)

        End Select

    End Sub

    Private Sub GetLinkFieldsFromTab()

        ' Adopts the layout's set as the manager's, reorders its sections and display items, then
        ' exports the fields, field rules, sections and display items into mEditedLink. Of the
        ' calls shown, this is the only one that writes fields-tab edits into the edited link.
        mPropManager.LinkFieldsAndFormItems = Me.LinkFieldsLayout.FieldsAndFormItems
        LinkFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.LinkFieldsAndFormItems.Sections)
        LinkFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.LinkFieldsAndFormItems.Fdis)

        mPropManager.LinkFieldsAndFormItems.ExportFieldsAndFormItems(Me.mEditedLink.Fields, Me.mEditedLink.FieldRules, _
                                                 Me.mEditedLink.Sections, Me.mEditedLink.DisplayItems)

    End Sub
End Class
