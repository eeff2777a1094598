Imports ZalvaRen.Cimera.Common

''' <summary>
''' Picks valid links with a direction ("VLK:n:F" or "VLK:n:B") from the keys offered. Each is
''' shown as the types at its source end, the link text read in that direction and the types at
''' its target end.
''' </summary>
Public Class Form_Admin_SelectVLKKey
    Inherits CimeraForm

    ''' <summary>
    ''' Keys in rzKeysToExclude are not offered. rzSelectedKeys is replaced only on OK.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rzKeys As KeyList,
                                        ByVal rzKeysToExclude As KeyList,
                                        ByVal rblnMultiSelect As Boolean,
                                        ByVal rstrTitleBarText As String,
                                        ByVal rstrHeaderText As String,
                                        ByRef rzSelectedKeys As KeyList) As DialogResult
        ' When ShowDialog returns, the modal form is hidden but not yet disposed, so its selection
        ' can still be read inside the Using block before the form is disposed.
        Using lFrm As New Form_Admin_SelectVLKKey
            lFrm.Initialise(rzKeys, rzKeysToExclude, rblnMultiSelect, rstrTitleBarText, rstrHeaderText)
            Dim lzDR As DialogResult = lFrm.ShowDialog()
            ' On Cancel or close, the caller's rzSelectedKeys is left untouched. On OK it is
            ' replaced by a new KeyList with one key per selected row, so two selected rows give
            ' two keys.
            If lzDR = DialogResult.OK Then rzSelectedKeys = lFrm.GetSelectedKeys()
            Return lzDR
        End Using
    End Function

    Private Sub Initialise(ByVal rzKeys As KeyList, ByVal rzKeysToExclude As KeyList, ByVal rblnMultiSelect As Boolean,
                           ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String)
        LoadLocationAndSize()
        Me.Text = rstrTitleBarText
        lblHeaderText.Text = rstrHeaderText
        ' With no header text the label is collapsed, and the list takes the space.
        If rstrHeaderText = "" Then lblHeaderText.Height = 0

        lvwKeys.MultiSelect = rblnMultiSelect
        ' Clearing first keeps exactly five columns, matching the text plus four sub-items that
        ' BuildItem adds to every row.
        lvwKeys.Columns.Clear()
        lvwKeys.Columns.Add("Valid Link")
        lvwKeys.Columns.Add("From")
        lvwKeys.Columns.Add("Link")
        lvwKeys.Columns.Add("To")
        lvwKeys.Columns.Add("Key")

        If rzKeys IsNot Nothing Then
            For Each lstrKey As String In rzKeys
                ' A key is dropped only when rzKeysToExclude contains that key string. With
                ' rzKeysToExclude Nothing, every key is offered, and a key that appears twice in
                ' rzKeys gives two rows.
                If rzKeysToExclude Is Nothing OrElse Not rzKeysToExclude.Contains(lstrKey) Then lvwKeys.Items.Add(BuildItem(lstrKey))
            Next
        End If
        lvwKeys.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' No row is selected yet, so OK starts disabled until SelectedIndexChanged reports a
        ' selection.
        SetOkButtonStatus()
    End Sub

    Private Function BuildItem(ByVal rstrKey As String) As ListViewItem
        Dim lzKey As New ValidLinkKey(rstrKey)
        Dim lzItem As ListViewItem

        If gzSession.Cache.ValidLinks.Exists(lzKey.Id) Then
            Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks(lzKey.Id)
            ' The link's object ID is the fallback text when the link itself is not in the cache.
            Dim lstrLinkText As String = lzValidLink.LinkObjectID
            If gzSession.Cache.Links.Exists(lzValidLink.LinkObjectID) Then
                Dim lzLink As Link = gzSession.Cache.Links(lzValidLink.LinkObjectID)
                ' Any direction other than Forward shows the link's backward text, so the Link
                ' column reads in the key's direction.
                lstrLinkText = If(lzKey.Direction = ValidLink.Direction.Forward, lzLink.ForwardText, lzLink.BackwardText)
            End If
            lzItem = New ListViewItem(lzValidLink.Name)
            ' From and To are asked for with the key's direction, so they read the same way as the
            ' Link column.
            lzItem.SubItems.Add(GetTypeNames(lzValidLink.SourcePart(lzKey.Direction)))
            lzItem.SubItems.Add(lstrLinkText)
            lzItem.SubItems.Add(GetTypeNames(lzValidLink.TargetPart(lzKey.Direction)))
        Else
            ' A key not in the cache, such as a system valid link, is offered by its key alone.
            lzItem = New ListViewItem(gzSession.Cache.ResolveObjectReferences(lzKey.Id))
            ' The blank From and To keep the column positions the same as in the cached case, so
            ' the key still lands in the fifth column.
            lzItem.SubItems.Add("")
            lzItem.SubItems.Add(If(lzKey.Direction = ValidLink.Direction.Forward, "Forward", "Backward"))
            lzItem.SubItems.Add("")
        End If
        ' Both the Key column and the Tag hold the string as passed in, not one rebuilt from
        ' lzKey, so GetSelectedKeys returns exactly the keys the caller offered.
        lzItem.SubItems.Add(rstrKey)
        lzItem.Tag = rstrKey
        Return lzItem
    End Function

    ''' <summary>
    ''' Each criteria's type ID is resolved to display text and the results are joined with commas;
    ''' a part with no criteria gives an empty string.
    ''' </summary>
    Private Function GetTypeNames(ByVal rzPart As ValidLinkPart) As String
        Dim lzNames As New List(Of String)
        For Each lzCriteria As ValidTypeCriteria In rzPart.ValidLinkTypes
            lzNames.Add(gzSession.Cache.ResolveObjectReferences(lzCriteria.CITypeID))
        Next
        Return String.Join(", ", lzNames)
    End Function

    Private Function GetSelectedKeys() As KeyList
        Dim lzKeys As New KeyList
        For Each lzItem As ListViewItem In lvwKeys.SelectedItems
            lzKeys.Add(CStr(lzItem.Tag))
        Next
        Return lzKeys
    End Function

    Private Sub SetOkButtonStatus()
        ' This runs at start-up and on every selection change, so OK is enabled exactly while at
        ' least one row is selected.
        cmdOK.Enabled = lvwKeys.SelectedItems.Count > 0
    End Sub

    Private Sub lvwKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwKeys.SelectedIndexChanged
        SetOkButtonStatus()
    End Sub

    Private Sub lvwKeys_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwKeys.DoubleClick
        ' Double-click follows the same rule as the OK button. Setting DialogResult on a modal
        ' form hides it and makes ShowDialog return OK.
        If lvwKeys.SelectedItems.Count > 0 Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            ' Closing a modal form makes ShowDialog return Cancel, so DisplayModal leaves the
            ' caller's keys unchanged.
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
