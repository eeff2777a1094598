Imports ZalvaRen.Cimera.Common

''' <summary>
''' Field control listing one valid link's links of the current item, with display, edit, delete,
''' history and clipboard actions.
''' </summary>
Public Class FieldControl_Links
    Inherits FieldControl_LinkBase
#Region "Member Vars"
    Private mzSavedUnchangedFinalStateItemLinks As Dictionary(Of String, CILink)
#End Region

#Region "Init"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub
    Public Sub Initialise(ByVal rzDisplayItem As FormDisplayItem, _
                          ByVal reDisplayMode As Form_DisplayItem.DisplayMode, _
                          ByVal rzHostFormSection As FormSection, _
                          ByVal rzValidLinkKey As ValidLinkKey, _
                          ByVal rzCI As CIObject, _
                          ByVal reFieldControlMode As FieldControl_Base.FieldControlMode, _
                          ByVal rzTooltip As System.Windows.Forms.ToolTip, _
                          ByVal rzContextList As ContextList)

        Try

            MyBase.Initialise(rzDisplayItem, reDisplayMode, rzHostFormSection, rzValidLinkKey, rzCI, reFieldControlMode, rzTooltip, rzContextList)

            'Moved to designer but that doesn't exist for Fieldcontrols, only for Forms
            Me.lvwLinks.ContextMenuStrip = New ObjectSpecContextMenu

            If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.Ascending_Order) Then
                Me.lvwLinks.Sorting = SortOrder.Ascending
            End If


            LoadLinkset(mzLinkset)

            ' Buttons are configured read-only when either the control is read-only or the linkset
            ' grants less than READWRITE.
            ConfigureMenuButtons(mblnReadOnly OrElse mzLinkset.AccessLevel < ge_AccessLevel.eUpdate)


            If mzDisplayItem IsNot Nothing Then

                Select Case mzDisplayItem.ControlHeight

                    ' This case must stay above the next one, since -2 also matches "<= 0". An
                    ' auto height is capped at DEFAULT_MAXIMUM_ROWS (20) rows.
                    Case -2
                        'Auto - Set a maximum to prevent unusually large number of rows from displaying
                        Me.lvwLinks.MaximumRowsToShow = DEFAULT_MAXIMUM_ROWS

                    ' Any other zero or negative height passes 0 through, the same value the
                    ' designer sets.
                    Case Is <= 0
                        Me.lvwLinks.MaximumRowsToShow = 0

                    Case Else
                        Me.lvwLinks.MaximumRowsToShow = mzDisplayItem.ControlHeight

                End Select

                Dim lWidth As Integer = mzDisplayItem.ControlWidth
                ' A zero or negative configured width falls back to 500.
                If lWidth <= 0 Then lWidth = 500
                Me.Width = lWidth

                'set any extra properties
                Me.mzTooltip.SetToolTip(Me.lvwLinks, mzDisplayItem.HelpText)

            End If

            mstrValidationText = ""

        Catch ex As FieldControl_InitializeException
            ' Rethrown as is so an initialise error is not wrapped a second time.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Link Control", ex.ToString)
        End Try

    End Sub


    Protected Sub LoadLinkset(ByVal rzLinkset As LinkSet)

        Me.lvwLinks.Load(rzLinkset, Nothing)

    End Sub


    ''' <summary>
    ''' Rebuilds the displayed list when the final-state setting changes; does nothing without a
    ''' linkset.
    ''' </summary>
    Protected Overrides Sub ProcessFinalStateChange()

        If mzLinkset IsNot Nothing Then

            ' Starts empty with the same valid link key and access level; only links passing the
            ' filter below are added.
            Dim lzFinalLinkSet As New LinkSet(mzLinkset.ValidLinkKey, mzLinkset.AccessLevel, False)

            If HideItemsInFinalState Then

                For Each lzLinkData As CILinkData In mzLinkset.CILinks

                    ' Changed links stay whatever their target's status, so unsaved edits never
                    ' vanish from view; unchanged links stay only when the target's cached status
                    ' is not final.
                    If lzLinkData.CILink.IsChanged OrElse Not CimeraGlobal.gzSession.Cache.Statuses(CimeraGlobal.gzSession.Cache.GetObjectSpec(lzLinkData.CILink.TargetObjectID).Status).IsFinal Then
                        lzFinalLinkSet.CILinks.AddOriginal(lzLinkData.CILink)
                    End If

                Next

            Else

                ' Runs once: the full list including final-state links is fetched the first time
                ' they are shown, and the flag stops later toggles from fetching again.
                If Not mblnHaveFinalStateItems Then
                    'if we were not displaying links in final states, we are now, so we need to create links for those currently in show so they cannot be removed

                    Dim lzErrorInfo As New ErrorInfo
                    Dim lzCurrentLinkSet As CILinkDataCollection = Nothing
                    Dim liErrorNo As Integer = CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(mzCI.ObjectID, mzLinkset.ValidLinkKey, False, lzCurrentLinkSet, lzErrorInfo)
                    If liErrorNo > 0 Then Form_ErrorDisplay.Display(lzErrorInfo)
                    ' Error numbers 1 to 4 are shown and processing goes on; above 4 the method
                    ' returns without reloading the list.
                    If liErrorNo > 4 Then Exit Sub
                    For Each lzLinkData As CILinkData In lzCurrentLinkSet
                        ' Links already in the linkset are matched by link ObjectID and skipped,
                        ' so a fetched link is never added twice.
                        If Not mzLinkset.CILinks.Exists(lzLinkData.ObjectID) Then
                            mzLinkset.CILinks.AddOriginal(lzLinkData.CILink)
                        End If
                    Next
                    mblnHaveFinalStateItems = True

                End If

                ' The displayed set is the linkset itself, not a copy, so later edits in the list
                ' act on mzLinkset directly.
                lzFinalLinkSet = mzLinkset

            End If

            LoadLinkset(lzFinalLinkSet)

        End If

    End Sub

    Private Sub lvwLinks_KeyDown_CTRL_C() Handles lvwLinks.KeyDown_CTRL_C

        CopyLinkedItemsToCimeraClipboard()

    End Sub

    Private Sub lvwLinks_KeyDown_CTRL_X() Handles lvwLinks.KeyDown_CTRL_X
        ProcessCut()

    End Sub

    Private Sub lvwLinks_KeyDown_CTRL_V() Handles lvwLinks.KeyDown_CTRL_V
        ProcessPaste()

    End Sub

    Private Sub lvwLinks_KeyDown_DEL() Handles lvwLinks.KeyDown_DEL
        ProcessDelete()

    End Sub


    Private Sub DeleteLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteLinkButton.Click
        Try

            ProcessDelete()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub


    Protected Overrides Sub RemoveSelectedLinks()

        ' Each selected link is deleted from the linkset by its link ObjectID and its list item
        ' removed.
        For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems
            Me.mzLinkset.CILinks.Delete(lzLVI.CILink.ObjectID)
            lzLVI.Remove()
        Next

        Me.lvwLinks.ResizeColumnsToFit()

    End Sub

    Protected Overrides Function CopyLinkedItemsToCimeraClipboard() As Integer
        Dim lzObjects As New LiveObjects

        For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems
            ' Each selected item's Tag must hold an ObjectSpec or the cast throws.
            lzObjects.Add(CType(lzLVI.Tag, ObjectSpec))
        Next

        Return CimeraCommonFunctions.CopyItemsToCimeraClipboard(lzObjects)
    End Function

    Private Sub lvwLinks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwLinks.SelectedIndexChanged
        Try
            SetActionsButtons()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub RemoveAddedAndThenDeletedItems(ByVal rzDeletedItemIDs As KeyList)
        'Removes CILinks which have been deleted from the Linkset.Delete() method (not just marked as deleted). Specifically Added links which have been subsequently deleted (by marking delete true). This should achieve the same thing as a full Undo, but it doesn't use the Undo functionality and just removes created links from the underlying Linkset, that cannot be removed through the control at the time the control is initialised.

        'Create list of keys to remove
        Dim lzKeysToRemove As New KeyList
        ' Keys are collected first and deleted after, so deleting does not disturb this indexed
        ' pass over a collection indexed from 1.
        For liIdx As Integer = 1 To Me.mzLinkset.CILinks.Count
            If rzDeletedItemIDs.Contains(Me.mzLinkset.CILinks(liIdx).CILink.TargetObjectID) AndAlso Me.mzLinkset.CILinks(liIdx).ChangeType = CILinkData.LinkChange.Added Then
                lzKeysToRemove.Add(Me.mzLinkset.CILinks(liIdx).CILink.ObjectID)
            End If
        Next

        'Remove specifically identified items
        For Each lsKey As String In lzKeysToRemove
            Me.mzLinkset.CILinks.Delete(lsKey)
        Next

    End Sub

    Private Sub SetActionsButtons()
        Dim lblnState As Boolean

        lblnState = Me.lvwLinks.SelectedItems.Count > 0

        DisplayLinkButton.Enabled = lblnState
        EditLinkButton.Enabled = lblnState
        DeleteLinkButton.Enabled = lblnState
        If lblnState Then
            ' may have added NEW links that have not been saved - so can't have their history - check
            Dim lblnNewLink As Boolean = False
            For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems
                ' Only IDs starting "OLK:" count as saved links; one unsaved link in the selection
                ' disables History for the whole selection.
                If Not (lzLVI.CILink.ObjectID.StartsWith("OLK:")) Then
                    lblnNewLink = True
                    Exit For
                End If
            Next
            HistoryLinkButton.Enabled = Not lblnNewLink 'any selected
        Else
            Me.HistoryLinkButton.Enabled = False
        End If
    End Sub

