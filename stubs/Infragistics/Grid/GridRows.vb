' Stands in for Infragistics.Win.UltraWinGrid.UltraGridRow, UltraGridCell, RowsCollection,
' CellsCollection and Selected (rows and cells): wrappers kept per data row, so tags, appearances
' and activation survive sorting and filtering of the DataGridView underneath.
Namespace Win.UltraWinGrid

    ''' <summary>
    ''' Wraps each data object of the grid in a row object the grid keeps, and gives each row cell
    ''' objects made on first use per column, so tags and appearances stay with the data rather than
    ''' with a grid position. Rows and cells look up their DataGridView row or cell through the grid
    ''' on every access, and give Nothing, 0 or False while a filter hides the row. A cell's value
    ''' is read from and written to the DataRow when its table has the column, else to the shown
    ''' cell; a write goes through the grid's BeforeCellUpdate and change recording. The selection
    ''' collections rebuild their lists from the DataGridView's selected cells on every call.
    ''' </summary>
    Public Class UltraGridRow
        Private ReadOnly mzGrid As UltraGrid
        Private ReadOnly moKey As Object
        Private ReadOnly mzCells As CellsCollection
        Private mzCellAppearance As Appearance
        Private mzAppearance As Appearance

        Friend Sub New(ByVal rzGrid As UltraGrid, ByVal roKey As Object)
            mzGrid = rzGrid
            moKey = roKey
            mzCells = New CellsCollection(Me)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return mzGrid
            End Get
        End Property

        ''' <summary>
        ''' In this stub every row reports the first band; Infragistics gives the band the row
        ''' belongs to, which differs for rows of child bands.
        ''' </summary>
        Public ReadOnly Property Band As UltraGridBand
            Get
                Return mzGrid.DisplayLayout.Bands(0)
            End Get
        End Property

        ''' <summary>The bound object: the DataRow for a table, else the list item.</summary>
        Public ReadOnly Property ListObject As Object
            Get
                Return If(TypeOf moKey Is DataGridViewRow, DirectCast(moKey, DataGridViewRow).DataBoundItem, moKey)
            End Get
        End Property

        Friend ReadOnly Property DataRow As DataRow
            Get
                Return TryCast(moKey, DataRow)
            End Get
        End Property

        ''' <summary>Index in the grid, or -1 while a filter hides the row.</summary>
        Friend ReadOnly Property ViewIndex As Integer
            Get
                Return mzGrid.ViewIndexOf(moKey)
            End Get
        End Property

        Friend ReadOnly Property ViewRow As DataGridViewRow
            Get
                Dim lintIndex As Integer = ViewIndex
                Return If(lintIndex < 0, Nothing, mzGrid.View.Rows(lintIndex))
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return mzGrid.RowList.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property IsFilteredOut As Boolean
            Get
                Return ViewIndex < 0
            End Get
        End Property

        Public Property Tag As Object

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return mzCells
            End Get
        End Property

        ''' <summary>NoEdit (or stronger) keeps the row's cells from being edited.</summary>
        Public Property Activation As Activation

        Public ReadOnly Property CellAppearance As Appearance
            Get
                If mzCellAppearance Is Nothing Then
                    mzCellAppearance = New Appearance
                    AddHandler mzCellAppearance.Changed, AddressOf Repaint
                End If
                Return mzCellAppearance
            End Get
        End Property

        Public ReadOnly Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then
                    mzAppearance = New Appearance
                    AddHandler mzAppearance.Changed, AddressOf Repaint
                End If
                Return mzAppearance
            End Get
        End Property

        Friend ReadOnly Property CellAppearanceIfAny As Appearance
            Get
                Return mzCellAppearance
            End Get
        End Property

        Friend ReadOnly Property AppearanceIfAny As Appearance
            Get
                Return mzAppearance
            End Get
        End Property

        Friend Sub Repaint(ByVal sender As Object, ByVal e As EventArgs)
            Dim lintIndex As Integer = ViewIndex
            If lintIndex >= 0 Then mzGrid.View.InvalidateRow(lintIndex)
        End Sub

        Public Property Height As Integer
            Get
                Dim lzView As DataGridViewRow = ViewRow
                Return If(lzView Is Nothing, 0, lzView.Height)
            End Get
            Set(ByVal value As Integer)
                Dim lzView As DataGridViewRow = ViewRow
                If lzView IsNot Nothing Then lzView.Height = Math.Max(value, lzView.MinimumHeight)
            End Set
        End Property

        ''' <summary>Fits the row's height to its tallest cell.</summary>
        Public Sub PerformAutoSize()
            Dim lintIndex As Integer = ViewIndex
            If lintIndex >= 0 Then mzGrid.View.AutoResizeRow(lintIndex, DataGridViewAutoSizeRowMode.AllCells)
        End Sub

        Public Property Selected As Boolean
            Get
                ' In this stub, any selected cell makes the row count as selected; Infragistics
                ' keeps selected rows apart from selected cells, so selecting cells alone does not
                ' select the row.
                Dim lzView As DataGridViewRow = ViewRow
                If lzView Is Nothing Then Return False
                For Each lzCell As DataGridViewCell In lzView.Cells
                    If lzCell.Selected Then Return True
                Next
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim lzView As DataGridViewRow = ViewRow
                If lzView Is Nothing Then Return
                For Each lzCell As DataGridViewCell In lzView.Cells
                    If lzCell.Visible Then lzCell.Selected = value
                Next
            End Set
        End Property

        Public Sub Activate()
            mzGrid.ActiveRow = Me
        End Sub
    End Class

    Public Class UltraGridCell
        Private ReadOnly mzRow As UltraGridRow
        Private ReadOnly mzColumn As UltraGridColumn
        Private mzAppearance As Appearance

        Friend Sub New(ByVal rzRow As UltraGridRow, ByVal rzColumn As UltraGridColumn)
            mzRow = rzRow
            mzColumn = rzColumn
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return mzRow
            End Get
        End Property

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return mzColumn
            End Get
        End Property

        Public Property Tag As Object

        Friend ReadOnly Property ViewCell As DataGridViewCell
            Get
                Dim lzRow As DataGridViewRow = mzRow.ViewRow
                If lzRow Is Nothing OrElse mzColumn.ViewColumn Is Nothing Then Return Nothing
                Return lzRow.Cells(mzColumn.ViewColumn.Index)
            End Get
        End Property

        ''' <summary>Setting it raises BeforeCellUpdate; a cancelled update leaves the value as it was.</summary>
        Public Property Value As Object
            Get
                Dim lzData As DataRow = mzRow.DataRow
                If lzData IsNot Nothing AndAlso lzData.Table.Columns.Contains(mzColumn.Key) Then Return lzData(mzColumn.Key)
                Dim lzCell As DataGridViewCell = ViewCell
                Return If(lzCell Is Nothing, Nothing, lzCell.Value)
            End Get
            Set(ByVal value As Object)
                Dim loNew As Object = mzColumn.ConvertValue(value)
                Dim loOld As Object = Me.Value
                If Not mzRow.Grid.RaiseBeforeCellUpdate(Me, loNew) Then Return
                mzRow.Grid.RecordChange(Me, loOld, loNew)
                Dim lzData As DataRow = mzRow.DataRow
                If lzData IsNot Nothing AndAlso lzData.Table.Columns.Contains(mzColumn.Key) Then
                    lzData(mzColumn.Key) = loNew
                Else
                    Dim lzCell As DataGridViewCell = ViewCell
                    If lzCell IsNot Nothing Then lzCell.Value = loNew
                End If
                mzRow.Repaint(Nothing, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The value as shown: formatted by the column, or the value list's display text.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim lzCell As DataGridViewCell = ViewCell
                If lzCell IsNot Nothing AndAlso lzCell.RowIndex >= 0 Then
                    If IsInEditMode AndAlso lzCell.DataGridView.EditingControl IsNot Nothing Then Return lzCell.DataGridView.EditingControl.Text
                    Dim loShown As Object = lzCell.FormattedValue
                    Return If(loShown Is Nothing, "", loShown.ToString)
                End If
                Dim loValue As Object = Value
                If mzColumn.ValueList IsNot Nothing Then Return mzColumn.ValueList.GetText(loValue)
                If loValue Is Nothing OrElse IsDBNull(loValue) Then Return ""
                If TypeOf loValue Is IFormattable AndAlso mzColumn.Format <> "" Then Return DirectCast(loValue, IFormattable).ToString(mzColumn.Format, Nothing)
                Return loValue.ToString
            End Get
        End Property

        Public ReadOnly Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then
                    mzAppearance = New Appearance
                    AddHandler mzAppearance.Changed, AddressOf mzRow.Repaint
                End If
                Return mzAppearance
            End Get
        End Property

        Friend ReadOnly Property AppearanceIfAny As Appearance
            Get
                Return mzAppearance
            End Get
        End Property

        Public Sub Activate()
            Dim lzCell As DataGridViewCell = ViewCell
            If lzCell IsNot Nothing AndAlso lzCell.Visible Then lzCell.DataGridView.CurrentCell = lzCell
        End Sub

        Public ReadOnly Property IsInEditMode As Boolean
            Get
                Dim lzCell As DataGridViewCell = ViewCell
                Return lzCell IsNot Nothing AndAlso lzCell.IsInEditMode
            End Get
        End Property

        Public ReadOnly Property CanEnterEditMode As Boolean
            Get
                Return mzRow.Grid.CanEdit(Me)
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Dim lzCell As DataGridViewCell = ViewCell
                Return lzCell IsNot Nothing AndAlso lzCell.Selected
            End Get
            Set(ByVal value As Boolean)
                Dim lzCell As DataGridViewCell = ViewCell
                If lzCell IsNot Nothing Then lzCell.Selected = value
            End Set
        End Property

        ''' <summary>The editor of the cell being edited: its text box (masked when the column has a mask).</summary>
        Public ReadOnly Property EditorResolved As EmbeddableEditorBase
            Get
                Dim lzBox As TextBoxBase = Nothing
                If IsInEditMode Then lzBox = TryCast(mzRow.Grid.View.EditingControl, TextBoxBase)
                If lzBox IsNot Nothing AndAlso Not String.IsNullOrEmpty(mzColumn.MaskInput) Then Return New EditorWithMask(lzBox)
                Return New EditorWithText(lzBox)
            End Get
        End Property
    End Class

    Public Class CellsCollection
        Implements IEnumerable

        Private ReadOnly mzRow As UltraGridRow
        Private ReadOnly mzCells As New Dictionary(Of UltraGridColumn, UltraGridCell)

        Friend Sub New(ByVal rzRow As UltraGridRow)
            mzRow = rzRow
        End Sub

        Default Public ReadOnly Property Item(ByVal rzColumn As UltraGridColumn) As UltraGridCell
            Get
                Dim lzCell As UltraGridCell = Nothing
                If Not mzCells.TryGetValue(rzColumn, lzCell) Then
                    lzCell = New UltraGridCell(mzRow, rzColumn)
                    mzCells(rzColumn) = lzCell
                End If
                Return lzCell
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As UltraGridCell
            Get
                Return Item(mzRow.Band.Columns(rstrKey))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridCell
            Get
                Return Item(mzRow.Band.Columns(rintIndex))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mzRow.Band.Columns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lzList As New List(Of UltraGridCell)
            For Each lzColumn As UltraGridColumn In mzRow.Band.Columns
                lzList.Add(Item(lzColumn))
            Next
            Return lzList.GetEnumerator
        End Function
    End Class

    ''' <summary>Every row of the band: shown ones in display order, then those a filter hides.</summary>
    Public Class RowsCollection
        Implements IEnumerable

        Private ReadOnly mzGrid As UltraGrid

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mzGrid.RowList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridRow
            Get
                Return mzGrid.RowList(rintIndex)
            End Get
        End Property

        Public ReadOnly Property FilteredInRowCount As Integer
            Get
                Return mzGrid.View.Rows.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of UltraGridRow)(mzGrid.RowList).GetEnumerator
        End Function
    End Class

    Public Class Selected
        Private ReadOnly mzGrid As UltraGrid

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Public ReadOnly Property Cells As SelectedCellsCollection
            Get
                Return New SelectedCellsCollection(mzGrid)
            End Get
        End Property

        Public ReadOnly Property Rows As SelectedRowsCollection
            Get
                Return New SelectedRowsCollection(mzGrid)
            End Get
        End Property
    End Class

    ''' <summary>A view over the DataGridView's selected cells, in display order.</summary>
    Public Class SelectedCellsCollection
        Implements IEnumerable

        Private ReadOnly mzGrid As UltraGrid

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Private Function List() As List(Of UltraGridCell)
            Dim lzCells As New List(Of DataGridViewCell)
            For Each lzCell As DataGridViewCell In mzGrid.View.SelectedCells
                lzCells.Add(lzCell)
            Next
            lzCells.Sort(Function(a, b) If(a.RowIndex <> b.RowIndex, a.RowIndex.CompareTo(b.RowIndex), a.OwningColumn.DisplayIndex.CompareTo(b.OwningColumn.DisplayIndex)))
            Dim lzList As New List(Of UltraGridCell)
            For Each lzCell As DataGridViewCell In lzCells
                Dim lzWrapper As UltraGridCell = mzGrid.CellFor(lzCell.RowIndex, lzCell.ColumnIndex)
                If lzWrapper IsNot Nothing Then lzList.Add(lzWrapper)
            Next
            Return lzList
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return mzGrid.View.SelectedCells.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridCell
            Get
                Return List()(rintIndex)
            End Get
        End Property

        Public Function Contains(ByVal rzCell As UltraGridCell) As Boolean
            Return rzCell IsNot Nothing AndAlso rzCell.Selected
        End Function

        Public Sub Clear()
            mzGrid.View.ClearSelection()
        End Sub

        Public Sub Add(ByVal rzCell As UltraGridCell)
            rzCell.Selected = True
        End Sub

        Public Sub AddRange(ByVal rzCells As UltraGridCell())
            For Each lzCell As UltraGridCell In rzCells
                If lzCell IsNot Nothing Then lzCell.Selected = True
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

    ''' <summary>The rows that have a selected cell (all of them in row-select mode), in display order.</summary>
    Public Class SelectedRowsCollection
        Implements IEnumerable

        Private ReadOnly mzGrid As UltraGrid

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Private Function List() As List(Of UltraGridRow)
            Dim lzIndexes As New SortedSet(Of Integer)
            For Each lzCell As DataGridViewCell In mzGrid.View.SelectedCells
                lzIndexes.Add(lzCell.RowIndex)
            Next
            Dim lzList As New List(Of UltraGridRow)
            For Each lintIndex As Integer In lzIndexes
                lzList.Add(mzGrid.RowFor(lintIndex))
            Next
            Return lzList
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridRow
            Get
                Return List()(rintIndex)
            End Get
        End Property

        Public Sub Clear()
            mzGrid.View.ClearSelection()
        End Sub

        Public Sub Add(ByVal rzRow As UltraGridRow)
            rzRow.Selected = True
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator
        End Function
    End Class

End Namespace
