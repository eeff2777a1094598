' Stands in for Infragistics.Win.UltraWinGrid.UltraGrid: a data grid over a Windows Forms
' DataGridView, bound to a DataTable/DataView/DataSet or list, with row/cell/column wrappers,
' selection, filtering, sorting, group-by, summaries, clipboard, undo/redo and print preview.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Win.UltraWinGrid

    ''' <summary>
    ''' Hosts a DataGridView under optional caption, group-by and footer labels, and maps the grid's
    ''' API onto it. Bind turns the data source into a DataView or list and builds one column per
    ''' bound property. It then syncs the band's columns, applies the layout, and raises
    ''' InitializeLayout, then InitializeRow for every row. Row wrappers live in a map keyed by
    ''' DataRow or bound item. The row order, index map and hit-test elements are cached, and
    ''' RowsChanged drops them whenever the view sorts, scrolls, resizes or its list changes. Edits
    ''' from the editor, clipboard and clear pass BeforeCellUpdate and are pushed as undo groups;
    ''' Replay sets mblnUpdating so replayed changes are not recorded again.
    ''' </summary>
    Public Class UltraGrid
        Inherits UserControl
        Implements ISupportInitialize

        Friend WithEvents View As GridView
        Private ReadOnly mzCaption As New Label With {.Dock = DockStyle.Top, .Height = 20, .Visible = False, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = SystemColors.ActiveCaption, .ForeColor = SystemColors.ActiveCaptionText}
        Private ReadOnly mzGroupByBox As New Label With {.Dock = DockStyle.Top, .Height = 22, .Visible = False, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = SystemColors.ControlDark}
        Private ReadOnly mzFooter As New Label With {.Dock = DockStyle.Bottom, .Height = 20, .Visible = False, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = SystemColors.Control}
        Private ReadOnly mzLayout As UltraGridLayout
        Private ReadOnly mzRows As RowsCollection
        Private ReadOnly mzSelected As Selected
        Private ReadOnly mzRowMap As New Dictionary(Of Object, UltraGridRow)
        Private ReadOnly mzUndo As New Stack(Of List(Of CellChange))
        Private ReadOnly mzRedo As New Stack(Of List(Of CellChange))
        Private mzRecording As List(Of CellChange)
        Private moDataSource As Object
        Private mstrDataMember As String = ""
        Private WithEvents mzDataView As DataView
        Private mzRowList As List(Of UltraGridRow)
        Private mzIndexMap As Dictionary(Of Object, Integer)
        Private mzElement As UIElement
        Private mintInit As Integer
        Private mblnUpdating As Boolean

        Public Event AfterRowFilterChanged As AfterRowFilterChangedEventHandler
        Public Event BeforeCellUpdate As BeforeCellUpdateEventHandler
        Public Event BeforePrint As CancelablePrintEventHandler
        Public Event DoubleClickCell As DoubleClickCellEventHandler
        Public Event InitializeLayout As InitializeLayoutEventHandler
        Public Event InitializeRow As InitializeRowEventHandler
        Public Event InitializePrintPreview As InitializePrintPreviewEventHandler

        Public Sub New()
            mzLayout = New UltraGridLayout(Me)
            mzRows = New RowsCollection(Me)
            mzSelected = New Selected(Me)
            View = New GridView(Me) With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .RowHeadersVisible = False, .BackgroundColor = SystemColors.Window, .EnableHeadersVisualStyles = False,
                .AllowUserToOrderColumns = True, .BorderStyle = BorderStyle.None}
            Controls.Add(View)
            Controls.Add(mzGroupByBox)
            Controls.Add(mzCaption)
            Controls.Add(mzFooter)
            UpdateMode = UpdateMode.OnRowChangeOrLostFocus
        End Sub

#Region "Properties"
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return mzLayout
            End Get
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return mzRows
            End Get
        End Property

        Public ReadOnly Property Selected As Selected
            Get
                Return mzSelected
            End Get
        End Property

        ''' <summary>
        ''' In this stub, UpdateMode is stored but nothing reads it: cell writes go straight to the
        ''' DataRow, whereas Infragistics uses it to decide when edits are committed to the data
        ''' source.
        ''' </summary>
        Public Property UpdateMode As UpdateMode

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                mzCaption.Text = value
            End Set
        End Property

        Public Overrides Property ContextMenuStrip As ContextMenuStrip
            Get
                Return MyBase.ContextMenuStrip
            End Get
            Set(ByVal value As ContextMenuStrip)
                MyBase.ContextMenuStrip = value
                View.ContextMenuStrip = value
            End Set
        End Property

        ''' <summary>A DataTable, DataView, DataSet (its first table unless DataMember names one) or list.</summary>
        Public Property DataSource As Object
            Get
                Return moDataSource
            End Get
            Set(ByVal value As Object)
                moDataSource = value
                Bind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return mstrDataMember
            End Get
            Set(ByVal value As String)
                mstrDataMember = If(value, "")
                If moDataSource IsNot Nothing Then Bind()
            End Set
        End Property

        Public Property ActiveCell As UltraGridCell
            Get
                Dim lzCell As DataGridViewCell = View.CurrentCell
                If lzCell Is Nothing Then Return Nothing
                Return CellFor(lzCell.RowIndex, lzCell.ColumnIndex)
            End Get
            Set(ByVal value As UltraGridCell)
                If value Is Nothing Then
                    View.CurrentCell = Nothing
                Else
                    value.Activate()
                End If
            End Set
        End Property

        Public Property ActiveRow As UltraGridRow
            Get
                If View.CurrentCell Is Nothing Then Return Nothing
                Return RowFor(View.CurrentCell.RowIndex)
            End Get
            Set(ByVal value As UltraGridRow)
                Dim lintIndex As Integer = If(value Is Nothing, -1, value.ViewIndex)
                ' Setting Nothing, or a row a filter hides, leaves the active row unchanged in
                ' this stub; in Infragistics, setting Nothing clears the active row.
                If lintIndex < 0 Then Return
                Dim lzColumn As DataGridViewColumn = View.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                If lzColumn IsNot Nothing Then View.CurrentCell = View.Rows(lintIndex).Cells(lzColumn.Index)
            End Set
        End Property

        Public ReadOnly Property ActiveRowScrollRegion As RowScrollRegion
            Get
                Return New RowScrollRegion(Me)
            End Get
        End Property
