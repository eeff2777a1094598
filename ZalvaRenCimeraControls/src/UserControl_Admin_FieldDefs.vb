' Shows an ordered list of field definitions in a list view and lets the user create, update,
' delete, display and reorder them through a modal dialog, unless the control is read-only. The
' collection mzFieldDefs holds the definitions. Adds, updates and deletes change it first, and
' then PopulateFieldDefsListview rebuilds every row from it, so row order follows collection
' order. Moves shift the selected row and then swap the matching collection entries. After a
' create, update or delete, SortOutScreenAfterUpdates makes the parent section set refresh its
' local field rules and form display items and resize. Initialise must run first, since it sets
' the parent, the modes and the columns that the other methods rely on.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_FieldDefs
    Implements IUpdateHandler


    ''' <summary>
    ''' Raised on every double-click of the list by a separate handler, whatever
    ''' mblnDoubleClickOpenItem is set to.
    ''' </summary>
    Public Event FieldDefDoubleClick()
    ''' <summary>
    ''' Raised after a selection change that leaves no row selected.
    ''' </summary>
    Public Event FieldDefNoneSelected()
    Public Event FieldDefOneSelected()

    ''' <summary>
    ''' The definitions in display order. Initialise and ClearFieldDefs replace it with a new
    ''' collection, so a reference returned earlier by GetFieldDefs stops following this control
    ''' after either call.
    ''' </summary>
    Private mzFieldDefs As New FieldDefCollection
    Private mzParentFieldSectionSet As UserControl_Admin_FieldSectionSet
    Private mblnReadOnly As Boolean
    ''' <summary>
    ''' Chooses which cache lookup fills the "Defined on" column and is passed on to the field
    ''' definition dialog.
    ''' </summary>
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
    ''' <summary>
    ''' When Inherited, this forces read-only, draws rows in blue and keeps the collection from
    ''' being passed to the dialog.
    ''' </summary>
    Private meInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal
    ''' <summary>
    ''' Set to True only while PopulateFieldDefsListview is rebuilding the rows.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False
    ''' <summary>
    ''' When False, a double-click does not open the display or update dialog, though
    ''' FieldDefDoubleClick is still raised.
    ''' </summary>
    Private mblnDoubleClickOpenItem As Boolean

    Public Sub Initialise( _
                            ByVal rstrHeaderText As String, _
                            ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                            ByVal rzParentFieldSectionSet As UserControl_Admin_FieldSectionSet, _
                            ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                            ByVal rblnReadOnly As Boolean, _
                            ByVal rblnDoubleClickOpenItem As Boolean)

        'ABSTRACT - Set this UserControl screen running.

        mzFieldDefs = New FieldDefCollection
        meInheritedOrLocal = reInheritedOrLocal
        ' Read-only either when the caller asks for it or when the definitions are inherited.
        mblnReadOnly = rblnReadOnly Or (meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited)
        meItemVersionLink = reItemVersionLink
        mzParentFieldSectionSet = rzParentFieldSectionSet
        mblnDoubleClickOpenItem = rblnDoubleClickOpenItem


        ' Sorting stays off because the move, update and delete code treats a row's index as its
        ' place in mzFieldDefs.
        lvwList.IsSortOnColumnClickEnabled = False
        lvwList.Sorting = System.Windows.Forms.SortOrder.None

        lblHeader.Text = rstrHeaderText
        lblHeader.Dock = System.Windows.Forms.DockStyle.Fill

        ' With no header text the header panel collapses to zero height. The fields panel is
        ' always collapsed.
        If lblHeader.Text = "" Then
            pnlHeader.Height = 0
        End If
        pnlFields.Height = 0

        InitialiseListView()

        lvwList.Dock = System.Windows.Forms.DockStyle.Fill

        ' No row is selected yet, so this leaves only Create enabled.
        SetButtonVisibilities()

    End Sub

    Private Sub InitialiseListView()

        lvwList.Items.Clear()
        lvwList.Columns.Clear()

        ' Column order must match the order in which LoadFieldDef adds the name and its ten
        ' subitems, ending with ID.
        lvwList.Columns.Add("Field Name")
        lvwList.Columns.Add("Type")
        lvwList.Columns.Add("Description")
        lvwList.Columns.Add("Defined on")
        lvwList.Columns.Add("Audited")
        lvwList.Columns.Add("Aggregated")
        lvwList.Columns.Add("Range Low")
        lvwList.Columns.Add("Range High")
        lvwList.Columns.Add("Text Length")
        lvwList.Columns.Add("Comments")
        lvwList.Columns.Add("ID")

        ' Single selection, because every handler reads only SelectedItems(0).
        lvwList.MultiSelect = False
        lvwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Clickable

    End Sub

    ''' <summary>
    ''' Adding one definition still rebuilds the whole list.
    ''' </summary>
    Public Sub AddFieldDef(ByVal rzFieldDef As FieldDef)

        mzFieldDefs.Add(rzFieldDef)
        PopulateFieldDefsListview()

    End Sub

    ''' <summary>
    ''' Appends every definition first, so the list is rebuilt once rather than once per item.
    ''' </summary>
    Public Sub AddFieldDefs(ByVal rzFieldDefs As FieldDefCollection)

        Dim lzFieldDef As FieldDef

        For Each lzFieldDef In rzFieldDefs
            mzFieldDefs.Add(lzFieldDef)
        Next

        PopulateFieldDefsListview()

    End Sub

    Public Sub RemoveFieldDefs(ByVal rzFieldDefs As FieldDefCollection)
        ' Remove a collection of FieldDefs from this UserControl screen.
        RemoveFieldDefs(rzFieldDefs.FieldObjIDs)
    End Sub

    Public Sub RemoveFieldDefs(ByVal rzFieldIDs As KeyList)
        ' Remove a KeyList of FieldDef ID's from this UserControl screen.
        mzFieldDefs.RemoveIfExists(rzFieldIDs)
        PopulateFieldDefsListview()
    End Sub

    ''' <summary>
    ''' A fresh collection rather than a clear, so a collection earlier handed out by GetFieldDefs
    ''' keeps its items.
    ''' </summary>
    Public Sub ClearFieldDefs()
        mzFieldDefs = New FieldDefCollection
        PopulateFieldDefsListview()
    End Sub

    Public Sub RefreshFieldDefListview()

        'Repopulate the listview
        'This should be called if a FieldDef has been changed from elsewhere - by another UserControl


        PopulateFieldDefsListview()

    End Sub

    ''' <summary>
    ''' Rebuilds all rows from mzFieldDefs between BeginUpdate and EndUpdate so the list repaints
    ''' once. Any error is shown through the error form and swallowed, which can leave only some
    ''' rows loaded. EndUpdate sits in Finally so the list is never left frozen.
    ''' </summary>
    Private Sub PopulateFieldDefsListview()

        Dim lzFieldDef As FieldDef

        Try

            mblnInternalChange_NoEvent = True

            lvwList.BeginUpdate()
            lvwList.Items.Clear()

            For Each lzFieldDef In mzFieldDefs
                LoadFieldDef(lzFieldDef)
            Next

            lvwList.ResizeColumnsToFit()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        Finally
            lvwList.EndUpdate()
        End Try

        mblnInternalChange_NoEvent = False

    End Sub

    ''' <summary>
    ''' Builds one row. Tag keeps the FieldDef object so the selection handlers can get it back.
    ''' Description, RangeLow and Comments are cut to 40 characters for display only.
    ''' </summary>
    Private Sub LoadFieldDef(ByVal rzFieldDef As FieldDef)

        Dim lzLVI As CimeraListViewItem
        Dim lzItemType As ItemType
        Dim lzItemTypeVersion As ItemType
        Dim lzLink As Link

        lzLVI = New CimeraListViewItem(rzFieldDef.Name)
        lzLVI.Tag = rzFieldDef
        lzLVI.SubItems.Add(rzFieldDef.GetFieldTypeDescription)
        lzLVI.SubItemsAddTruncated(rzFieldDef.Description, 40)
        ' The "Defined on" text is the name of the item type, item type version or link that owns
        ' this field ID in the session cache, or blank when the cache has no match.
        Select Case meItemVersionLink

            Case CimeraCommonFunctions.eItemVersionLink.Item
                lzItemType = gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rzFieldDef.ID, Nothing)
                If Not lzItemType Is Nothing Then
                    lzLVI.SubItems.Add(lzItemType.Name)
                Else
                    lzLVI.SubItems.Add("")
                End If
            Case CimeraCommonFunctions.eItemVersionLink.Version
                lzItemTypeVersion = gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rzFieldDef.ID, Nothing)
                If Not lzItemTypeVersion Is Nothing Then
                    lzLVI.SubItems.Add(lzItemTypeVersion.Name)
                Else
                    lzLVI.SubItems.Add("")
                End If
            Case Else
                lzLink = gzSession.Cache.Links.GetLinkUsingFieldDefId(rzFieldDef.ID, Nothing)
                If Not lzLink Is Nothing Then
                    lzLVI.SubItems.Add(lzLink.Name)
                Else
                    lzLVI.SubItems.Add("")
                End If
        End Select

        lzLVI.SubItems.Add(rzFieldDef.IsAudited.ToString)
        lzLVI.SubItems.Add(rzFieldDef.IsAggregate.ToString)
        lzLVI.SubItemsAddTruncated(rzFieldDef.RangeLow, 40)
        lzLVI.SubItems.Add(rzFieldDef.RangeHigh)
        lzLVI.SubItems.Add(rzFieldDef.TextLength_ToString)
        lzLVI.SubItemsAddTruncated(rzFieldDef.Comments, 40)
        lzLVI.SubItems.Add(rzFieldDef.ID)

        ' Inherited rows are drawn in blue to set them apart from local ones.
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited Then
            lzLVI.ForeColor = Color.Blue
        End If

        lvwList.Items.Add(lzLVI)

    End Sub

    ''' <summary>
    ''' Counts list rows, which equals the collection size after each rebuild, or fewer if a rebuild
    ''' failed partway.
    ''' </summary>
    Public Function Count() As Integer
        Count = lvwList.Items.Count
    End Function


    Public Function GetFieldDefs() As FieldDefCollection
        Return mzFieldDefs
    End Function

    ''' <summary>
    ''' Read-only hides the edit and move buttons but leaves Display visible. Enabling depends on
    ''' exactly one row being selected. Create is always enabled, though it is hidden when
    ''' read-only.
    ''' </summary>
    Private Sub SetButtonVisibilities()

        If mblnReadOnly Then
            cmdMoveUp1.Visible = False
            cmdMoveDown1.Visible = False
            cmdMoveUp5.Visible = False
            cmdMoveDown5.Visible = False
            cmdCreateFieldDef.Visible = False
            cmdUpdateFieldDef.Visible = False
            cmdDeleteFieldDef.Visible = False
        End If


        cmdCreateFieldDef.Enabled = True

        cmdDisplayFieldDef.Enabled = False
        cmdUpdateFieldDef.Enabled = False
        cmdDeleteFieldDef.Enabled = False

        cmdMoveUp1.Enabled = False
        cmdMoveDown1.Enabled = False
        cmdMoveUp5.Enabled = False
        cmdMoveDown5.Enabled = False

        If lvwList.SelectedItems.Count = 1 Then
            cmdDisplayFieldDef.Enabled = True
            cmdUpdateFieldDef.Enabled = True
            cmdDeleteFieldDef.Enabled = True

            cmdMoveUp1.Enabled = True
            cmdMoveDown1.Enabled = True
            cmdMoveUp5.Enabled = True
            cmdMoveDown5.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the buttons before raising the event, so a listener sees the buttons already
    ''' matching the new selection.
    ''' </summary>
    Private Sub lvwFieldDef_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwList.SelectedIndexChanged

        SetButtonVisibilities()

        Select Case lvwList.SelectedItems.Count
            Case 0
                RaiseEvent FieldDefNoneSelected()
            Case 1
                RaiseEvent FieldDefOneSelected()
        End Select

    End Sub

    ''' <summary>
    ''' One of two handlers on the same DoubleClick. This one opens the dialog, in display mode when
    ''' read-only and in update mode otherwise.
    ''' </summary>
    Private Sub lvwFieldDef_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.DoubleClick

        If Not mblnDoubleClickOpenItem Then Exit Sub

        If mblnReadOnly Then
            DisplayFieldDef()
        Else
            UpdateFieldDef()
        End If

    End Sub

    ''' <summary>
    ''' Returns the FieldDef stored in the selected row's Tag, or Nothing when no row is selected.
    ''' </summary>
    Public Function GetSelectedFieldDef() As FieldDef

        If lvwList.SelectedItems.Count = 0 Then
            Return Nothing
        End If

        GetSelectedFieldDef = lvwList.SelectedItems(0).Tag

    End Function

    Private Sub cmdDisplayFieldDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayFieldDef.Click
        DisplayFieldDef()
    End Sub

    Private Sub lvwFieldDefs_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwList.DoubleClick
        RaiseEvent FieldDefDoubleClick()
    End Sub

    Private Sub cmdCreateFieldDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFieldDef.Click
        CreateFieldDef()
    End Sub

    ''' <summary>
    ''' The dialog gets the current collection only in Local mode. On OK the new definition comes
    ''' back in lzFieldDef and is appended at the end.
    ''' </summary>
    Private Sub CreateFieldDef()
        ' Create a new FieldDef.

        Dim lzFieldDef As FieldDef = Nothing
        Dim lzFieldDefs As FieldDefCollection = Nothing

        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            lzFieldDefs = mzFieldDefs
        End If

        ' Anything other than OK leaves the collection and the screen unchanged.
        If Form_Admin_FieldDef.DisplayModal(Form_Admin_FieldDef.Mode.eAdd, meItemVersionLink, lzFieldDefs, Nothing, lzFieldDef) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        mzFieldDefs.Add(lzFieldDef)


        ' The screen is refreshed first, and then a Field display item with the new ID is added to
        ' the parent's local form display items.
        SortOutScreenAfterUpdates()

        mzParentFieldSectionSet.UC_FormDisplayItems_Local.AddFormDisplayItem(Form_Admin_FormDisplayItem.eFormDisplayItemType.Field, lzFieldDef.ID)

    End Sub


    ''' <summary>
    ''' With no selection but exactly one row, that row is selected automatically, which also fires
    ''' the selection-changed events. The dialog only displays, so its result has no effect.
    ''' </summary>
    Private Sub DisplayFieldDef()

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Definition selected")
                Exit Sub
            End If
        End If

        Dim lzFieldDef As FieldDef = lvwList.SelectedItems(0).Tag
        If Form_Admin_FieldDef.DisplayModal( _
                Form_Admin_FieldDef.Mode.eDisplay, _
                meItemVersionLink, _
                Nothing, _
                lzFieldDef, _
                Nothing) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

    End Sub

    Private Sub cmdUpdateFieldDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateFieldDef.Click

        UpdateFieldDef()

    End Sub

    ''' <summary>
    ''' Updates by replacing: the selected row's index is remembered, the old definition is removed
    ''' by ID and the new one is inserted through AddAfter with that index. The rebuilt list then
    ''' has that same row reselected and scrolled into view.
    ''' </summary>
    Private Sub UpdateFieldDef()

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Definition selected")
                Exit Sub
            End If
        End If

        Dim lzNewFieldDef As FieldDef = Nothing
        Dim lzFieldDefs As FieldDefCollection = Nothing
        Dim lzOldFieldDef As FieldDef
        Dim lintCurrentIndex As Integer


        ' As in CreateFieldDef, the collection reaches the dialog only for local definitions.
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            lzFieldDefs = mzFieldDefs
        End If
        lzOldFieldDef = lvwList.SelectedItems(0).Tag
        lintCurrentIndex = lvwList.SelectedItems(0).Index
        If Form_Admin_FieldDef.DisplayModal( _
                Form_Admin_FieldDef.Mode.eUpdate, _
                meItemVersionLink, _
                lzFieldDefs, _
                lzOldFieldDef, _
                lzNewFieldDef) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' Only runs after OK, so a cancelled edit keeps the old definition in place.
        mzFieldDefs.Remove(lzOldFieldDef.ID)
        mzFieldDefs.AddAfter(lzNewFieldDef, lintCurrentIndex)
        SortOutScreenAfterUpdates()

        lvwList.Items(lintCurrentIndex).Selected = True
        lvwList.Items(lintCurrentIndex).EnsureVisible()


    End Sub


    ''' <summary>
    ''' Uses the same auto-select rule as DisplayFieldDef. Deletion goes ahead only on a Yes answer,
    ''' and the row is then removed from the collection by ID.
    ''' </summary>
    Private Sub cmdDeleteFieldDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFieldDef.Click

        Dim lstrMessage As String

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Definition selected")
                Exit Sub
            End If
        End If

        Dim lzFieldDef As FieldDef = lvwList.SelectedItems(0).Tag


        lstrMessage = "Are you sure you want to delete the Field Definition for " & lzFieldDef.Name & "?"

        If MsgBox(lstrMessage, MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.No Then Exit Sub

        mzFieldDefs.Remove(lzFieldDef.ID)


        SortOutScreenAfterUpdates()

    End Sub


    ''' <summary>
    ''' Parent layout is suspended so the list rebuild and the two parent refreshes cause one layout
    ''' pass. The panel height is set after the refreshes, since they can change how much space is
    ''' needed.
    ''' </summary>
    Private Sub SortOutScreenAfterUpdates()

        mzParentFieldSectionSet.SuspendLayout()

        PopulateFieldDefsListview()
        mzParentFieldSectionSet.RefreshFieldRules_Local()
        mzParentFieldSectionSet.RefreshFormDisplayItems_Local()


        mzParentFieldSectionSet.SetContainingPanelHeight()
        mzParentFieldSectionSet.ResumeLayout()

    End Sub


    Private Sub cmdMoveFieldDefUp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp1.Click
        MoveFieldDefUp1()
    End Sub

    Private Sub cmdMoveFieldDefDown1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown1.Click
        MoveFieldDefDown1()
    End Sub

    ''' <summary>
    ''' Five single steps. Each step stops at the top, so a row at index 2 moves to index 0 and the
    ''' last three calls do nothing.
    ''' </summary>
    Private Sub cmdMoveFieldDefUp5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveUp5.Click

        Dim lintLoop As Integer

        For lintLoop = 1 To 5
            MoveFieldDefUp1()
        Next

    End Sub

    Private Sub cmdMoveFieldDefDown5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDown5.Click

        Dim lintLoop As Integer

        For lintLoop = 1 To 5
            MoveFieldDefDown1()
        Next

    End Sub

    ''' <summary>
    ''' The list row moves first, and then the collection entries are swapped. Swap takes positions
    ''' one higher than the list index, so moving row 3 up to row 2 calls Swap(4, 3).
    ''' </summary>
    Private Sub MoveFieldDefUp1()

        Dim lintIndex As Integer

        If lvwList.SelectedItems.Count = 0 Then
            ' With single select and no selection, the message appears once for each step of a
            ' five-step move.
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintIndex = lvwList.SelectedItems(0).Index

        ' Already the top row, so there is nothing to do.
        If lintIndex = 0 Then Exit Sub

        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)

        mzFieldDefs.Swap(lintIndex + 1, lintIndex)

        lvwList.Items(lintIndex - 1).EnsureVisible()

    End Sub

    ''' <summary>
    ''' Mirrors MoveFieldDefUp1. Moving row 3 down to row 4 calls Swap(4, 5), and the last row
    ''' cannot move down.
    ''' </summary>
    Private Sub MoveFieldDefDown1()

        Dim lintIndex As Integer

        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintIndex = lvwList.SelectedItems(0).Index

        If lintIndex = lvwList.Items.Count - 1 Then Exit Sub

        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Down)

        mzFieldDefs.Swap(lintIndex + 1, lintIndex + 2)

        ' After the move the selected row sits at lintIndex + 1, so that row is scrolled into
        ' view.
        lvwList.Items(lintIndex + 1).EnsureVisible()

    End Sub

    '' Handle an update to an object being maintained.
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub

End Class