#End Region

#Region "Events"


#End Region

#Region "ListView Things - split into appropriate classes"
    Private Sub DisplayLink(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayLinkButton.Click
        Try
            ' More than 10 selected items, so 11 or more, asks for confirmation before opening one
            ' window each.
            If Me.lvwLinks.SelectedItems.Count > 10 Then
                If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If

            For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems

                Form_DisplayItem.Display(lzLVI.CILink, Nothing, Form_DisplayItem.DisplayMode.Display, mzContextList, Nothing)
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub HistoryLink(ByVal sender As Object, ByVal e As System.EventArgs) Handles HistoryLinkButton.Click
        Try
            If Me.lvwLinks.SelectedItems.Count > 10 Then
                If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If

            For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(lzLVI.CILink.ObjectID, mzContextList)
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try


    End Sub

    Private Sub UpdateLink(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditLinkButton.Click
        Try
            If Me.lvwLinks.SelectedItems.Count > 10 Then
                If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") <> MsgBoxResult.Ok Then
                    Exit Sub

                End If
            End If

            Dim lblnAnyModified As Boolean = False

            For Each lzLVI As CILinkListViewItem In Me.lvwLinks.SelectedItems

                Dim lzLink As CILink = lzLVI.CILink
                ' The dialog edits a clone, so cancelling leaves the linkset's link untouched;
                ' values are copied back only on OK.
                Dim lzCloneLink As New CILink(lzLink)
                Dim lzCloneObject As LiveObject = lzCloneLink

                If Form_DisplayItem.DisplayModal(lzCloneObject, Nothing, Form_DisplayItem.DisplayMode.Update, mzContextList) = Windows.Forms.DialogResult.OK Then
                    'changes have been made to update could have just been re-setting to same values in which case no changes so grid not reloaded unless changes are actually made.
                    'if links not represented in grid then don't load grid
                    'OR don't reload grid if only changes are on links not represented in grid ie this field control is out of scope 
                    'Check for presence of links is not when CHANGES made but for saving - 
                    'In update scenarios - user can make changes and then change mind and cancel

                    'update data in lzLVI which has a reference to the CILink used by the linkset
                    For Each lzFieldData As FieldData In lzCloneLink.Fields

                        ' Existing field values are overwritten; fields the original link lacks
                        ' are added.
                        If lzLink.Fields.Exists(lzFieldData.FieldObjectID) Then
                            lzLink.Fields(lzFieldData.FieldObjectID).Value = lzFieldData.Value
                        Else 'field hasn't been set before - add to field set
                            lzLink.Fields.Add(lzFieldData)
                        End If

                    Next

                    ' OK counts as a change even if no value differs, so the list reloads after
                    ' any OK.
                    lblnAnyModified = True

                End If

            Next

            If lblnAnyModified Then
                ' Reloaded once after all dialogs rather than once per link.
                Me.lvwLinks.Load(Me.mzLinkset, Nothing)
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try
    End Sub

    Private Sub ContextMenuPopup(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Me.lvwLinks.ContextMenuStrip.BuildMenu(Me.lvwLinks.SelectedItems)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub LinksControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' The control is never narrower than 392 pixels nor shorter than the button strip.
            If Me.Width < 392 Then
                Me.Width = 392
            End If

            If Me.Height < ButtonStrip.Height Then
                Me.Height = ButtonStrip.Height
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try
    End Sub
#End Region

#Region "Update Handler"
    Protected Overrides Sub UpdateHandlerAddedLink(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedCI As CIObject)


        Me.lvwLinks.Load(Me.mzLinkset, Nothing)

    End Sub

    ''' <summary>
    ''' handles Add/Edit/Delete of CIObjects
    ''' </summary>
    ''' <param name="rstrObjID">objid of CIObject that has been A/E/D</param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject)

        'add object to list on A or E (if in scope)
        'delete if deleted (may have been deleted despite not appearing before if not in scope
        'so for E check to see if present and add if not!

        Select Case reAction
            Case ObjectAction.Create


                'add links OUT from object which has been created

                If mzCI.ObjectID <> "" AndAlso TypeOf rzAffectedObject Is CIObject Then

                    Dim lzCIO As CIObject = CType(rzAffectedObject, CIObject)

                    Dim lzReverseValidLink As ValidLinkKey = mzValidLinkKey.ToReverseKey()

                    'back links
                    If lzCIO.LinkSets.Exists(lzReverseValidLink) Then

                        For Each lzLink As CILinkData In lzCIO.LinkSets(lzReverseValidLink).CILinks
                            ' Builds a mirror of the new object's back link under this control's
                            ' key, with source and target swapped and the link ObjectID and
                            ' created and updated field values kept.
                            If lzLink.CILink.TargetObjectID = mzCI.ObjectID Then

                                'fake a link in
                                Dim lzCreatedLink As New CILink(lzLink.CILink.ObjectID, lzLink.CILink.CILinkDetail, mzValidLinkKey, lzLink.CILink.TargetObjectID, lzLink.CILink.SourceObjectID, lzLink.CILink.Fields("FLD:A$LKCREATED").Value, lzLink.CILink.Fields("FLD:A$LKUPDATED").Value)

                                Me.mzLinkset.CILinks.AddOriginal(lzCreatedLink)

                                UpdateHandlerAddedLink(reAction, rstrObjID, lzCIO)

                                ' Only the first matching back link is added; Return leaves the
                                ' whole handler.
                                Return

                            End If
                        Next
                    End If
                End If


            Case Else
                ' Update and Delete act only on objects that are targets of listed items.
                If Me.lvwLinks.GetAllTargetIDs.Exists(rstrObjID) Then
                    Dim lzLVI As ListViewItem = Me.lvwLinks.GetItemWithTargetIDIfExists(rstrObjID)

                    Select Case reAction
                        Case ObjectAction.Update
                            Dim lzCIO As CIObject = CType(rzAffectedObject, CIObject)
                            lzLVI.Text = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzCIO.ToObjectSpec.ToString)
                            ' Tag stays an ObjectSpec, which copying to the clipboard casts it
                            ' back to.
                            lzLVI.Tag = lzCIO.ToObjectSpec

                        Case ObjectAction.Delete
                            ' Only the list item is removed; mzLinkset keeps the link.
                            lzLVI.Remove()
                    End Select

                    Me.lvwLinks.ResizeColumnsToFit()
                End If
        End Select



    End Sub


#End Region

#Region "Validation"
    Public Sub DoCrossFieldChecks()

        SetReadOnly()

    End Sub

    Protected Overrides Sub SetReadOnly()
        If mblnReadOnly Then
            Me.lvwLinks.BackColor = ReadOnlyBackColour
        Else
            Me.lvwLinks.BackColor = UpdateableBackColour
        End If
    End Sub

    Protected Overrides Sub SetMandatory()

        ' The indicator shows only while the field is mandatory and not yet completed.
        SetMandatoryIndicator(mblnMandatory AndAlso Not IsMandatoryFieldCompleted)
    End Sub

    Private Sub lvwLinks_HeightChangeRequested(ByVal rHeight As Integer) Handles lvwLinks.HeightChangeRequested

        ' The button strip's height is added only while the strip sits in the main panel's client
        ' area.
        Dim liHeight As Integer = Me.lvwLinks.GetRequiredHeight + 2 'borders

        If Me.pnlMain.ClientArea.Contains(Me.ButtonStrip) Then liHeight += Me.ButtonStrip.Height

        Me.Height = liHeight

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Row cap used when the configured control height is -2.
    ''' </summary>
    Public Const DEFAULT_MAXIMUM_ROWS As Integer = 20
#End Region

End Class
