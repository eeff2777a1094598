Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists the columns of band 0 of an UltraGrid as tickable items. A ticked item means the column is
''' shown, and an unticked item means it is hidden.
''' </summary>
Public Class UserControl_Grid_HideColumns

    Private mzUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    ''' <summary>
    ''' Call this before use. Until it runs, mzUltraGrid is Nothing and ticking an item has no
    ''' effect on any grid.
    ''' </summary>
    Public Sub Initialise(ByVal rzUltraGrid As UltraGrid)
        Me.mzUltraGrid = rzUltraGrid
        lvwGridColumns.Dock = DockStyle.Fill
        ' Overrides the designer's Ascending sort so the items keep the grid's visual column order
        ' instead of being sorted by caption.
        lvwGridColumns.Sorting = SortOrder.None
        lvwGridColumns.HeaderStyle = ColumnHeaderStyle.None

        Me.PopulateWithUltraGrid(mzUltraGrid)
        cmdMoveToStart.Enabled = False
        cmdMoveToStart.Visible = False

    End Sub

    Private Sub PopulateWithUltraGrid(ByVal rzUltraGrid As UltraGrid)
        Try
            lvwGridColumns.Items.Clear()
            lvwGridColumns.Columns.Clear()
            lvwGridColumns.Columns.Add("Column Name")

            '' process columns by visual position in the grid
            '' to simplify this process create a "Keyed Collection" 
            '' with the visual position being the look-up key
            '' this forces a sorting of columns by visual position
            Dim zKeyedCollection As KeyedCollection = New KeyedCollection()
            Dim zColEnum As Infragistics.Win.UltraWinGrid.ColumnEnumerator
            zColEnum = rzUltraGrid.DisplayLayout.Bands(0).Columns.GetEnumerator

            Do While (zColEnum.MoveNext())
                Dim zColn As UltraGridColumn = zColEnum.Current
                ' Keying by VisiblePosition is what lets SortByKey below put the items in the
                ' order the columns appear on screen.
                zKeyedCollection.Add(zColn, CStr(zColn.Header.VisiblePosition))
            Loop

            '' sort by the "VisualPosition"
            zKeyedCollection.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Numeric, False)

            '' base all subsequent processing on the sorted list of column keys
            For Each Key As String In zKeyedCollection.KeyList
                Dim zColn As UltraGridColumn = zKeyedCollection(Key)
                Dim strColumnCaption As String = zColn.Header.Caption
                If strColumnCaption = "" Then strColumnCaption = zColn.Key '' This allows us to pass this column's key to the grid LOV
                Dim zItm As New ListViewItem(strColumnCaption)
                ' Tag holds the column key. ItemCheck and Move to Start use it to find the grid
                ' column, because the caption shown may differ from the key.
                zItm.Tag = zColn.Key
                zItm.Checked = Not zColn.Hidden
                lvwGridColumns.Items.Add(zItm)
            Next

            lvwGridColumns.ResizeColumnsToFit()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the tick changes, so the new state is read from e.NewValue and not
    ''' from the item.
    ''' </summary>
    Private Sub lvwGridColumns_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwGridColumns.ItemCheck
        Try
            If mzUltraGrid Is Nothing Then Exit Sub
            If mzUltraGrid.DisplayLayout Is Nothing Then Exit Sub

            Dim nIndex As Integer = e.Index
            Dim strColumn As String = CStr(lvwGridColumns.Items(nIndex).Tag)

            If e.NewValue = CheckState.Checked Then
                mzUltraGrid.DisplayLayout.Bands(0).Columns(strColumn).Hidden = False
            Else
                mzUltraGrid.DisplayLayout.Bands(0).Columns(strColumn).Hidden = True
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click
        Try
            lvwGridColumns.CheckAll()                                       ' check all columns...

            For Each zItm As ListViewItem In lvwGridColumns.Items
                ' Unticking this item raises ItemCheck, which hides the grid column again after
                ' the check-all.
                If CStr(zItm.Tag) = "CIMERA_GRID_ID" Then
                    zItm.Checked = False                                    ' ... except the grid cim-id column
                End If
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdUnSelectAll_Click(sender As Object, e As EventArgs) Handles cmdUnSelectAll.Click
        Try
            lvwGridColumns.UnCheckAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdMoveToStart_Click(sender As Object, e As EventArgs) Handles cmdMoveToStart.Click
        Try
            If mzUltraGrid Is Nothing Then Exit Sub
            If mzUltraGrid.DisplayLayout Is Nothing Then Exit Sub

            '' get selected columns
            '' these need to be sorted so that the LOWEST visual position comes back first
            Dim zKeyLst As KeyList = New KeyList
            For Each zListItem As ListViewItem In lvwGridColumns.SelectedItems
                Dim strColumn As String = CStr(zListItem.Tag)
                zKeyLst.Add(strColumn)
            Next
            zKeyLst.Reverse()

            '' set selected columns to zero
            For Each strColumn As String In zKeyLst
                mzUltraGrid.DisplayLayout.Bands(0).Columns(strColumn).Header.VisiblePosition = 0
            Next

            '' visually move each selected item up to the start of the list
            For nCount As Integer = 1 To lvwGridColumns.SelectedItems(0).Index
                lvwGridColumns.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)
            Next

            '' ensure all moved items are checked
            lvwGridColumns.CheckAllSelected()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