#End Region

#Region "Binding"
        Private Sub Bind()
            mzRowMap.Clear()
            mzUndo.Clear()
            mzRedo.Clear()
            If BindingContext Is Nothing Then BindingContext = New BindingContext
            Dim loSource As Object = moDataSource
            ' In this stub, a DataSet yields only one table; Infragistics binds its relations as
            ' child bands.
            If TypeOf loSource Is DataSet Then
                Dim lzSet As DataSet = DirectCast(loSource, DataSet)
                If mstrDataMember <> "" AndAlso lzSet.Tables.Contains(mstrDataMember) Then
                    loSource = lzSet.Tables(mstrDataMember)
                ElseIf lzSet.Tables.Count > 0 Then
                    loSource = lzSet.Tables(0)
                Else
                    loSource = Nothing
                End If
            End If
            If TypeOf loSource Is DataTable Then loSource = New DataView(DirectCast(loSource, DataTable))
            mzDataView = TryCast(loSource, DataView)
            mblnUpdating = True
            View.DataSource = Nothing
            View.Columns.Clear()
            View.AutoGenerateColumns = False
            If loSource IsNot Nothing Then
                For Each lzProperty As PropertyDescriptor In ListBindingHelper.GetListItemProperties(loSource)
                    Dim lzColumn As DataGridViewColumn = If(lzProperty.PropertyType Is GetType(Boolean), New DataGridViewCheckBoxColumn, New DataGridViewTextBoxColumn)
                    lzColumn.DataPropertyName = lzProperty.Name
                    lzColumn.Name = lzProperty.Name
                    lzColumn.HeaderText = lzProperty.DisplayName
                    lzColumn.ValueType = lzProperty.PropertyType
                    lzColumn.SortMode = DataGridViewColumnSortMode.Automatic
                    View.Columns.Add(lzColumn)
                Next
            End If
            View.DataSource = loSource
            mblnUpdating = False
            mzLayout.Bands(0).SyncColumns()
            ApplyLayout()
            RowsChanged()
            RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(mzLayout))
            For Each lzRow As UltraGridRow In mzRows
                RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(lzRow, False))
            Next
        End Sub

        Friend ReadOnly Property DataView As DataView
            Get
                Return mzDataView
            End Get
        End Property

        ''' <summary>The data object of a grid row: its DataRow when bound to a table, else the bound item.</summary>
        Private Function KeyOf(ByVal rzViewRow As DataGridViewRow) As Object
            Dim loItem As Object = rzViewRow.DataBoundItem
            If TypeOf loItem Is DataRowView Then Return DirectCast(loItem, DataRowView).Row
            If loItem Is Nothing Then Return rzViewRow
            Return loItem
        End Function

        Friend Function RowFor(ByVal rintViewIndex As Integer) As UltraGridRow
            If rintViewIndex < 0 OrElse rintViewIndex >= View.Rows.Count Then Return Nothing
            Return RowForKey(KeyOf(View.Rows(rintViewIndex)))
        End Function

        Friend Function RowForKey(ByVal roKey As Object) As UltraGridRow
            Dim lzRow As UltraGridRow = Nothing
            If Not mzRowMap.TryGetValue(roKey, lzRow) Then
                lzRow = New UltraGridRow(Me, roKey)
                mzRowMap(roKey) = lzRow
            End If
            Return lzRow
        End Function

        Friend Function CellFor(ByVal rintRow As Integer, ByVal rintColumn As Integer) As UltraGridCell
            Dim lzRow As UltraGridRow = RowFor(rintRow)
            Dim lzColumn As UltraGridColumn = mzLayout.Bands(0).ColumnFor(View.Columns(rintColumn))
            If lzRow Is Nothing OrElse lzColumn Is Nothing Then Return Nothing
            Return lzRow.Cells(lzColumn)
        End Function

        ''' <summary>Grid index of a row's data object, or -1 when it is filtered out.</summary>
        Friend Function ViewIndexOf(ByVal roKey As Object) As Integer
            If TypeOf roKey Is DataGridViewRow Then Return DirectCast(roKey, DataGridViewRow).Index
            Dim lintIndex As Integer
            If mzIndexMap IsNot Nothing AndAlso mzIndexMap.TryGetValue(roKey, lintIndex) AndAlso lintIndex < View.Rows.Count AndAlso KeyOf(View.Rows(lintIndex)) Is roKey Then Return lintIndex
            mzIndexMap = New Dictionary(Of Object, Integer)
            For Each lzViewRow As DataGridViewRow In View.Rows
                mzIndexMap(KeyOf(lzViewRow)) = lzViewRow.Index
            Next
            Return If(mzIndexMap.TryGetValue(roKey, lintIndex), lintIndex, -1)
        End Function

        ''' <summary>All rows: the shown ones in display order, then those the filters hide.</summary>
        Friend Function RowList() As List(Of UltraGridRow)
            If mzRowList IsNot Nothing Then Return mzRowList
            Dim lzList As New List(Of UltraGridRow)
            Dim lzSeen As New HashSet(Of Object)
            For Each lzViewRow As DataGridViewRow In View.Rows
                If lzViewRow.IsNewRow Then Continue For
                Dim loKey As Object = KeyOf(lzViewRow)
                lzSeen.Add(loKey)
                lzList.Add(RowForKey(loKey))
            Next
            If mzDataView IsNot Nothing Then
                For Each lzDataRow As DataRow In mzDataView.Table.Rows
                    If lzDataRow.RowState <> DataRowState.Deleted AndAlso Not lzSeen.Contains(lzDataRow) Then lzList.Add(RowForKey(lzDataRow))
                Next
            End If
            mzRowList = lzList
            Return lzList
        End Function

        ''' <summary>Drops the cached row order and hit-test elements after the rows change.</summary>
        Friend Sub RowsChanged()
            mzRowList = Nothing
            mzIndexMap = Nothing
            mzElement = Nothing
            UpdateFooter()
        End Sub

        Private Sub mzDataView_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles mzDataView.ListChanged
            RowsChanged()
        End Sub
