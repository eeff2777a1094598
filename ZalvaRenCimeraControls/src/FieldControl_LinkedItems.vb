Imports ZalvaRen.Cimera.Common

''' <summary>
''' Field control for a valid link whose display item asks for the linked items themselves
''' (LinksCIObjectID): the items at the far end of the links are listed with their name, status and
''' type, from the linked items read with the item. Adding, pasting, cutting and deleting work on the
''' links as in FieldControl_Links.
''' </summary>
Public Class FieldControl_LinkedItems
    Inherits FieldControl_LinkBase

    ''' <summary>
    ''' Cache of linked item objects, looked up by object ID, that LoadItems lists from. It can hold
    ''' items that are no longer linked, and UpdateHandler replaces an entry when its item changes.
    ''' </summary>
    Private mzLinkedItems As LiveObjects

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Initialise(ByVal rzDisplayItem As FormDisplayItem,
                          ByVal reDisplayMode As Form_DisplayItem.DisplayMode,
                          ByVal rzHostFormSection As FormSection,
                          ByVal rzValidLinkKey As ValidLinkKey,
                          ByVal rzCI As CIObject,
                          ByVal reFieldControlMode As FieldControl_Base.FieldControlMode,
                          ByVal rzTooltip As System.Windows.Forms.ToolTip,
                          ByVal rzContextList As ContextList,
                          ByVal rzLinkedItems As LiveObjects)
        Try
            MyBase.Initialise(rzDisplayItem, reDisplayMode, rzHostFormSection, rzValidLinkKey, rzCI, reFieldControlMode, rzTooltip, rzContextList)
            ' A null collection becomes an empty cache, so LoadItems then reads every target
            ' through the session.
            mzLinkedItems = If(rzLinkedItems, New LiveObjects)

            ' The item menu gives the double-click its default action (open the item).
            lvwItems.ContextMenuStrip = New CIListViewContextMenu

            LoadItems()
            ' The menu buttons are set up as read-only when the control is read-only or when the
            ' link set's access level is below update.
            ConfigureMenuButtons(mblnReadOnly OrElse mzLinkset.AccessLevel < ge_AccessLevel.eUpdate)

            If mzDisplayItem IsNot Nothing Then
                ' ControlHeight picks the row cap. -2 gives FieldControl_Links' default, any other
                ' value of zero or less gives 0, and a positive value is used as it stands (8
                ' shows up to 8 rows). -2 must be tested before Is <= 0, or it would fall into
                ' that case.
                Select Case mzDisplayItem.ControlHeight
                    Case -2
                        lvwItems.MaximumRowsToShow = FieldControl_Links.DEFAULT_MAXIMUM_ROWS
                    Case Is <= 0
                        lvwItems.MaximumRowsToShow = 0
                    Case Else
                        lvwItems.MaximumRowsToShow = mzDisplayItem.ControlHeight
                End Select
                Dim lWidth As Integer = mzDisplayItem.ControlWidth
                ' A width of zero or less falls back to 500 pixels for the whole control.
                If lWidth <= 0 Then lWidth = 500
                Me.Width = lWidth
                Me.mzTooltip.SetToolTip(lvwItems, mzDisplayItem.HelpText)
            End If
            mstrValidationText = ""
        Catch ex As FieldControl_InitializeException
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Linked Items Control", ex.ToString)
        End Try
    End Sub

#Region "List"

    ''' <summary>
    ''' Lists the targets of the links not deleted; with final-state items hidden, unchanged links
    ''' to items in a final status are left out. Targets not among the linked items are read.
    ''' </summary>
    Private Sub LoadItems()
        ' Each target ID is collected once, so an item reached by two links is listed once.
        Dim lzTargetIDs As New KeyList
        For Each lzLinkData As CILinkData In mzLinkset.CILinks
            If lzLinkData.ChangeType = CILinkData.LinkChange.Deleted Then Continue For
            Dim lstrTargetID As String = lzLinkData.CILink.TargetObjectID
            ' A changed link is always listed, even when its target is in a final status. Only
            ' unchanged links are filtered.
            If HideItemsInFinalState AndAlso Not lzLinkData.CILink.IsChanged AndAlso IsInFinalState(lstrTargetID) Then Continue For
            lzTargetIDs.AddIfNotPresent(lstrTargetID)
        Next

        ' Only targets missing from the cache are fetched, all in one GetItems call.
        Dim lzMissing As New KeyList
        For Each lstrID As String In lzTargetIDs
            If Not mzLinkedItems.Exists(lstrID) Then lzMissing.Add(lstrID)
        Next
        If lzMissing.Count > 0 Then
            Dim lzRead As LiveObjects = Nothing
            Dim lzErr As New ErrorInfo
            Dim lintRC As Integer = gzSession.GetItems(lzMissing, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Minimum, lzRead, Nothing, lzErr)
            ' A positive return code shows the error, but whatever was read is still merged. A
            ' partial read therefore still lists the items that came back.
            If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
            If lzRead IsNot Nothing Then mzLinkedItems.AddIfNotPresent(lzRead)
        End If

        ' GetSubset limits the list to current targets, because the cache can still hold items
        ' whose links were removed.
        lvwItems.Load(mzLinkedItems.GetSubset(lzTargetIDs), CIObject.CIObjectType.All)
    End Sub

    ''' <summary>
    ''' An item counts as final only when its spec is cached and its status is known. A missing spec
    ''' or unknown status counts as not final, so the link stays listed.
    ''' </summary>
    Private Function IsInFinalState(ByVal rstrObjID As String) As Boolean
        Dim lzSpec As ObjectSpec = gzSession.Cache.GetObjectSpec(rstrObjID)
        If lzSpec Is Nothing OrElse Not gzSession.Cache.Statuses.Exists(lzSpec.Status) Then Return False
        Return gzSession.Cache.Statuses(lzSpec.Status).IsFinal
    End Function

    Private Function SelectedItems() As LiveObjects
        Dim lzSelected As New LiveObjects
        ' Each row's Tag holds its LiveObject.
        For Each lzItem As ListViewItem In lvwItems.SelectedItems
            lzSelected.Add(CType(lzItem.Tag, LiveObject))
        Next
        Return lzSelected
    End Function

