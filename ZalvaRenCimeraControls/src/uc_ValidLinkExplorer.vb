' Lets the user pick an item type, as either a base or a version entry, from a sorted combo and
' draws its valid links on a canvas, with a back button. Picking from the combo raises
' ValueChanged, which calls Display; Display pushes the previous key onto the history, draws the
' canvas and saves the key as a setting. Clicks on the canvas go through SelectItem, so they
' follow the same path. Back pops the history and clears the current key first, so that Display
' does not push the page being left. UpdateHandler keeps the combo and history in step with
' created, renamed and deleted item types, then forwards every change to the canvas.
Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

Public Class uc_ValidLinkExplorer
    Implements IUpdateHandler

    ''' <summary>
    ''' Previously displayed keys, newest at the end; cmdBack is enabled exactly while this is
    ''' non-empty.
    ''' </summary>
    Private mHistory As New List(Of ItemTypeKey)
    ''' <summary>
    ''' Key currently drawn; Nothing before the first display, after Back, or after its item type is
    ''' deleted.
    ''' </summary>
    Private mCurrentItemTypeKey As ItemTypeKey

    ''' <summary>
    ''' Settings name under which Display stores the last shown key, in its ToString form, for
    ''' Initialise to restore.
    ''' </summary>
    Public Const SETTING_NAME_LASTITEMTYPEKEY As String = "ValidLinkExplorer_LastItemTypeKey"

    Public Sub Initialise()
        ' Headers stay hidden until the canvas reports its layout through LayoutComplete.
        ParentHeader.Visible = False
        PeerHeader.Visible = False
        ChildHeader.Visible = False

        cboItemTypes.Items.Clear()
        cboItemTypes.SortStyle = ValueListSortStyle.Ascending
        cmdBack.Enabled = False

        '
        ' Populate and select the last ItemTypeKey
        '
        Dim lstrLastItemTypeKey As String = gzSettings.GetString(SETTING_NAME_LASTITEMTYPEKEY, "")
        Dim lInitialItemTypeKey As ItemTypeKey = Nothing
        ' An empty setting means nothing was saved, so no initial entry is selected.
        If lstrLastItemTypeKey <> "" Then
            lInitialItemTypeKey = New ItemTypeKey(lstrLastItemTypeKey)
        End If

        Dim linitialItemTypeViewValueListItem As ValueListItem = Nothing

        For Each lItemType As ItemType In gzSession.Cache.CITypes.RawItemTypes
            ' Each item type gives a base entry, plus a version entry if versionable; for example,
            ' a versionable type named "Server" yields "Server" and "Server Version", whose keys
            ' differ only in the version flag.
            Dim lItemTypeKey As New ItemTypeKey(lItemType.ObjectID, False) ' Base Itemtype

            Dim lValueListItem As ValueListItem = cboItemTypes.Items.Add(lItemTypeKey, lItemType.Name)
            If Not lInitialItemTypeKey Is Nothing Then
                If lItemTypeKey.Equals(lInitialItemTypeKey) Then
                    linitialItemTypeViewValueListItem = lValueListItem
                End If
            End If

            If lItemType.IsVersionable Then
                lItemTypeKey = New ItemTypeKey(lItemType.ObjectID, True) ' Version Itemtype
                lValueListItem = cboItemTypes.Items.Add(lItemTypeKey, lItemType.Name & " Version")
                If Not lInitialItemTypeKey Is Nothing Then
                    If lItemTypeKey.Equals(lInitialItemTypeKey) Then
                        linitialItemTypeViewValueListItem = lValueListItem
                    End If
                End If
            End If
        Next

        ' Display is reached only from the ValueChanged handler, so selecting the saved entry is
        ' what draws the first diagram; if the saved type no longer exists, nothing is selected or
        ' drawn.
        If Not linitialItemTypeViewValueListItem Is Nothing Then
            cboItemTypes.SelectedItem = linitialItemTypeViewValueListItem
        End If
    End Sub
    Private Sub Display(rItemTypeKey As ItemTypeKey)
        ' Keys whose item type is no longer in the cache are ignored: nothing is drawn, and
        ' history and the saved setting are unchanged.
        If gzSession.Cache.CITypes.Exists(rItemTypeKey.ItemTypeId) Then
            ' The previous key is pushed only if there is one; cmdBack_Click clears it beforehand
            ' so going back does not grow the history.
            If Not mCurrentItemTypeKey Is Nothing Then
                mHistory.Add(mCurrentItemTypeKey)
                cmdBack.Enabled = True
            End If

            ValidLinkExplorerCanvas.Draw(rItemTypeKey)

            mCurrentItemTypeKey = rItemTypeKey

            gzSettings.SetString(SETTING_NAME_LASTITEMTYPEKEY, rItemTypeKey.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Linear search using ItemTypeKey.Equals; if no entry matches, the selection and drawing stay
    ''' as they were.
    ''' </summary>
    Private Sub SelectItem(ritemTypeKey As ItemTypeKey)
        For Each lItem As ValueListItem In cboItemTypes.Items
            If DirectCast(lItem.DataValue, ItemTypeKey).Equals(ritemTypeKey) Then
                cboItemTypes.SelectedItem = lItem
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Canvas clicks are routed through the combo so its text, the history and the saved setting
    ''' all update via the same ValueChanged path.
    ''' </summary>
    Private Sub ValidLinkExplorer_ItemTypeSelected(rItemTypeKey As ItemTypeKey) Handles ValidLinkExplorerCanvas.ItemTypeSelected
        SelectItem(rItemTypeKey)
    End Sub
    Private Sub cboItemTypes_ValueChanged(sender As Object, e As EventArgs) Handles cboItemTypes.ValueChanged
        Try
            Display(cboItemTypes.SelectedItem.DataValue)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        Try
            ' The button is enabled only while the history is non-empty, so the last index is
            ' valid here.
            Dim lLastItemTypeKey As ItemTypeKey = mHistory(mHistory.Count - 1)
            mHistory.RemoveAt(mHistory.Count - 1)
            If mHistory.Count = 0 Then
                cmdBack.Enabled = False
            End If
            ' Clearing the current key stops Display from pushing the page being left back onto
            ' the history.
            mCurrentItemTypeKey = Nothing
            SelectItem(lLastItemTypeKey)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only item-type changes touch the combo and history; every change, of any type, still
        ' reaches the canvas at the end.
        Select Case rstrObjID.GetCimeraObjectTypeFromObjectId
            Case CimeraObjectType.ItemType
                Select Case reAction
                    Case ObjectAction.Create
                        Dim lItemType As ItemType = rzCimeraObject
                        Dim lItemTypeKey As New ItemTypeKey(lItemType.ObjectID, False) ' Base Itemtype
                        cboItemTypes.Items.Add(lItemTypeKey, lItemType.Name)
                        If lItemType.IsVersionable Then
                            lItemTypeKey = New ItemTypeKey(lItemType.ObjectID, True) ' Version Itemtype
                            cboItemTypes.Items.Add(lItemTypeKey, lItemType.Name & " Version")
                        End If


                    Case ObjectAction.Update
                        Dim lposItemType As ItemType = rzCimeraObject
                        For Each lItemTypeItem As ValueListItem In cboItemTypes.Items
                            Dim lItemTypeKey As ItemTypeKey = DirectCast(lItemTypeItem.DataValue, ItemTypeKey)
                            ' This matches both the base and the version entry of the renamed type
                            ' by ID, and re-adds the " Version" suffix to the version one.
                            If lItemTypeKey.ItemTypeId = rstrObjID Then
                                lItemTypeItem.DisplayText = lposItemType.Name
                                If lItemTypeKey.IsVersion Then
                                    lItemTypeItem.DisplayText &= " Version"
                                End If

                            End If
                        Next

                    Case ObjectAction.Delete
                        '
                        ' Remove the Version itemtype and/or Base Itemtype
                        '
                        For lint As Integer = cboItemTypes.Items.Count - 1 To 0 Step -1
                            If DirectCast(cboItemTypes.Items(lint).DataValue, ItemTypeKey).ItemTypeId = rstrObjID Then
                                cboItemTypes.Items.RemoveAt(lint)
                            End If
                        Next
                        '
                        ' Remove the Version itemtype and/or Base Itemtype from history
                        '
                        For lint As Integer = mHistory.Count - 1 To 0 Step -1
                            If mHistory(lint).ItemTypeId = rstrObjID Then
                                mHistory.RemoveAt(lint)
                            End If
                        Next
                        ' Forgetting the deleted current key stops the next Display from pushing
                        ' it into the history.
                        If Not mCurrentItemTypeKey Is Nothing AndAlso mCurrentItemTypeKey.ItemTypeId = rstrObjID Then
                            mCurrentItemTypeKey = Nothing
                        End If
                        If mHistory.Count = 0 Then
                            cmdBack.Enabled = False
                        End If

                End Select
        End Select

        ValidLinkExplorerCanvas.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
    End Sub

    Private Sub ValidLinkExplorerCanvas_LayoutComplete(rDisplayingParents As Boolean, rDisplayingPeers As Boolean, rDisplayingChildren As Boolean) Handles ValidLinkExplorerCanvas.LayoutComplete
        ' Each header is shown only for a section the canvas actually laid out.
        ParentHeader.Visible = rDisplayingParents
        PeerHeader.Visible = rDisplayingPeers
        ChildHeader.Visible = rDisplayingChildren
    End Sub

    Private Sub ValidLinkExplorerCanvas_Resize(sender As Object, e As EventArgs) Handles ValidLinkExplorerCanvas.Resize
        Try
            ' Keeps the header strip the same width as the canvas, so the headers line up with the
            ' columns drawn below them.
            pnlHeaders.Width = ValidLinkExplorerCanvas.Width
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