#End Region

#Region "Layout"
        ''' <summary>Copies the layout's settings onto the DataGridView.</summary>
        Friend Sub ApplyLayout()
            If mintInit > 0 Then Return
            Dim lzOverride As UltraGridOverride = mzLayout.Bands(0).Override
            Dim lzMain As UltraGridOverride = mzLayout.Override
            Dim leClick As CellClickAction = lzOverride.Resolve(lzOverride.CellClickAction, lzMain.CellClickAction)
            View.SelectionMode = If(leClick = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            Dim leSelect As SelectType = If(leClick = CellClickAction.RowSelect, lzOverride.Resolve(lzOverride.SelectTypeRow, lzMain.SelectTypeRow), lzOverride.Resolve(lzOverride.SelectTypeCell, lzMain.SelectTypeCell))
            View.MultiSelect = leSelect <> SelectType.Single
            View.RowHeadersVisible = lzOverride.Resolve(lzOverride.RowSelectors, lzMain.RowSelectors) = DefaultableBoolean.True
            View.ReadOnly = lzOverride.Resolve(lzOverride.AllowUpdate, lzMain.AllowUpdate) = DefaultableBoolean.False
            View.AllowUserToDeleteRows = lzOverride.Resolve(lzOverride.AllowDelete, lzMain.AllowDelete) = DefaultableBoolean.True
            Dim leSizing As RowSizing = lzOverride.Resolve(lzOverride.RowSizing, lzMain.RowSizing)
            View.AllowUserToResizeRows = leSizing = RowSizing.Free OrElse leSizing = RowSizing.AutoFree OrElse leSizing = RowSizing.Default
            View.AutoSizeColumnsMode = If(mzLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            View.BorderStyle = If(mzLayout.BorderStyle = UIElementBorderStyle.None, BorderStyle.None, BorderStyle.FixedSingle)
            If Not mzLayout.Appearance.BackColor.IsEmpty Then View.BackgroundColor = Color.FromArgb(255, mzLayout.Appearance.BackColor)
            ApplyStyle(View.DefaultCellStyle, lzMain.CellAppearance)
            ApplyStyle(View.DefaultCellStyle, lzOverride.CellAppearance)
            ApplyStyle(View.RowsDefaultCellStyle, lzMain.RowAppearance)
            ApplyStyle(View.ColumnHeadersDefaultCellStyle, lzMain.HeaderAppearance)
            ApplyStyle(View.ColumnHeadersDefaultCellStyle, lzOverride.HeaderAppearance)
            Dim lzSelected As Appearance = lzMain.SelectedRowAppearance
            If lzSelected IsNot Nothing AndAlso Not lzSelected.BackColor.IsEmpty Then View.DefaultCellStyle.SelectionBackColor = Color.FromArgb(255, lzSelected.BackColor)
            If lzSelected IsNot Nothing AndAlso Not lzSelected.ForeColor.IsEmpty Then View.DefaultCellStyle.SelectionForeColor = lzSelected.ForeColor
            mzCaption.Visible = mzLayout.CaptionVisible = DefaultableBoolean.True
            For Each lzColumn As UltraGridColumn In mzLayout.Bands(0).Columns
                lzColumn.ApplyToView()
            Next
            mzLayout.Bands(0).ApplySorting()
            UpdateFooter()
        End Sub

        Private Sub ApplyStyle(ByVal rzStyle As DataGridViewCellStyle, ByVal rzAppearance As Appearance)
            If rzAppearance Is Nothing Then Return
            If Not rzAppearance.BackColor.IsEmpty Then rzStyle.BackColor = Color.FromArgb(255, rzAppearance.BackColor)
            If Not rzAppearance.ForeColor.IsEmpty Then rzStyle.ForeColor = rzAppearance.ForeColor
            Dim lzFont As Font = rzAppearance.FontData.ToFont(If(rzStyle.Font, Font))
            If lzFont IsNot If(rzStyle.Font, Font) Then rzStyle.Font = lzFont
            Select Case rzAppearance.TextHAlign
                Case HAlign.Left : rzStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case HAlign.Center : rzStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case HAlign.Right : rzStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
        End Sub

        ''' <summary>Shows the group-by box and the summary footer when the band has any.</summary>
        Friend Sub UpdateFooter()
            Dim lzBand As UltraGridBand = mzLayout.Bands(0)
            Dim lzGroups As New List(Of String)
            For Each lzColumn As UltraGridColumn In lzBand.SortedColumns.GroupByColumns
                lzGroups.Add(lzColumn.Header.Caption)
            Next
            mzGroupByBox.Text = "Grouped by: " & String.Join(" > ", lzGroups)
            mzGroupByBox.Visible = lzGroups.Count > 0 AndAlso Not mzLayout.GroupByBox.Hidden
            Dim lzTexts As New List(Of String)
            For Each lzSummary As SummarySettings In lzBand.Summaries
                lzTexts.Add(lzSummary.Text)
            Next
            ' In this stub, all summary texts share one footer label; Infragistics shows each
            ' summary in a footer under its column.
            mzFooter.Text = String.Join("     ", lzTexts)
            mzFooter.Visible = lzTexts.Count > 0
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mintInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mintInit = Math.Max(0, mintInit - 1)
            ApplyLayout()
        End Sub

        ''' <summary>Hit-test elements of the shown cells, in grid coordinates; rebuilt after scrolling or changes.</summary>
        Friend Function MainElement() As UIElement
            If mzElement IsNot Nothing Then Return mzElement
            Dim lzMain As New UIElement(Nothing, New Rectangle(Point.Empty, Size), Me)
            Dim lzOffset As Point = View.Location
            For Each lzViewRow As DataGridViewRow In View.Rows
                If Not lzViewRow.Displayed Then Continue For
                Dim lzRowElement As New UIElement(lzMain, OffsetRect(View.GetRowDisplayRectangle(lzViewRow.Index, False), lzOffset), RowFor(lzViewRow.Index))
                For Each lzViewColumn As DataGridViewColumn In View.Columns
                    If Not lzViewColumn.Displayed Then Continue For
                    Dim lzRect As Rectangle = View.GetCellDisplayRectangle(lzViewColumn.Index, lzViewRow.Index, False)
                    Dim lzCell As UltraGridCell = CellFor(lzViewRow.Index, lzViewColumn.Index)
                    If lzCell IsNot Nothing AndAlso lzRect.Width > 0 Then
                        Dim lzCellElement As New UIElement(lzRowElement, OffsetRect(lzRect, lzOffset), lzCell)
                    End If
                Next
            Next
            For Each lzViewColumn As DataGridViewColumn In View.Columns
                If Not lzViewColumn.Displayed Then Continue For
                Dim lzHeader As New UIElement(lzMain, OffsetRect(View.GetCellDisplayRectangle(lzViewColumn.Index, -1, False), lzOffset), mzLayout.Bands(0).ColumnFor(lzViewColumn))
            Next
            mzElement = lzMain
            Return lzMain
        End Function

        Private Shared Function OffsetRect(ByVal rzRect As Rectangle, ByVal rzOffset As Point) As Rectangle
            rzRect.Offset(rzOffset)
            Return rzRect
        End Function
#End Region

#Region "Editing"
        ''' <summary>Raises BeforeCellUpdate; False when a handler cancelled the change.</summary>
        Friend Function RaiseBeforeCellUpdate(ByVal rzCell As UltraGridCell, ByVal roNewValue As Object) As Boolean
            Dim lzArgs As New BeforeCellUpdateEventArgs(rzCell, roNewValue)
            RaiseEvent BeforeCellUpdate(Me, lzArgs)
            Return Not lzArgs.Cancel
        End Function

        Friend Sub RecordChange(ByVal rzCell As UltraGridCell, ByVal roOld As Object, ByVal roNew As Object)
            If mblnUpdating Then Return
            Dim lzChange As New CellChange With {.Cell = rzCell, .OldValue = roOld, .NewValue = roNew}
            If mzRecording IsNot Nothing Then
                mzRecording.Add(lzChange)
            Else
                mzUndo.Push(New List(Of CellChange) From {lzChange})
                mzRedo.Clear()
            End If
        End Sub

        Friend Function CanEdit(ByVal rzCell As UltraGridCell) As Boolean
            If rzCell Is Nothing OrElse View.ReadOnly Then Return False
            Return rzCell.Column.CellActivation = Activation.AllowEdit AndAlso rzCell.Row.Activation = Activation.AllowEdit
        End Function

        ''' <summary>Mono's view starts an edit on any click of the current cell: a click edits only with the left button where CellClickAction asks for it.</summary>
        Private Sub View_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles View.CellBeginEdit
            Dim lzOverride As UltraGridOverride = mzLayout.Bands(0).Override
            Dim leClick As CellClickAction = lzOverride.Resolve(lzOverride.CellClickAction, mzLayout.Override.CellClickAction)
            Dim lblnClickEdits As Boolean = Control.MouseButtons = Windows.Forms.MouseButtons.Left AndAlso (leClick = CellClickAction.Edit OrElse leClick = CellClickAction.EditAndSelectText)
            e.Cancel = Not CanEdit(CellFor(e.RowIndex, e.ColumnIndex)) OrElse (Control.MouseButtons <> Windows.Forms.MouseButtons.None AndAlso Not lblnClickEdits)
        End Sub

        Private Sub View_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles View.CellValidating
            If Not View.IsCurrentCellInEditMode Then Return
            Dim lzCell As UltraGridCell = CellFor(e.RowIndex, e.ColumnIndex)
            If lzCell Is Nothing Then Return
            Dim lstrNew As String = If(e.FormattedValue Is Nothing, "", e.FormattedValue.ToString)
            Dim loShown As Object = View.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue
            If lstrNew = If(loShown Is Nothing, "", loShown.ToString) Then Return
            Dim loNew As Object = lzCell.Column.ConvertValue(If(TypeOf e.FormattedValue Is String, lzCell.Column.ParseText(lstrNew), e.FormattedValue))
            If RaiseBeforeCellUpdate(lzCell, loNew) Then
                RecordChange(lzCell, lzCell.Value, loNew)
            Else
                View.CancelEdit()
            End If
        End Sub

        Private Sub View_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles View.DataError
            e.ThrowException = False
            If View.IsCurrentCellInEditMode Then View.CancelEdit()
        End Sub

        Private Sub View_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles View.EditingControlShowing
            RemoveHandler e.Control.KeyDown, AddressOf EditingControl_KeyDown
            AddHandler e.Control.KeyDown, AddressOf EditingControl_KeyDown
            ' Mono's combo editor starts at the list position of the cell edited before, not at the cell's own value. Its bound
            ' list takes no choice (-1) as its first item, which is then chosen: -1 a second time stays.
            Dim lzCombo As ComboBox = TryCast(e.Control, ComboBox)
            If lzCombo Is Nothing Then Return
            Dim loValue As Object = View.CurrentCell.Value
            Dim lintIndex As Integer = lzCombo.Items.Cast(Of ValueListItem).ToList.FindIndex(Function(i) ValueListItem.ValuesEqual(i.DataValue, loValue))
            lzCombo.SelectedIndex = lintIndex
            lzCombo.SelectedIndex = lintIndex
        End Sub

        Private Sub EditingControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        ''' <summary>Enter is handed to KeyDown handlers first; unhandled, it only commits the edit.</summary>
        Friend Function HandleEnterKey(ByVal reKeys As Keys) As Boolean
            Dim lzArgs As New KeyEventArgs(reKeys)
            OnKeyDown(lzArgs)
            If Not lzArgs.Handled AndAlso View.IsCurrentCellInEditMode Then View.EndEdit()
            Return True
        End Function

        Public Function PerformAction(ByVal reAction As UltraGridAction) As Boolean
            Select Case reAction
                Case UltraGridAction.EnterEditMode
                    Return View.CurrentCell IsNot Nothing AndAlso View.BeginEdit(True)
                Case UltraGridAction.ExitEditMode
                    Return View.EndEdit()
                Case UltraGridAction.NextCellByTab, UltraGridAction.PrevCellByTab
                    Return MoveByTab(reAction = UltraGridAction.NextCellByTab)
                ' In this stub, copy, cut, delete, paste, undo and redo run with no check of the
                ' override's AllowMultiCellOperations, which Infragistics requires before it
                ' performs them.
                Case UltraGridAction.Copy
                    Return CopySelection()
                Case UltraGridAction.Cut
                    Return CopySelection() AndAlso ClearSelection()
                Case UltraGridAction.DeleteCells
                    Return ClearSelection()
                Case UltraGridAction.Paste
                    Return PasteClipboard()
                Case UltraGridAction.Undo
                    Return Replay(mzUndo, mzRedo, True)
                Case UltraGridAction.Redo
                    Return Replay(mzRedo, mzUndo, False)
            End Select
            ' Any other action does nothing and returns False in this stub; Infragistics carries
            ' out the other UltraGridAction values as well.
            Return False
        End Function

        Private Function MoveByTab(ByVal rblnForward As Boolean) As Boolean
            If View.CurrentCell Is Nothing Then Return False
            Dim lzColumns As List(Of DataGridViewColumn) = VisibleColumns()
            Dim lintColumn As Integer = lzColumns.IndexOf(View.Columns(View.CurrentCell.ColumnIndex)) + If(rblnForward, 1, -1)
            Dim lintRow As Integer = View.CurrentCell.RowIndex
            If lintColumn >= lzColumns.Count Then
                lintColumn = 0 : lintRow += 1
            ElseIf lintColumn < 0 Then
                lintColumn = lzColumns.Count - 1 : lintRow -= 1
            End If
            If lintRow < 0 OrElse lintRow >= View.Rows.Count Then Return False
            View.CurrentCell = View.Rows(lintRow).Cells(lzColumns(lintColumn).Index)
            Return True
        End Function

        Friend Function VisibleColumns() As List(Of DataGridViewColumn)
            Dim lzList As New List(Of DataGridViewColumn)
            For Each lzColumn As DataGridViewColumn In View.Columns
                If lzColumn.Visible Then lzList.Add(lzColumn)
            Next
            lzList.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Return lzList
        End Function

        ''' <summary>The selected cells as a block of rows and columns in display order.</summary>
        Private Function SelectionBlock(ByRef rzRows As List(Of Integer), ByRef rzColumns As List(Of DataGridViewColumn)) As Dictionary(Of Point, UltraGridCell)
            Dim lzCells As New Dictionary(Of Point, UltraGridCell)
            rzRows = New List(Of Integer)
            rzColumns = New List(Of DataGridViewColumn)
            For Each lzViewCell As DataGridViewCell In View.SelectedCells
                If Not lzViewCell.OwningColumn.Visible Then Continue For
                If Not rzRows.Contains(lzViewCell.RowIndex) Then rzRows.Add(lzViewCell.RowIndex)
                If Not rzColumns.Contains(lzViewCell.OwningColumn) Then rzColumns.Add(lzViewCell.OwningColumn)
                lzCells(New Point(lzViewCell.ColumnIndex, lzViewCell.RowIndex)) = CellFor(lzViewCell.RowIndex, lzViewCell.ColumnIndex)
            Next
            rzRows.Sort()
            rzColumns.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Return lzCells
        End Function

        Private Function CopySelection() As Boolean
            Dim lzRows As List(Of Integer) = Nothing, lzColumns As List(Of DataGridViewColumn) = Nothing
            Dim lzCells As Dictionary(Of Point, UltraGridCell) = SelectionBlock(lzRows, lzColumns)
            If lzCells.Count = 0 Then Return False
            Dim lzText As New System.Text.StringBuilder
            For Each lintRow As Integer In lzRows
                Dim lzLine As New List(Of String)
                For Each lzColumn As DataGridViewColumn In lzColumns
                    Dim lzCell As UltraGridCell = Nothing
                    lzLine.Add(If(lzCells.TryGetValue(New Point(lzColumn.Index, lintRow), lzCell), lzCell.Text, ""))
                Next
                lzText.Append(String.Join(vbTab, lzLine)).Append(vbCrLf)
            Next
            Clipboard.SetText(lzText.ToString)
            Return True
        End Function

        Private Function ClearSelection() As Boolean
            mzRecording = New List(Of CellChange)
            For Each lzCell As UltraGridCell In mzSelected.Cells
                If CanEdit(lzCell) Then lzCell.Value = DBNull.Value
            Next
            Return EndRecording()
        End Function

        ''' <summary>Pastes tab/line separated text from the top-left selected cell; one value fills every selected cell.</summary>
        Private Function PasteClipboard() As Boolean
            If Not Clipboard.ContainsText Then Return False
            Dim lzLines As New List(Of String)(Clipboard.GetText.Replace(vbCrLf, vbLf).Split(CChar(vbLf)))
            If lzLines.Count > 1 AndAlso lzLines(lzLines.Count - 1) = "" Then lzLines.RemoveAt(lzLines.Count - 1)
            Dim lzRows As List(Of Integer) = Nothing, lzColumns As List(Of DataGridViewColumn) = Nothing
            Dim lzCells As Dictionary(Of Point, UltraGridCell) = SelectionBlock(lzRows, lzColumns)
            If lzCells.Count = 0 Then Return False
            mzRecording = New List(Of CellChange)
            If lzLines.Count = 1 AndAlso Not lzLines(0).Contains(vbTab) Then
                For Each lzCell As UltraGridCell In lzCells.Values
                    If CanEdit(lzCell) Then lzCell.Value = lzCell.Column.ParseText(lzLines(0))
                Next
            Else
                Dim lzAll As List(Of DataGridViewColumn) = VisibleColumns()
                Dim lintFirstColumn As Integer = lzAll.IndexOf(lzColumns(0))
                For lintLine As Integer = 0 To lzLines.Count - 1
                    Dim lintRow As Integer = lzRows(0) + lintLine
                    If lintRow >= View.Rows.Count Then Exit For
                    Dim lzValues As String() = lzLines(lintLine).Split(CChar(vbTab))
                    For lintValue As Integer = 0 To lzValues.Length - 1
                        If lintFirstColumn + lintValue >= lzAll.Count Then Exit For
                        Dim lzCell As UltraGridCell = CellFor(lintRow, lzAll(lintFirstColumn + lintValue).Index)
                        If CanEdit(lzCell) Then lzCell.Value = lzCell.Column.ParseText(lzValues(lintValue))
                    Next
                Next
            End If
            Return EndRecording()
        End Function

        Private Function EndRecording() As Boolean
            Dim lzChanges As List(Of CellChange) = mzRecording
            mzRecording = Nothing
            If lzChanges.Count = 0 Then Return False
            mzUndo.Push(lzChanges)
            mzRedo.Clear()
            Return True
        End Function

        Private Function Replay(ByVal rzFrom As Stack(Of List(Of CellChange)), ByVal rzTo As Stack(Of List(Of CellChange)), ByVal rblnUndo As Boolean) As Boolean
            If rzFrom.Count = 0 Then Return False
            Dim lzChanges As List(Of CellChange) = rzFrom.Pop
            mblnUpdating = True
            Try
                For Each lzChange As CellChange In If(rblnUndo, Enumerable.Reverse(lzChanges), lzChanges)
                    lzChange.Cell.Value = If(rblnUndo, lzChange.OldValue, lzChange.NewValue)
                Next
            Finally
                mblnUpdating = False
            End Try
            rzTo.Push(lzChanges)
            Return True
        End Function

        Friend Class CellChange
            Public Cell As UltraGridCell
            Public OldValue As Object
            Public NewValue As Object
        End Class
