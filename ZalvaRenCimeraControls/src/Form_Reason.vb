Imports ZalvaRen.Cimera.Common

''' <summary>
''' Collects the reason an update, delete or promote asks for: a comment and the items (of the
''' item type's reason types) the change is made for. The reason rule, when there is one, says
''' which of the two must be given.
''' </summary>
Public Class Form_Reason

    Private mzItemType As ItemType
    Private mzReasonRule As ReasonRule
    ''' <summary>
    ''' This is not used here except to pass on to the item selection dialog opened by
    ''' cmdAddItems_Click.
    ''' </summary>
    Private mzContextList As ContextList
    ''' <summary>
    ''' These are the reason items in list order. The rows of lstItems mirror this list index by
    ''' index, which cmdRemoveItem_Click relies on.
    ''' </summary>
    Private mzReasonCIs As New List(Of SimpleObjectSpec)

    Public Shared Function DisplayModal(ByVal rstrItemTypeID As String, ByRef rzReasonInfo As ReasonInfo, ByVal rzReasonRule As ReasonRule, ByVal rzContextList As ContextList) As DialogResult
        ' This overload looks up the item type by ID in the session cache, then delegates to the
        ' overload that takes the type.
        Return DisplayModal(gzSession.Cache.CITypes(rstrItemTypeID), rzReasonInfo, rzReasonRule, rzContextList)
    End Function

    ''' <summary>
    ''' On OK rzReasonInfo holds the reason given, or Nothing when it was cleared; on Cancel it is
    ''' left as it was.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rzItemType As ItemType, ByRef rzReasonInfo As ReasonInfo, ByVal rzReasonRule As ReasonRule, ByVal rzContextList As ContextList) As DialogResult
        Using frm As New Form_Reason
            frm.Initialise(rzItemType, rzReasonInfo, rzReasonRule, rzContextList)
            Dim leResult As DialogResult = frm.ShowDialog()
            ' GetReasonInfo is read before Using disposes the form. On Cancel, rzReasonInfo is not
            ' touched.
            If leResult = DialogResult.OK Then rzReasonInfo = frm.GetReasonInfo()
            Return leResult
        End Using
    End Function

    Private Sub Initialise(ByVal rzItemType As ItemType, ByVal rzReasonInfo As ReasonInfo, ByVal rzReasonRule As ReasonRule, ByVal rzContextList As ContextList)
        mzItemType = rzItemType
        mzReasonRule = rzReasonRule
        mzContextList = rzContextList

        Me.Text = "Reason for the change to " & rzItemType.Name
        ' With no rule the reason is optional, and the label keeps its default colour.
        If rzReasonRule Is Nothing Then
            lblRule.Text = "A reason may be given."
        Else
            ' For example, a rule requiring both gives "A reason is required, with a comment,
            ' naming at least one item." A rule requiring neither gives "A reason is required."
            lblRule.Text = "A reason is required" &
                           If(rzReasonRule.IsCommentRequired, ", with a comment", "") &
                           If(rzReasonRule.IsCIRequired, ", naming at least one item", "") & "."
            lblRule.ForeColor = Color.Red
        End If

        ' Items may be named only from the item type's reason types.
        cboReasonType.Items.Clear()
        For Each lstrTypeID As String In rzItemType.ReasonTypeObjectIDs
            ' Reason type IDs absent from the cache are skipped silently.
            If gzSession.Cache.CITypes.Exists(lstrTypeID) Then cboReasonType.Items.Add(New ReasonTypeEntry(gzSession.Cache.CITypes(lstrTypeID)))
        Next
        If cboReasonType.Items.Count > 0 Then cboReasonType.SelectedIndex = 0
        ' The combo is disabled when it offers only one type, since there is nothing to choose.
        ' Adding items is impossible when there are no reason types.
        cboReasonType.Enabled = cboReasonType.Items.Count > 1
        cmdAddItems.Enabled = cboReasonType.Items.Count > 0

        If rzReasonInfo IsNot Nothing Then
            txtReason.Text = rzReasonInfo.ReasonText
            ' The caller's items are copied into this form's own list, so adding or removing items
            ' here does not change the caller's ReasonInfo list, and Cancel discards the edits.
            mzReasonCIs.AddRange(rzReasonInfo.ReasonCIInfos)
        End If
        ShowReasonCIs()
    End Sub

    Private Sub ShowReasonCIs()
        ' The list is rebuilt in full from mzReasonCIs each time, keeping row indexes aligned with
        ' the list.
        lstItems.Items.Clear()
        For Each lzSpec As SimpleObjectSpec In mzReasonCIs
            lstItems.Items.Add(gzSession.Cache.ResolveObjectReferences(lzSpec.ObjectSpec))
        Next
        ' Clearing the rows drops any selection, so Remove stays off until
        ' lstItems_SelectedIndexChanged sees a new one.
        cmdRemoveItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Nothing when neither a comment nor an item was given.
    ''' </summary>
    Private Function GetReasonInfo() As ReasonInfo
        ' A comment of only spaces counts as empty. OK with nothing given therefore clears the
        ' caller's reason to Nothing.
        If txtReason.Text.Trim = "" AndAlso mzReasonCIs.Count = 0 Then Return Nothing
        Return New ReasonInfo(txtReason.Text.Trim, mzReasonCIs)
    End Function

    Private Sub cmdAddItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddItems.Click
        Try
            Dim lzEntry As ReasonTypeEntry = CType(cboReasonType.SelectedItem, ReasonTypeEntry)
            ' The entry is Nothing when the item type has no reason types in the cache.
            If lzEntry Is Nothing Then Exit Sub
            Dim lzSelected As LiveObjects = Nothing
            ' This offers a multiple selection limited to the chosen reason type. If the selection
            ' dialog is cancelled, the list is unchanged.
            If Form_CISelect.DisplayModal(Form_CISelect.DisplayMode.CI, Form_CISelect.eSelectType.Multi, Form_CISelect.eListType.ListAllItems,
                                          Nothing, Nothing, lzEntry.ItemType.ObjectID, Nothing, "",
                                          "Select Reason Items", "Select the " & lzEntry.ItemType.Name & " items the change is made for",
                                          "Reason", True, lzSelected, mzContextList) <> DialogResult.OK Then Exit Sub
            For Each lstrObjectID As String In lzSelected.KeyList
                ' Items already named are skipped by comparing ObjectSpec with the object ID, so
                ' choosing one item twice keeps a single entry.
                If Not mzReasonCIs.Exists(Function(lz) lz.ObjectSpec = lstrObjectID) Then mzReasonCIs.Add(New SimpleObjectSpec(lstrObjectID))
            Next
            ShowReasonCIs()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdRemoveItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemoveItem.Click
        Try
            If lstItems.SelectedIndex < 0 Then Exit Sub
            ' Removing by the selected index works because the rows match mzReasonCIs in order.
            mzReasonCIs.RemoveAt(lstItems.SelectedIndex)
            ShowReasonCIs()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lstItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstItems.SelectedIndexChanged
        cmdRemoveItem.Enabled = lstItems.SelectedIndex >= 0
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            ' The rule is checked here so the caller is never handed a reason it will refuse.
            If mzReasonRule IsNot Nothing Then
                ' The comment is checked before the items, so only the first unmet requirement is
                ' reported at a time.
                If mzReasonRule.IsCommentRequired AndAlso txtReason.Text.Trim = "" Then
                    MsgBox("A comment is required", MsgBoxStyle.OkOnly, "Reason")
                    txtReason.Focus()
                    Exit Sub
                End If
                ' No control is focused here, because items are added through the Add button
                ' rather than typed.
                If mzReasonRule.IsCIRequired AndAlso mzReasonCIs.Count = 0 Then
                    MsgBox("At least one item must be named", MsgBoxStyle.OkOnly, "Reason")
                    Exit Sub
                End If
            End If
            ' Setting DialogResult ends ShowDialog, and DisplayModal then reads the reason from
            ' the form.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            ' This returns Cancel, and DisplayModal then leaves the caller's reason as it was.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' A reason item type as shown in the combo.
    ''' </summary>
    Private Class ReasonTypeEntry
        Public ReadOnly ItemType As ItemType
        Public Sub New(ByVal rzItemType As ItemType)
            ItemType = rzItemType
        End Sub
        ''' <summary>
        ''' The combo displays ToString, so users see the type name while SelectedItem keeps the
        ''' ItemType whose ObjectID limits the item selection.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ItemType.Name
        End Function
    End Class

End Class