#End Region

#Region "FieldControl_LinkBase Overrides"

    Protected Overrides Sub SetReadOnly()
        If mblnReadOnly Then
            lvwItems.BackColor = ReadOnlyBackColour
        Else
            lvwItems.BackColor = UpdateableBackColour
        End If
    End Sub

    Protected Overrides Sub SetMandatory()
        SetMandatoryIndicator(mblnMandatory AndAlso Not IsMandatoryFieldCompleted)
    End Sub

    Protected Overrides Sub UpdateHandlerAddedLink(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCI As CIObject)
        ' The new link's item is cached before the reload so LoadItems need not read it. A null
        ' item is left for LoadItems to fetch.
        If rzCI IsNot Nothing Then mzLinkedItems.AddIfNotPresent(rzCI)
        LoadItems()
    End Sub

    ''' <summary>
    ''' A listed item that changes is shown again; one that is deleted leaves the list.
    ''' </summary>
    Public Overrides Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject)
        ' Objects not shown in the list are ignored, even when they are in the cache.
        If Not lvwItems.ContainsCI(rstrObjID) Then Return
        Select Case reAction
            Case ObjectAction.Update
                ' Updates that are not CIObjects are ignored. The cache entry is replaced so a
                ' later LoadItems shows the new version.
                If TypeOf rzCimeraObject Is CIObject Then
                    mzLinkedItems.Remove(rstrObjID)
                    mzLinkedItems.Add(CType(rzCimeraObject, CIObject))
                    lvwItems.UpdateCI(CType(rzCimeraObject, CIObject))
                End If
            Case ObjectAction.Delete
                ' Only the row goes. The cache and the links are untouched.
                lvwItems.RemoveCI(rstrObjID)
        End Select
    End Sub

    Protected Overrides Sub ProcessFinalStateChange()
        ' Reloading reapplies the final-state filter.
        LoadItems()
    End Sub

    ''' <summary>
    ''' Removes every link to each selected item.
    ''' </summary>
    Protected Overrides Sub RemoveSelectedLinks()
        Dim lzTargets As KeyList = SelectedItems.KeyList
        Dim lzLinkIDs As New KeyList
        ' Link IDs are gathered first and deleted afterwards, so CILinks is not changed while it
        ' is being enumerated. Already-deleted links are skipped.
        For Each lzLinkData As CILinkData In mzLinkset.CILinks
            If lzLinkData.ChangeType <> CILinkData.LinkChange.Deleted AndAlso lzTargets.Contains(lzLinkData.CILink.TargetObjectID) Then lzLinkIDs.Add(lzLinkData.ObjectID)
        Next
        For Each lstrLinkID As String In lzLinkIDs
            mzLinkset.CILinks.Delete(lstrLinkID)
        Next
        LoadItems()
    End Sub

    Protected Overrides Function CopyLinkedItemsToCimeraClipboard() As Integer
        Return CimeraCommonFunctions.CopyItemsToCimeraClipboard(SelectedItems)
    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' Keyboard shortcuts route to the same copy, cut, paste and delete handling as the buttons in
    ''' the base class.
    ''' </summary>
    Private Sub lvwItems_KeyDown_CTRL_C() Handles lvwItems.KeyDown_CTRL_C
        CopyLinkedItemsToCimeraClipboard()
    End Sub

    Private Sub lvwItems_KeyDown_CTRL_X() Handles lvwItems.KeyDown_CTRL_X
        ProcessCut()
    End Sub

    Private Sub lvwItems_KeyDown_CTRL_V() Handles lvwItems.KeyDown_CTRL_V
        ProcessPaste()
    End Sub

    Private Sub lvwItems_KeyDown_DEL() Handles lvwItems.KeyDown_DEL
        ProcessDelete()
    End Sub

    Private Sub lvwItems_HeightChangeRequested(ByVal rHeight As Integer) Handles lvwItems.HeightChangeRequested
        ' The requested height is ignored and the size is worked out instead: 120 for the list
        ' plus 2 for borders, plus a 25-pixel button strip when shown, gives 147.
        Dim liHeight As Integer = lvwItems.GetRequiredHeight + 2 'borders
        If Me.pnlMain.ClientArea.Contains(Me.ButtonStrip) Then liHeight += Me.ButtonStrip.Height
        Me.Height = liHeight
    End Sub

#End Region

End Class