#End Region

#Region "View events"
        Private Sub View_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles View.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim lzRow As UltraGridRow = RowFor(e.RowIndex)
            Dim lzColumn As UltraGridColumn = mzLayout.Bands(0).ColumnFor(View.Columns(e.ColumnIndex))
            If lzRow Is Nothing OrElse lzColumn Is Nothing Then Return
            If lzColumn.ValueList IsNot Nothing AndAlso Not TypeOf View.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
                e.Value = lzColumn.ValueList.GetText(e.Value)
                e.FormattingApplied = True
            End If
            ' In this stub, grouping only blanks a repeated value and draws a line between groups;
            ' Infragistics builds collapsible group-by rows.
            If lzColumn.IsGroupBy AndAlso e.RowIndex > 0 AndAlso Object.Equals(View.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value, View.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                e.Value = ""
                e.FormattingApplied = True
            End If
            For Each lzAppearance As Appearance In {lzColumn.CellAppearanceIfAny, lzRow.AppearanceIfAny, lzRow.CellAppearanceIfAny, lzRow.Cells(lzColumn).AppearanceIfAny}
                If lzAppearance Is Nothing Then Continue For
                ApplyStyle(e.CellStyle, lzAppearance)
            Next
        End Sub

        Private Sub View_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles View.RowPostPaint
            If e.RowIndex = 0 Then Return
            For Each lzColumn As UltraGridColumn In mzLayout.Bands(0).SortedColumns.GroupByColumns
                Dim lzViewColumn As DataGridViewColumn = lzColumn.ViewColumn
                If lzViewColumn Is Nothing Then Continue For
                If Not Object.Equals(View.Rows(e.RowIndex - 1).Cells(lzViewColumn.Index).Value, View.Rows(e.RowIndex).Cells(lzViewColumn.Index).Value) Then
                    e.Graphics.DrawLine(SystemPens.ControlDarkDark, e.RowBounds.Left, e.RowBounds.Top, e.RowBounds.Right, e.RowBounds.Top)
                    Exit For
                End If
            Next
        End Sub

        Private Sub View_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles View.CellPainting
            If e.RowIndex <> -1 OrElse e.ColumnIndex < 0 OrElse Not mzLayout.Bands(0).FilteringAllowed Then Return
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim lzColumn As UltraGridColumn = mzLayout.Bands(0).ColumnFor(View.Columns(e.ColumnIndex))
            Dim lblnActive As Boolean = lzColumn IsNot Nothing AndAlso lzColumn.Band.ColumnFilters(lzColumn).FilterConditions.Count > 0
            Dim lzRect As Rectangle = FilterGlyphRect(e.CellBounds)
            Dim lzPoints As Point() = {New Point(lzRect.Left + 2, lzRect.Top + 5), New Point(lzRect.Right - 2, lzRect.Top + 5), New Point(lzRect.Left + lzRect.Width \ 2, lzRect.Bottom - 4)}
            e.Graphics.FillPolygon(If(lblnActive, Brushes.RoyalBlue, SystemBrushes.ControlDarkDark), lzPoints)
            If lblnActive Then e.Graphics.DrawPolygon(Pens.White, lzPoints)
            e.Handled = True
        End Sub

        Friend Shared Function FilterGlyphRect(ByVal rzHeader As Rectangle) As Rectangle
            Return New Rectangle(rzHeader.Right - 14, rzHeader.Top + (rzHeader.Height - 14) \ 2, 12, 14)
        End Function

        ''' <summary>Drop-down of the column's values for the filter glyph: (All) or one value.</summary>
        Friend Sub ShowFilterMenu(ByVal rintColumn As Integer, ByVal rzAt As Point)
            Dim lzColumn As UltraGridColumn = mzLayout.Bands(0).ColumnFor(View.Columns(rintColumn))
            If lzColumn Is Nothing Then Return
            Dim lzMenu As New ContextMenuStrip
            lzMenu.Items.Add("(All)", Nothing, Sub() SetFilter(lzColumn, Nothing, False))
            Dim lzValues As New SortedDictionary(Of String, Object)(StringComparer.CurrentCultureIgnoreCase)
            For Each lzRow As UltraGridRow In RowList()
                Dim loValue As Object = lzRow.Cells(lzColumn).Value
                Dim lstrText As String = lzRow.Cells(lzColumn).Text
                If Not lzValues.ContainsKey(lstrText) Then lzValues.Add(lstrText, loValue)
            Next
            For Each lzPair As KeyValuePair(Of String, Object) In lzValues
                Dim loValue As Object = lzPair.Value
                lzMenu.Items.Add(If(lzPair.Key = "", "(Blanks)", lzPair.Key), Nothing, Sub() SetFilter(lzColumn, loValue, True))
                If lzMenu.Items.Count > 300 Then Exit For
            Next
            lzMenu.Show(View, rzAt)
        End Sub

        Private Sub SetFilter(ByVal rzColumn As UltraGridColumn, ByVal roValue As Object, ByVal rblnSet As Boolean)
            Dim lzFilter As ColumnFilter = rzColumn.Band.ColumnFilters(rzColumn)
            lzFilter.FilterConditions.Clear()
            If rblnSet Then lzFilter.FilterConditions.Add(FilterComparisionOperator.Equals, roValue)
            RaiseEvent AfterRowFilterChanged(Me, New AfterRowFilterChangedEventArgs(rzColumn, lzFilter))
        End Sub

        ''' <summary>Rebuilds the DataView's row filter from every column filter of the band.</summary>
        Friend Sub ApplyFilters()
            If mzDataView Is Nothing Then Return
            Dim lzParts As New List(Of String)
            For Each lzFilter As ColumnFilter In mzLayout.Bands(0).ColumnFilters
                Dim lstrExpression As String = lzFilter.Expression
                If lstrExpression <> "" Then lzParts.Add("(" & lstrExpression & ")")
            Next
            mzDataView.RowFilter = String.Join(" AND ", lzParts)
            RowsChanged()
        End Sub

        Private Sub View_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles View.CellDoubleClick
            Dim lzCell As UltraGridCell = If(e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0, CellFor(e.RowIndex, e.ColumnIndex), Nothing)
            If lzCell IsNot Nothing Then RaiseEvent DoubleClickCell(Me, New DoubleClickCellEventArgs(lzCell))
        End Sub

        Private Sub View_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles View.Sorted, View.Scroll, View.ColumnWidthChanged, View.RowHeightChanged, View.ColumnDisplayIndexChanged, View.SizeChanged, View.ColumnStateChanged
            RowsChanged()
        End Sub

        ''' <summary>The view may build its columns again on rebinding: the band's columns follow by key.</summary>
        Private Sub View_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles View.DataBindingComplete
            If mblnUpdating Then Return
            mblnUpdating = True
            Try
                mzLayout.Bands(0).SyncColumns()
                mzLayout.Bands(0).ApplySorting()
            Finally
                mblnUpdating = False
            End Try
            RowsChanged()
        End Sub

        Private Sub View_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles View.MouseDown
            OnMouseDown(Shift(e))
        End Sub

        Private Sub View_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles View.MouseUp
            OnMouseUp(Shift(e))
        End Sub

        Private Sub View_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles View.MouseMove
            OnMouseMove(Shift(e))
        End Sub

        Private Sub View_Click(ByVal sender As Object, ByVal e As EventArgs) Handles View.Click
            OnClick(e)
        End Sub

        Private Sub View_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles View.DoubleClick
            OnDoubleClick(e)
        End Sub

        Private Sub View_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles View.KeyDown
            OnKeyDown(e)
        End Sub

        Private Sub View_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles View.KeyPress
            OnKeyPress(e)
        End Sub

        Private Sub View_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles View.KeyUp
            OnKeyUp(e)
        End Sub

        Private Function Shift(ByVal e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X + View.Left, e.Y + View.Top, e.Delta)
        End Function
#End Region

#Region "Printing"
        Public Sub PrintPreview()
            PrintPreview(mzLayout, New PrintDocument)
        End Sub

        ''' <summary>Raises InitializePrintPreview, then shows the rows laid out by the given layout in a preview dialog.</summary>
        Public Sub PrintPreview(ByVal rzLayout As UltraGridLayout, ByVal rzDocument As PrintDocument)
            Dim lzArgs As New CancelablePrintPreviewEventArgs(rzLayout, rzDocument)
            RaiseEvent InitializePrintPreview(Me, lzArgs)
            If lzArgs.Cancel Then Return
            Dim lzPrinter As New GridPrinter(Me, lzArgs)
            Try
                If PrinterInstalled() Then
                    Using lzDialog As New PrintPreviewDialog
                        lzDialog.Document = rzDocument
                        lzArgs.PrintPreviewSettings.ApplyTo(lzDialog)
                        ' Mono's preview dialog does not print when its Print button (the first) is pressed, and
                        ' leaves its preview controller on the document: it prints to the printer here, then closes.
                        For Each lzBar As ToolBar In lzDialog.Controls.OfType(Of ToolBar)()
                            AddHandler lzBar.ButtonClick, Sub(sender, e)
                                                              If e.Button IsNot lzBar.Buttons(0) Then Return
                                                              rzDocument.PrintController = New StandardPrintController
                                                              rzDocument.Print()
                                                              lzDialog.Close()
                                                          End Sub
                        Next
                        lzDialog.ShowDialog(FindForm)
                        ' Mono's preview control sets its own controller only on a document without one of its kind: the
                        ' closed dialog's is taken off, or the next preview would draw into it and show no pages.
                        rzDocument.PrintController = New StandardPrintController
                    End Using
                Else
                    lzPrinter.ShowImagePreview(FindForm, lzArgs.PrintPreviewSettings)
                End If
            Finally
                lzPrinter.Detach()
            End Try
        End Sub

        Private Shared Function PrinterInstalled() As Boolean
            Try
                Return PrinterSettings.InstalledPrinters.Count > 0
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub Print()
            Print(mzLayout, New PrintDocument)
        End Sub

        Public Sub Print(ByVal rzLayout As UltraGridLayout, ByVal rzDocument As PrintDocument)
            Dim lzPrinter As New GridPrinter(Me, New CancelablePrintPreviewEventArgs(rzLayout, rzDocument))
            Try
                rzDocument.Print()
            Finally
                lzPrinter.Detach()
            End Try
        End Sub

        ''' <summary>Raised as a print to the printer starts; False when a handler cancelled it.</summary>
        Friend Function RaiseBeforePrint(ByVal rzArgs As CancelablePrintEventArgs) As Boolean
            RaiseEvent BeforePrint(Me, rzArgs)
            Return Not rzArgs.Cancel
        End Function
#End Region

    End Class

    ''' <summary>The DataGridView inside an UltraGrid: hands Enter and filter-glyph clicks to the grid.</summary>
    Friend Class GridView
        Inherits DataGridView

        Private ReadOnly mzGrid As UltraGrid

        Public Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If (keyData And Keys.KeyCode) = Keys.Enter Then Return mzGrid.HandleEnterKey(keyData)
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            If e.ColumnIndex >= 0 AndAlso mzGrid.DisplayLayout.Bands(0).FilteringAllowed Then
                Dim lzHeader As Rectangle = GetCellDisplayRectangle(e.ColumnIndex, -1, False)
                Dim lzPoint As New Point(lzHeader.Left + e.X, lzHeader.Top + e.Y)
                If UltraGrid.FilterGlyphRect(lzHeader).Contains(lzPoint) Then
                    mzGrid.ShowFilterMenu(e.ColumnIndex, New Point(lzHeader.Left, lzHeader.Bottom))
                    Return
                End If
            End If
            MyBase.OnColumnHeaderMouseClick(e)
        End Sub
    End Class

    Public Class RowScrollRegion
        Private ReadOnly mzGrid As UltraGrid

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Public Sub ScrollRowIntoView(ByVal rzRow As UltraGridRow)
            Dim lintIndex As Integer = rzRow.ViewIndex
            If lintIndex < 0 OrElse mzGrid.View.Rows(lintIndex).Displayed Then Return
            mzGrid.View.FirstDisplayedScrollingRowIndex = lintIndex
        End Sub
    End Class

End Namespace
