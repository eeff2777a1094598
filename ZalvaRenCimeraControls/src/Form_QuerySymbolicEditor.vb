Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits one query symbolic: its name (written [Name] in the query), the prompt the user
''' answers, and for item symbolics the item type offered, an optional condition on its items and
''' whether the query appears on the context menu of such items.
''' </summary>
Public Class Form_QuerySymbolicEditor

    Private mzExistingNames As KeyList
    Private mstrOriginalName As String

    ''' <summary>
    ''' rzSymbolic is Nothing for a new symbolic. On OK it holds the edited symbolic; otherwise it
    ''' is left as it was. Names in rzExistingNames, other than the symbolic's own, are refused.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rzSymbolic As QuerySymbolic, ByVal rzExistingNames As KeyList) As DialogResult
        ' The form is still undisposed inside this block, so GetSymbolicFromScreen can read its
        ' controls. rzSymbolic is replaced only when the result is OK.
        Using frm As New Form_QuerySymbolicEditor
            frm.Initialise(rzSymbolic, rzExistingNames)
            Dim leResult As DialogResult = frm.ShowDialog()
            If leResult = DialogResult.OK Then rzSymbolic = frm.GetSymbolicFromScreen()
            Return leResult
        End Using
    End Function

    Private Sub Initialise(ByVal rzSymbolic As QuerySymbolic, ByVal rzExistingNames As KeyList)
        ' A Nothing list is swapped for an empty one, so the duplicate check in cmdOK_Click needs
        ' no null test.
        mzExistingNames = If(rzExistingNames, New KeyList)

        cboType.Items.Clear()
        ' The combo holds the enum values themselves, so GetSymbolicType can cast SelectedItem
        ' straight back.
        For Each leType As QuerySymbolic.SymbolicType In [Enum].GetValues(GetType(QuerySymbolic.SymbolicType))
            cboType.Items.Add(leType)
        Next
        cboItemType.Items.Clear()
        For Each lzType As ItemType In gzSession.Cache.CITypes
            cboItemType.Items.Add(New ItemTypeEntry(lzType))
        Next

        If rzSymbolic Is Nothing Then
            Me.Text = "New Symbolic"
            mstrOriginalName = ""
            ' A new symbolic starts as Text, which leaves the item fields disabled until another
            ' type is chosen.
            cboType.SelectedItem = QuerySymbolic.SymbolicType.Text
        Else
            Me.Text = "Edit Symbolic " & rzSymbolic.Name
            mstrOriginalName = rzSymbolic.Name
            txtName.Text = rzSymbolic.Name
            txtPrompt.Text = rzSymbolic.UserPrompt
            cboType.SelectedItem = rzSymbolic.Type
            chkContextMenu.Checked = rzSymbolic.IsContextMenuEnabled
            ' An item symbolic's WhereCondition holds the type ID, optionally followed by " WHERE
            ' condition", in the form GetSymbolicFromScreen builds.
            If rzSymbolic.Type <> QuerySymbolic.SymbolicType.Text Then
                Dim lstrTypeID As String = rzSymbolic.GetItemTypeId
                ' If no cached type has the stored ID, nothing is selected, and OK is refused
                ' until one is picked.
                For Each lzEntry As ItemTypeEntry In cboItemType.Items
                    If lzEntry.ItemType.ObjectID = lstrTypeID Then cboItemType.SelectedItem = lzEntry
                Next
                ' The condition after the type, without its WHERE.
                Dim lstrRest As String = rzSymbolic.WhereCondition.Trim.Substring(lstrTypeID.Length).Trim
                ' For example, a condition "T1 WHERE x = 1" with type ID "T1" leaves "WHERE x =
                ' 1", and removing the six characters of "WHERE " gives "x = 1".
                If lstrRest.StartsWith("WHERE ", StringComparison.OrdinalIgnoreCase) Then lstrRest = lstrRest.Substring(6).Trim
                txtWhere.Text = lstrRest
            End If
        End If
        ' This runs even if setting the selection raised no change event, so the enabled state
        ' always matches the loaded type.
        SetItemFieldsStatus()
    End Sub

    Private Function GetSymbolicType() As QuerySymbolic.SymbolicType
        Return CType(cboType.SelectedItem, QuerySymbolic.SymbolicType)
    End Function

    Private Sub SetItemFieldsStatus()
        ' Text symbolics take only a name and a prompt. Any other type also uses the item type,
        ' the condition and the context menu flag.
        Dim lblnItem As Boolean = (GetSymbolicType() <> QuerySymbolic.SymbolicType.Text)
        cboItemType.Enabled = lblnItem
        txtWhere.Enabled = lblnItem
        chkContextMenu.Enabled = lblnItem
    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.SelectedIndexChanged
        SetItemFieldsStatus()
    End Sub

    Private Function GetSymbolicFromScreen() As QuerySymbolic
        Dim leType As QuerySymbolic.SymbolicType = GetSymbolicType()
        If leType = QuerySymbolic.SymbolicType.Text Then
            ' Any values left in the disabled item controls are ignored, so a Text symbolic has an
            ' empty condition and no context menu.
            Return New QuerySymbolic(txtName.Text.Trim, leType, txtPrompt.Text.Trim, "", False)
        End If
        ' This relies on cmdOK_Click having refused a non-Text type with no item type selected.
        ' The result, such as "T1 WHERE x = 1", is what Initialise splits apart again.
        Dim lstrCondition As String = CType(cboItemType.SelectedItem, ItemTypeEntry).ItemType.ObjectID
        If txtWhere.Text.Trim <> "" Then lstrCondition &= " WHERE " & txtWhere.Text.Trim
        Return New QuerySymbolic(txtName.Text.Trim, leType, txtPrompt.Text.Trim, lstrCondition, chkContextMenu.Checked)
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            ErrorProvider1.Clear()
            Dim lstrName As String = txtName.Text.Trim
            ' Brackets are refused because the name is written inside [ ] in the query.
            If lstrName = "" OrElse lstrName.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
                ErrorProvider1.SetError(txtName, "A name is required, without [ or ].")
                Exit Sub
            End If
            ' The comparison ignores case. A match with the symbolic's own original name passes,
            ' so renaming "Site" to "SITE" is accepted.
            For Each lstrExisting As String In mzExistingNames
                If String.Equals(lstrExisting, lstrName, StringComparison.OrdinalIgnoreCase) AndAlso
                   Not String.Equals(lstrExisting, mstrOriginalName, StringComparison.OrdinalIgnoreCase) Then
                    ErrorProvider1.SetError(txtName, "There is already a symbolic of this name.")
                    Exit Sub
                End If
            Next
            If GetSymbolicType() <> QuerySymbolic.SymbolicType.Text AndAlso cboItemType.SelectedItem Is Nothing Then
                ErrorProvider1.SetError(cboItemType, "The item type offered is required.")
                Exit Sub
            End If
            ' Setting DialogResult ends ShowDialog, and only then does DisplayModal build the
            ' symbolic from the screen.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' On an error the form stays open with its entries intact.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        CloseDialog(Me, DialogResult.Cancel)
    End Sub

    ''' <summary>
    ''' An item type as shown in the combo.
    ''' </summary>
    Private Class ItemTypeEntry
        Public ReadOnly ItemType As ItemType
        Public Sub New(ByVal rzItemType As ItemType)
            ItemType = rzItemType
        End Sub
        ''' <summary>
        ''' The combo displays ToString, so users see the type name while SelectedItem keeps the
        ''' ItemType whose ObjectID is stored.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ItemType.Name
        End Function
    End Class

End Class
