Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.Cimera.Common.ValidLinkCollection
Imports ZalvaRen.Cimera.Common.LinkCollection

''' <summary>
''' Editor window for one item type. It works on a clone of the type it was given and compares the
''' clone with the original to decide whether anything needs saving.
''' </summary>
Public Class Form_ItemTypeEditor
    Implements IHandleIdentityChange


    ''' <summary>
    ''' Kept unchanged so that IsChanged can compare the edited copy against it, and so Edit can
    ''' reopen by its ObjectID.
    ''' </summary>
    Private mOriginalRawItemType As ItemType        'The ItemType as it was when the editor was opened
    Private mEditedRawItemType As ItemType          'The ItemType as it is in the editor

    Private mPropManager As PropertyManager_ItemType

    Private mMode As DisplayMode


    ''' <summary>
    ''' Returns Nothing, and opens no window, when the id is not in the cached item types. Callers
    ''' must allow for that.
    ''' </summary>
    Public Shared Function Display(rItemTypeId As String, rMode As DisplayMode) As Form_ItemTypeEditor
        If Not CimeraGlobal.gzSession.Cache.CITypes.Exists(rItemTypeId) Then
            Return Nothing
        Else
            Return Display(CimeraGlobal.gzSession.Cache.CITypes.RawItemTypes.Item(rItemTypeId), rMode)
        End If

    End Function


    ''' <summary>
    ''' Opens the editor modeless and returns straight away. Saving happens later from the menu or
    ''' when the window closes.
    ''' </summary>
    Public Shared Function Display(rRawItemType As ItemType, rMode As DisplayMode) As Form_ItemTypeEditor


        'Create the dialog.
        Dim dlg As New Form_ItemTypeEditor

        dlg.Initialise(rRawItemType, rMode)

        dlg.Show()

        Return dlg

    End Function

    Private Sub Initialise(rRawItemType As ItemType, rMode As DisplayMode)
        Dim zFields As FieldsAndFormItems
        Dim zVerFields As FieldsAndFormItems

        LoadLocationAndSize()



        mMode = rMode

        ' With CausesValidation on the menu, clicking a menu item validates the editor control
        ' that had focus. This is what commits a half-typed property value before Save runs.
        Me.mnuMain.CausesValidation = True

        'Save the original item type object
        mOriginalRawItemType = rRawItemType

        'Make a copy that we can edit
        mEditedRawItemType = CType(mOriginalRawItemType.Clone, ItemType)

        'Set the window title
        SetTitle()

        Select Case mMode

            Case = DisplayMode.Create, DisplayMode.Update

                'Show the save menu
                Me.mnuSave.Visible = True
                Me.mnuApply.Visible = True
                Me.mnuEdit.Visible = False

            Case = DisplayMode.Display

                'Hide the save menu
                Me.mnuSave.Visible = False
                Me.mnuApply.Visible = False
                ' Edit is offered only to administrators. For a system object id it is offered
                ' only if the user is also the system user.
                Me.mnuEdit.Visible = (CimeraGlobal.gzSession.User.IsAdministrator _
                                      AndAlso (Not mOriginalRawItemType.IsSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser))

        End Select

        'If we are editing a previously created ITem Type then, in case it was created using early
        'versions of ITem Type Editor, ensure that it has an FDI for each valid link where it
        'is referenced. If not then add a default FDI so that it it shown in the Form Layouter.
        'Do the same for each Field.

        If mMode = DisplayMode.Update Then

            Dim zzErr As New ErrorInfo

            ' Repairs are made on the edited copy only. They reach the stored type only if the
            ' user saves.
            EnsureItemTypeHasDisplayItems(mEditedRawItemType, zzErr)
            EnsureItemTypeHasNoInvalidOverrides(mEditedRawItemType, zzErr)

            ' Each repair adds an entry to zzErr, so RC > 0 here means the type was altered on
            ' load.
            If zzErr.RC > 0 Then _
            Form_ErrorDisplay.Display(zzErr)


        End If

        'Create Fields and Form Items for each tab
        zFields = New FieldsAndFormItems(mEditedRawItemType.ContainerTypeObjId, mEditedRawItemType.SupplementalTypesObjIds, mEditedRawItemType, False)
        ' Tabs(2) is the Version Fields tab. When the type is not versionable, zVerFields stays
        ' Nothing and is passed to the property manager as such.
        Me.PropsAndFields.Tabs(2).Visible = mEditedRawItemType.IsVersionable

        If mEditedRawItemType.IsVersionable Then
            zVerFields = New FieldsAndFormItems(mEditedRawItemType.ContainerTypeObjId, mEditedRawItemType.SupplementalTypesObjIds, mEditedRawItemType, True)
        End If

        'Add a property group to the uc_PropertyGrid
        Dim PropGroups As New List(Of PropertyGroup)

        mPropManager = New PropertyManager_ItemType(mEditedRawItemType, zFields, zVerFields, mMode)
        ' Renaming the type through the property grid raises IdentityChanged, which keeps the
        ' window title in step.
        AddHandler mPropManager.IdentityChanged, AddressOf IdentityChanged

        PropGroups.Add(mPropManager.PropertyGroup)

        Me.ItemTypeProperties.Populate(PropGroups, "")

        ' Validating at once flags invalid values already stored in the type before the user edits
        ' anything.
        Me.ItemTypeProperties.ValidateAllProperties()

    End Sub

    ''' <summary>
    ''' Given an Item Type object, ensure that it has an Item Type Skeleton object to match every valid link that references it
    ''' also for every field.
    ''' If any rogue ones that no longer are a matching field or valid link are found then remove them.
    ''' </summary>
    ''' <param name="rItemType"></param>
    ''' <param name="rzErr"></param>
    Public Shared Sub EnsureItemTypeHasDisplayItems(rItemType As ItemType, rzErr As ErrorInfo)

        'If we are editing a previously created ITem Type then, in case it was created using early
        'versions of ITem Type Editor, ensure that it has an FDI for each valid link where it
        'is referenced. If not then add a default FDI so that it it shown in the Form Layouter.
        'Do the same for each Field.

        Dim zv As KeyList = CimeraGlobal.gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(rItemType.ObjectID, ge_BasicObjectType.CIObject, CimeraGlobal.gzSession.Cache, False)

        ' Valid link keys are used as display item ids, so links and fields share one key space in
        ' CIDisplayItems.
        For Each strVLK As String In zv
            If Not rItemType.CIDisplayItems.Exists(strVLK) Then
                rzErr.AddError(CimeraGUIError.CIG085(AddMissingDisplayItem(rItemType, strVLK, False, GetLinkFdiTitle(strVLK))))
            End If
        Next

        For Each strFld As String In rItemType.CIFields.KeyList
            If Not rItemType.CIDisplayItems.Exists(strFld) Then
                rzErr.AddError(CimeraGUIError.CIG085(AddMissingDisplayItem(rItemType, strFld, False, rItemType.CIFields.Item(strFld).Name)))
            End If
        Next

        If rItemType.IsVersionable Then

            zv = CimeraGlobal.gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(rItemType.ObjectID, ge_BasicObjectType.CIVersion, CimeraGlobal.gzSession.Cache, False)

            For Each strVLK As String In zv
                If Not rItemType.CIVDisplayItems.Exists(strVLK) Then
                    rzErr.AddError(CimeraGUIError.CIG085(AddMissingDisplayItem(rItemType, strVLK, True, GetLinkFdiTitle(strVLK))))
                End If
            Next

            For Each strFld As String In rItemType.CIVFields.KeyList
                If Not rItemType.CIVDisplayItems.Exists(strFld) Then
                    rzErr.AddError(CimeraGUIError.CIG085(AddMissingDisplayItem(rItemType, strFld, True, rItemType.CIVFields.Item(strFld).Name)))
                End If
            Next

        End If

    End Sub

    Public Shared Sub EnsureItemTypeHasNoInvalidOverrides(rRawType As ItemType, rzErr As ErrorInfo)

        'Ensure that the defined type doesn't contain any override objects that are invalid...

        Dim zItemType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(rRawType.ObjectID)

        ' The loop runs backwards because entries are removed inside it. Going forwards on this
        ' 1-based collection would skip the entry after each removal.
        For n As Integer = rRawType.CIFieldRules.Count To 1 Step -1

            Dim zFR As FieldRule = rRawType.CIFieldRules.Item(n)

            ' Checks against the cached type from the session cache, not the raw one, so a rule is
            ' dropped only when that type has no field with its id.
            If Not zItemType.CIFields.Exists(zFR.FieldID) Then

                rRawType.CIFieldRules.Remove(zFR.FieldID)
                rzErr.AddError(CimeraGUIError.CIG086(zFR.FieldID, False))

            End If

        Next

        For n As Integer = rRawType.CISections.Count To 1 Step -1

            Dim zFS As FormSection = rRawType.CISections.Item(n)

            ' Only sections with PreferredPosition -1 can be dropped here. Any other section is
            ' kept even when the cached type lacks it.
            If zFS.PreferredPosition = -1 AndAlso Not zItemType.CISections.Exists(zFS.ID) Then

                rRawType.CISections.Remove(n)
                rzErr.AddError(CimeraGUIError.CIG087(zFS.ID, False))

            End If

        Next

        For n As Integer = rRawType.CIDisplayItems.Count To 1 Step -1


            Dim zFDI As FormDisplayItem = rRawType.CIDisplayItems.Item(n)

            If zFDI.PreferredPosition = -1 AndAlso Not zItemType.CIDisplayItems.Exists(zFDI.ObjectID) Then

                rRawType.CIDisplayItems.Remove(n)
                rzErr.AddError(CimeraGUIError.CIG088(zFDI.ObjectID, False))

            End If


        Next

        If zItemType.IsVersionable Then

            For n As Integer = rRawType.CIVFieldRules.Count To 1 Step -1

                Dim zFR As FieldRule = rRawType.CIVFieldRules.Item(n)

                If Not zItemType.CIVFields.Exists(zFR.FieldID) Then

                    rRawType.CIVFieldRules.Remove(zFR.FieldID)
                    rzErr.AddError(CimeraGUIError.CIG086(zFR.FieldID, True))

                End If

            Next

            For n As Integer = rRawType.CIVSections.Count To 1 Step -1

                Dim zFS As FormSection = rRawType.CIVSections.Item(n)

                If zFS.PreferredPosition = -1 AndAlso Not zItemType.CIVSections.Exists(zFS.ID) Then

                    rRawType.CIVSections.Remove(n)
                    rzErr.AddError(CimeraGUIError.CIG087(zFS.ID, True))

                End If

            Next

            For n As Integer = rRawType.CIVDisplayItems.Count To 1 Step -1

                Dim zFDI As FormDisplayItem = rRawType.CIVDisplayItems.Item(n)
                If zFDI.PreferredPosition = -1 AndAlso Not zItemType.CIVDisplayItems.Exists(zFDI.ObjectID) Then

                    rRawType.CIVDisplayItems.Remove(n)
                    rzErr.AddError(CimeraGUIError.CIG088(zFDI.ObjectID, True))

                End If


            Next

        End If

    End Sub

    ''' <summary>
    ''' The key holds both the valid link id and a direction. The label is the link's text for that
    ''' direction.
    ''' </summary>
    Private Shared Function GetLinkFdiTitle(rVlk As String) As String

        Dim zVlkKey As New ValidLinkKey(rVlk)

        Dim zLnkObjId As String = CimeraGlobal.gzSession.Cache.ValidLinks(zVlkKey.Id).LinkObjectID

        Return CimeraGlobal.gzSession.Cache.Links(zLnkObjId).GetLinkText(zVlkKey.Direction)

        End Function

    ''' <summary>
    ''' Returns the message that the caller records as a CIG085 entry.
    ''' </summary>
    Private Shared Function AddMissingDisplayItem(rItemType As ItemType, rFieldOrVlkId As String, rForVersion As Boolean, rLabelText As String) As String

        Dim zMsg As String

        'Add a default FDI...
        Dim zFDI As FormDisplayItem = FormDisplayItem.NewSkeleton(rFieldOrVlkId)

        ' Every added display item goes into the same fixed section. It is hidden from lists and
        ' given a constant 'TRUE' hide expression.
        zFDI.SectionID = "TAB:$GENERAL"        'Dodgy..
        zFDI.LabelText = rLabelText
        zFDI.HideFromLists = FormDisplayItem.InheritableBoolean.Yes
        zFDI.HideFromDisplayItemExpressionString = "'TRUE'"

        If rForVersion Then
            rItemType.CIVDisplayItems.Add(zFDI)
            zMsg = $"Created version Display Item '{rLabelText}' for field or valid link id {rFieldOrVlkId}"
        Else
            rItemType.CIDisplayItems.Add(zFDI)
            zMsg = $"Created Display Item '{rLabelText}' for field or valid link id {rFieldOrVlkId}"
        End If

        Return zMsg

    End Function

    Private Sub SetTitle()
        Select Case mMode
            Case = DisplayMode.Create
                Me.Text = "Create Item Type: " & mEditedRawItemType.Name
            Case = DisplayMode.Update
                Me.Text = "Edit Item Type: " & mEditedRawItemType.Name
            Case = DisplayMode.Display
                Me.Text = "Display Item Type: " & mEditedRawItemType.Name
        End Select
    End Sub


    Private Sub Form_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


        Try

        ' Nothing is editable in Display mode. This is also why closing after a successful Save
        ' never prompts.
        If mMode = DisplayMode.Display Then Exit Sub

            'If changes have been made then offer to save them.

            Select Case Me.PropsAndFields.SelectedTab.Index
                Case 1 : GetItemFieldsFromTab()
                Case 2 : GetVersionFieldsFromTab()
            End Select

            If Not IsChanged() Then Exit Sub

        Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

            ' The close is cancelled only when Save returns more than 4. Choosing No closes the
            ' window and discards the edits.
            Case MsgBoxResult.Yes : If Save() > 4 Then e.Cancel = True
            Case MsgBoxResult.Cancel : e.Cancel = True

        End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Function IsChanged() As Boolean

        ' A new type always counts as changed, so closing a Create window always asks.
        Return (mMode = DisplayMode.Create) OrElse Not mEditedRawItemType.Equals(mOriginalRawItemType)

    End Function

    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged

        SetTitle()

    End Sub

    Private Sub ItemTypeProperties_PropertyChanged(rProp As Prop) Handles ItemTypeProperties.PropertyChanged

        Select Case rProp.Title

            ' Matched on the property titles as strings. If a title changes, this revalidation
            ' silently stops.
            Case "Container Item Type", "Supplemental Item Types", "Lifecycle"

                'Some things might be invalidated and need to be validated.
                'E.G. An invalid lifcycle/state may have been specified, which would have generated a message in the
                ' Property Grid. But because of a change in Container Item Type or Supplemental Item Types then
                ' this message needs to be destroyed.

                Me.ItemTypeProperties.ValidateAllProperties(rProp.Title)

        End Select


    End Sub

    ''' <summary>
    ''' Returns 0 on success and 8 when the save is blocked. Codes 1 to 4 from the session display
    ''' errors but the save still completes. Callers treat anything above 4 as failure.
    ''' </summary>
    Private Function Save() As Integer

        Dim vRet As Integer

        ' Switching to the first tab raises SelectedTabChanging. That exports the open layout tab
        ' into the edited type, or cancels the switch if the layout has errors.
        Me.PropsAndFields.SelectedTab = Me.PropsAndFields.Tabs(0)

        ' The switch was cancelled, so the layout errors must be fixed before saving.
        If Me.PropsAndFields.SelectedTab IsNot Me.PropsAndFields.Tabs(0) Then
            Return 8
        End If

        'Make sure that no invalid properties have been set.
        Dim zProp As uc_PropValue = Me.ItemTypeProperties.FindFirstInvalidPropertyValue()
        If zProp IsNot Nothing Then
            MsgBox("There are errors that must be corrected before saving", MsgBoxStyle.OkOnly, "Invalid Property")
            zProp.SetFocus()
            Return 8
        End If

        If Not IsChanged() Then
            MsgBox("No changes made!")
            Return 8
        End If

        'Put the composite fields and form items back into the raw item type and the raw versionType
        Dim zzErr As New ErrorInfo
        Dim zCacheObj As CacheObject = mEditedRawItemType

        If mMode = DisplayMode.Create Then
            vRet = CimeraGlobal.gzSession.CreateCacheObject(zCacheObj, Nothing, zzErr)
        Else
            vRet = CimeraGlobal.gzSession.UpdateCacheObject(zCacheObj, Nothing, zzErr)
        End If

        If vRet > 0 Then
            Form_ErrorDisplay.Display(zzErr)
            If vRet > 4 Then Return vRet
        End If

        If mMode = DisplayMode.Create Then
            ' After a create, the edited type is replaced by the object held in zCacheObj once the
            ' call returns.
            mEditedRawItemType = CType(zCacheObj, ItemType)

            CimeraGlobal.gzMainForm.DisplayNotification("Process Modeller", "Item Type '" & mEditedRawItemType.Name & "' created", mEditedRawItemType.ObjectID)

            If mEditedRawItemType.IsCreatable Then
                If MsgBox("Before new '" & mEditedRawItemType.Name & "' Items can be created the new Item Type needs to be added to one or more Buckets." & vbCrLf & vbCrLf & "Would you like to select the Buckets now?", MsgBoxStyle.YesNo, "Add to a Bucket?") = MsgBoxResult.Yes Then

                    Dim zs As New BucketCollection

                    ' Buckets are offered only for creatable types, and only right after a create.
                    If Form_Admin_SelectBKT.DisplayModal(Nothing, Nothing, True, "Select Buckets", "Select Buckets that items of type '" & mEditedRawItemType.Name & "' can be created in", zs) = DialogResult.OK Then
                        For Each zBkt As Bucket In zs

                            'If the Bucket has not previously been added to then go and add it.
                            Dim zBucket As Bucket = CType(zBkt.Clone, Bucket)
                            zBucket.ValidItemTypes.AddIfNotPresent(zCacheObj.ObjectID)

                            Dim zzzErr As New ErrorInfo
                            Dim zBucketObj As CacheObject = zBucket

                            vRet = CimeraGlobal.gzSession.UpdateCacheObject(zBucketObj, Nothing, zzzErr)

                            If vRet > 0 Then
                                Form_ErrorDisplay.Display(zzzErr)
                                ' A failed bucket is skipped without a notification and the loop
                                ' goes on. Save still returns 0 afterwards.
                                If vRet > 4 Then Continue For
                            End If

                            CimeraGlobal.gzMainForm.DisplayNotification("Process Modeller", "Item Type '" & mEditedRawItemType.Name & "' added to Bucket '" & zBucket.Name & "'", zBucket.ObjectID)


                        Next
                    End If

                End If


            End If

        Else
            CimeraGlobal.gzMainForm.DisplayNotification("Process Modeller", "Item Type '" & mEditedRawItemType.Name & "' updated", mEditedRawItemType.ObjectID)
        End If

        'So the dialog can close with an "OK", though I don't think we need to set a DialogResult since this isn't
        'a modal dialog and no one is waiting for the response.
        Me.mMode = DisplayMode.Display

        Return 0

    End Function

    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click

        Try

            Me.mnuMain.Select()

            ' A successful Save has set mMode to Display, so the Close below does not prompt
            ' again.
            If Save() > 4 Then Exit Sub

            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub mnuApply_Click(sender As Object, e As EventArgs) Handles mnuApply.Click

        Try

            Me.mnuMain.Select()


            If Save() > 4 Then Exit Sub

            Me.Close()

            ' Reopens from the cache by id, so the new window shows the stored type rather than
            ' this window's copy.
            Display(mEditedRawItemType.ObjectID, DisplayMode.Update)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try


    End Sub

    Private Sub mnuEdit_Click(sender As Object, e As EventArgs) Handles mnuEdit.Click

        Try

            Me.Close()

            Display(mOriginalRawItemType.ObjectID, DisplayMode.Update)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try


    End Sub

    Private Sub PropsAndFields_SelectedTabChanging(sender As Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangingEventArgs) Handles PropsAndFields.SelectedTabChanging

        Try
            CimeraGlobal.SetCursorBusy()

            ' There is no previous tab on the first selection, so there is nothing to validate or
            ' export.
            If Me.PropsAndFields.SelectedTab Is Nothing Then Exit Sub

            If mMode <> DisplayMode.Display Then

                If Not CanChangeTab() Then

                    e.Cancel = True
                    Exit Sub

                End If

            End If

            PrepareTab(e.Tab)

        Catch ex As Exception
            CimeraGlobal.SetCursorNotBusy()
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the busy cursor is always
            ' cleared.
            CimeraGlobal.SetCursorNotBusy()

        End Try

    End Sub

    Public Function CanChangeTab() As Boolean

        ' This is the index of the tab being left. A layout tab with errors blocks the change.
        ' Otherwise its contents are exported into mEditedRawItemType.
        Select Case Me.PropsAndFields.SelectedTab.Index
            Case 1 'Item Fields
                If Me.ItemFieldsLayout.AreThereAnyErrors Then

                    MsgBox("There are errors that must be corrected before proceeding", MsgBoxStyle.OkOnly, "Invalid Property")
                    Return False
                Else
                    GetItemFieldsFromTab()
                End If

            Case 2 'Version Fields

                If Me.VersionFieldsLayout.AreThereAnyErrors Then

                    MsgBox("There are errors that must be corrected before proceeding", MsgBoxStyle.OkOnly, "Invalid Property")
                    Return False
                Else
                    GetVersionFieldsFromTab()
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The target tab is rebuilt from the property manager each time it is entered. Any edits not
    ''' exported through CanChangeTab or Form_Closing are lost.
    ''' </summary>
    Private Sub PrepareTab(rTab As Infragistics.Win.UltraWinTabControl.UltraTab)

        Select Case rTab.Index
            Case 0  'Item Type

                Me.ItemTypeProperties.ValidateAllProperties()

            Case 1  'Item Fields


                'Normally the Raw Fields And Form Items are in the ItemType. But since we are editing it
                'the fields and FIs continue to exist unchanged in ItemType but a copy is going to be used as
                'the Composite one in the layout controls, and the Edited ItemType will be updated with them
                'when the tab is departed or saved.
                Me.ItemFieldsLayout.Populate(New FieldsAndFormItems(mPropManager.ItemFieldsAndFormItems), mMode)


                Me.ItemFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.ItemFieldsAndFormItems.Sections)
                Me.ItemFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.ItemFieldsAndFormItems.Fdis)


                Me.ItemFieldsLayout.Select()
                Me.ItemFieldsLayout.Focus()

            Case 2  'Version Fields

                Me.VersionFieldsLayout.Populate(New FieldsAndFormItems(mPropManager.VersionFieldsAndFormItems), mMode)

                Me.VersionFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.VersionFieldsAndFormItems.Sections)
                Me.VersionFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.VersionFieldsAndFormItems.Fdis)

                Me.VersionFieldsLayout.Select()
                Me.VersionFieldsLayout.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Get the fields and form items from the Item Fields tab.
    ''' Transfer the collected fields and form items to the item type and CIV type.
    ''' </summary>
    Private Sub GetItemFieldsFromTab()

        ' The sections and display items are then reordered from what the layout shows, so the
        ' order seen on screen is the order exported.
        mPropManager.ItemFieldsAndFormItems = Me.ItemFieldsLayout.FieldsAndFormItems

        Me.ItemFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.ItemFieldsAndFormItems.Sections)
        Me.ItemFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.ItemFieldsAndFormItems.Fdis)

        'Put the composite fields and form items back into the raw item type and the raw versionType
        mPropManager.ItemFieldsAndFormItems.ExportFieldsAndFormItems(mEditedRawItemType.CIFields, mEditedRawItemType.CIFieldRules _
                                                      , mEditedRawItemType.CISections, mEditedRawItemType.CIDisplayItems)

    End Sub

    ''' <summary>
    ''' Get the fields and form items from the Version Fields tab.
    ''' Transfer the collected fields and form items to the item type and CIV type.
    ''' </summary>
    Private Sub GetVersionFieldsFromTab()

        mPropManager.VersionFieldsAndFormItems = Me.VersionFieldsLayout.FieldsAndFormItems

        Me.VersionFieldsLayout.PopulatedOrderedSectionsFromDisplay(mPropManager.VersionFieldsAndFormItems.Sections)
        Me.VersionFieldsLayout.PopulatedOrderedFdisFromDisplay(mPropManager.VersionFieldsAndFormItems.Fdis)

        'Put the composite fields and form items back into the raw version type
        mPropManager.VersionFieldsAndFormItems.ExportFieldsAndFormItems(mEditedRawItemType.CIVFields, mEditedRawItemType.CIVFieldRules _
                                                      , mEditedRawItemType.CIVSections, mEditedRawItemType.CIVDisplayItems)

    End Sub

End Class
