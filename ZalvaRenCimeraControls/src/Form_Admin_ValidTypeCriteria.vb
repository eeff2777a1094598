Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits one valid type criteria of a valid link part: the item type (and so its descendants),
''' which kinds of its objects (unversioned item, stem, version) and, optionally, the statuses
''' they must be in.
''' </summary>
Public Class Form_Admin_ValidTypeCriteria
    Inherits CimeraForm

    Private meMode As Mode
    ''' <summary>
    ''' These are the status IDs chosen so far. cmdStatuses_Click replaces the list rather than
    ''' editing it, and an empty list means any status and is shown as "(any status)".
    ''' </summary>
    Private mzStatusIDs As New KeyList

    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum

    ''' <summary>
    ''' rzOriginal is Nothing in eAdd mode. On OK rzNew holds the criteria from the screen.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As Mode, ByVal rzOriginal As ValidTypeCriteria, ByRef rzNew As ValidTypeCriteria) As DialogResult
        Using lFrm As New Form_Admin_ValidTypeCriteria
            lFrm.Initialise(reMode, rzOriginal)
            Dim lzDR As DialogResult = lFrm.ShowDialog()
            ' rzNew is written only on OK; on Cancel it keeps whatever the caller passed.
            If lzDR = DialogResult.OK Then rzNew = lFrm.GetCriteriaFromScreen()
            Return lzDR
        End Using
    End Function

    Private Sub Initialise(ByVal reMode As Mode, ByVal rzOriginal As ValidTypeCriteria)
        LoadLocationAndSize()
        meMode = reMode

        ' Only these five object kinds are offered, in this order.
        For Each leType As CIObject.CIObjectType In New CIObject.CIObjectType() {CIObject.CIObjectType.NonVersionable, CIObject.CIObjectType.Stem,
                                                                                CIObject.CIObjectType.Version, CIObject.CIObjectType.StemAndVersion,
                                                                                CIObject.CIObjectType.All}
            cboObjectType.Items.Add(leType)
        Next
        For Each lzType As ItemType In gzSession.Cache.CITypes
            cboItemType.Items.Add(New ItemTypeEntry(lzType))
        Next

        If rzOriginal Is Nothing Then
            ' A new criteria defaults to All object kinds and has no item type, so cmdOK refuses
            ' to close until a type is picked.
            cboObjectType.SelectedItem = CIObject.CIObjectType.All
        Else
            cboObjectType.SelectedItem = rzOriginal.CIObjType
            For Each lzEntry As ItemTypeEntry In cboItemType.Items
                ' If the original's item type is not in the cache, nothing is selected and OK asks
                ' for a type.
                If lzEntry.ItemType.ObjectID = rzOriginal.CITypeID Then cboItemType.SelectedItem = lzEntry
            Next
            mzStatusIDs = rzOriginal.ValidStatusList.Clone
        End If
        ' This runs in every mode, so the box shows either the status names or "(any status)".
        ShowStatuses()

        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Add Valid Type Criteria"
            Case Mode.eUpdate
                Me.Text = "Update Valid Type Criteria"
            Case Mode.eDisplay
                Me.Text = "Display Valid Type Criteria"
                cboObjectType.Enabled = False
                cboItemType.Enabled = False
                ' In display mode OK and status picking are hidden and Cancel becomes Close, but
                ' the chosen statuses are still shown.
                cmdStatuses.Visible = False
                cmdOK.Visible = False
                cmdCancel.Text = "&Close"
        End Select
    End Sub

    Private Sub ShowStatuses()
        txtStatuses.Text = If(mzStatusIDs.Count = 0, "(any status)", gzSession.Cache.Statuses.GetStatusNames(mzStatusIDs).ToString(", "))
    End Sub

    Private Function GetCriteriaFromScreen() As ValidTypeCriteria
        ' This CType relies on cmdOK_Click, which refuses OK while no item type is selected; a
        ' copy of the list is handed over so later use of this form's list does not reach the
        ' result.
        Return New ValidTypeCriteria(CType(cboObjectType.SelectedItem, CIObject.CIObjectType),
                                     CType(cboItemType.SelectedItem, ItemTypeEntry).ItemType.ObjectID, mzStatusIDs.Clone)
    End Function

    ''' <summary>
    ''' Statuses are chosen from those of the item type's lifecycle when it has one.
    ''' </summary>
    Private Sub cmdStatuses_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStatuses.Click
        Try
            Dim lzInclude As KeyList = Nothing
            Dim lzEntry As ItemTypeEntry = CType(cboItemType.SelectedItem, ItemTypeEntry)
            ' With no item type selected, or a lifecycle ID not found in the cache, lzInclude
            ' stays Nothing when it is passed to the picker.
            If lzEntry IsNot Nothing AndAlso gzSession.Cache.LifeCycles.Exists(lzEntry.ItemType.LifeCycleObjectId) Then
                lzInclude = gzSession.Cache.LifeCycles(lzEntry.ItemType.LifeCycleObjectId).GetAllStatusIDs()
            End If
            Dim lzStatuses As StatusCollection = Nothing
            ' If the picker is cancelled, mzStatusIDs and the shown text stay as they were.
            If Form_Admin_SelectSTA.DisplayModal(lzInclude, Nothing, mzStatusIDs, True, "Select Statuses",
                                                 "Select the statuses the items must be in (none: any status)", lzStatuses) <> DialogResult.OK Then Exit Sub
            ' A fresh list is built from the returned statuses, so choosing none gives an empty
            ' list, which means any status.
            mzStatusIDs = New KeyList
            For Each lzStatus As Status In lzStatuses
                mzStatusIDs.Add(lzStatus.ObjectID)
            Next
            ShowStatuses()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            ' The check comes before DialogResult is set, because setting it would close the
            ' dialog and GetCriteriaFromScreen needs a selected type.
            If cboItemType.SelectedItem Is Nothing Then
                MsgBox("Select an item type", MsgBoxStyle.OkOnly, Me.Text)
                Exit Sub
            End If
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' An item type as shown in the combo.
    ''' </summary>
    Private Class ItemTypeEntry
        Public ReadOnly ItemType As ItemType
        Public Sub New(ByVal rzItemType As ItemType)
            ItemType = rzItemType
        End Sub
        Public Overrides Function ToString() As String
            Return ItemType.Name
        End Function
    End Class

End Class
