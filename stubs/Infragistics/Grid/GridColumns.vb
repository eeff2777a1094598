' Stands in for Infragistics.Win.UltraWinGrid.UltraGridColumn, ColumnHeader, ColumnsCollection and
' ColumnEnumerator: a band column kept in step with its DataGridView column (or detached, in a
' cloned print layout).
Imports System.ComponentModel

Namespace Win.UltraWinGrid

    Public Class UltraGridColumn
        Private ReadOnly mzBand As UltraGridBand
        Private ReadOnly mzHeader As ColumnHeader
        Private mzView As DataGridViewColumn
        Private mintWidth As Integer = 100
        Private mblnWidthSet As Boolean
        Private mblnHidden As Boolean
        Private mstrFormat As String = ""
        Private meCellMultiLine As DefaultableBoolean
        Private meCellActivation As Activation
        Private mzCellAppearance As Appearance
        Private mzValueList As ValueList
        Private mzDataType As Type = GetType(String)

        Friend Sub New(ByVal rzBand As UltraGridBand, ByVal rstrKey As String)
            mzBand = rzBand
            Key = rstrKey
            mzHeader = New ColumnHeader(Me)
        End Sub

        Public ReadOnly Property Key As String
        Public Property Tag As Object
        Public Property MaskInput As String
        Public Property VertScrollBar As Boolean

        Public ReadOnly Property Band As UltraGridBand
            Get
                Return mzBand
            End Get
        End Property

        Public ReadOnly Property Header As ColumnHeader
            Get
                Return mzHeader
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return mzBand.Columns.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property DataType As Type
            Get
                Return mzDataType
            End Get
        End Property

        Friend ReadOnly Property ViewColumn As DataGridViewColumn
            Get
                Return mzView
            End Get
        End Property

        Friend Sub Attach(ByVal rzView As DataGridViewColumn)
            Dim lblnAgain As Boolean = mzView IsNot Nothing
            mzView = rzView
            If rzView.ValueType IsNot Nothing Then mzDataType = rzView.ValueType
            If mzHeader.CaptionSet Then rzView.HeaderText = mzHeader.StoredCaption
            If lblnAgain Then
                If mblnWidthSet Then rzView.Width = mintWidth
                If mzValueList IsNot Nothing AndAlso Not TypeOf rzView Is DataGridViewComboBoxColumn Then UseComboColumn()
            End If
            ApplyToView()
        End Sub

        ''' <summary>Pushes the stored settings onto the DataGridView column.</summary>
        Friend Sub ApplyToView()
            If mzView Is Nothing Then Return
            mzView.Visible = Not mblnHidden
            mzView.DefaultCellStyle.Format = mstrFormat
            mzView.DefaultCellStyle.WrapMode = If(meCellMultiLine = DefaultableBoolean.True, DataGridViewTriState.True, DataGridViewTriState.NotSet)
            Dim lzLayout As UltraGridLayout = mzBand.Layout
            Dim leClick As HeaderClickAction = mzBand.Override.Resolve(mzBand.Override.HeaderClickAction, lzLayout.Override.HeaderClickAction)
            mzView.SortMode = If(leClick = HeaderClickAction.Select, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Automatic)
            ' A DataGridView column set Frozen also freezes every column displayed to its left, so
            ' a fixed header in this stub pins those columns too, whereas Infragistics fixed
            ' headers pin only the columns marked Fixed.
            mzView.Frozen = lzLayout.UseFixedHeaders AndAlso mzHeader.Fixed AndAlso mzView.DisplayIndex < lzLayout.Grid.View.Columns.Count
            If mzHeader.HasAppearance Then
                Dim lzAppearance As Appearance = mzHeader.Appearance
                mzView.HeaderCell.Style.BackColor = If(lzAppearance.BackColor.IsEmpty, Color.Empty, Color.FromArgb(255, lzAppearance.BackColor))
                mzView.HeaderCell.Style.ForeColor = lzAppearance.ForeColor
            End If
        End Sub

        Public Property Width As Integer
            Get
                Return If(mzView IsNot Nothing, mzView.Width, mintWidth)
            End Get
            Set(ByVal value As Integer)
                mintWidth = value
                mblnWidthSet = True
                If mzView IsNot Nothing Then mzView.Width = Math.Max(value, mzView.MinimumWidth)
            End Set
        End Property

        Public Property Hidden As Boolean
            Get
                Return If(mzView IsNot Nothing, Not mzView.Visible, mblnHidden)
            End Get
            Set(ByVal value As Boolean)
                mblnHidden = value
                ApplyToView()
            End Set
        End Property

        Public Property Format As String
            Get
                Return mstrFormat
            End Get
            Set(ByVal value As String)
                mstrFormat = If(value, "")
                ApplyToView()
            End Set
        End Property

        Public Property CellMultiLine As DefaultableBoolean
            Get
                Return meCellMultiLine
            End Get
            Set(ByVal value As DefaultableBoolean)
                meCellMultiLine = value
                ApplyToView()
            End Set
        End Property

        Public Property CellActivation As Activation
            Get
                Return meCellActivation
            End Get
            Set(ByVal value As Activation)
                meCellActivation = value
                ApplyToView()
            End Set
        End Property

        Public ReadOnly Property CellAppearance As Appearance
            Get
                If mzCellAppearance Is Nothing Then
                    mzCellAppearance = New Appearance
                    AddHandler mzCellAppearance.Changed, AddressOf Appearance_Changed
                End If
                Return mzCellAppearance
            End Get
        End Property

        Friend ReadOnly Property CellAppearanceIfAny As Appearance
            Get
                Return mzCellAppearance
            End Get
        End Property

        Private Sub Appearance_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If mzView IsNot Nothing AndAlso mzView.DataGridView IsNot Nothing Then mzView.DataGridView.InvalidateColumn(mzView.Index)
        End Sub

        ''' <summary>Cells show the list's display text; in edit mode a drop-down offers its items.</summary>
        Public Property ValueList As ValueList
            Get
                Return mzValueList
            End Get
            Set(ByVal value As ValueList)
                mzValueList = value
                If mzView IsNot Nothing AndAlso value IsNot Nothing Then UseComboColumn()
            End Set
        End Property

        ''' <summary>Swaps the view column for a combo column over the list items plus every value already present.</summary>
        Private Sub UseComboColumn()
            Dim lzGridView As DataGridView = mzView.DataGridView
            Dim lzItems As New List(Of ValueListItem)
            For Each lzItem As ValueListItem In mzValueList.ValueListItems
                lzItems.Add(lzItem)
            Next
            For Each lzRow As DataGridViewRow In lzGridView.Rows
                Dim loValue As Object = lzRow.Cells(mzView.Index).Value
                If loValue Is Nothing Then Continue For
                If Not lzItems.Exists(Function(i) ValueListItem.ValuesEqual(i.DataValue, loValue)) Then lzItems.Add(New ValueListItem(loValue, Convert.ToString(loValue)))
            Next
            Dim lzCombo As New DataGridViewComboBoxColumn With {.DataPropertyName = mzView.DataPropertyName, .Name = mzView.Name,
                .HeaderText = mzView.HeaderText, .Width = mzView.Width,
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, .FlatStyle = FlatStyle.Flat,
                .ValueMember = "DataValue", .DisplayMember = "DisplayText", .DataSource = lzItems,
                .MaxDropDownItems = Math.Max(1, mzValueList.MaxDropDownItems), .SortMode = DataGridViewColumnSortMode.Automatic}
            lzCombo.ValueType = mzView.ValueType
            Dim lintIndex As Integer = mzView.Index
            lzGridView.Columns.RemoveAt(lintIndex)
            lzCombo.DisplayIndex = lintIndex
            lzGridView.Columns.Insert(lintIndex, lzCombo)
            mzView = lzCombo
            ApplyToView()
        End Sub

        ''' <summary>Text typed or pasted into a cell: empty means DBNull.</summary>
        Friend Function ParseText(ByVal rstrText As String) As Object
            If rstrText Is Nothing OrElse rstrText = "" Then Return DBNull.Value
            If mzValueList IsNot Nothing Then
                For Each lzItem As ValueListItem In mzValueList.ValueListItems
                    If String.Equals(lzItem.DisplayText, rstrText, StringComparison.CurrentCultureIgnoreCase) Then Return lzItem.DataValue
                Next
            End If
            Return rstrText
        End Function

        ''' <summary>The value in the column's data type where it converts, else as given.</summary>
        Friend Function ConvertValue(ByVal roValue As Object) As Object
            If roValue Is Nothing OrElse IsDBNull(roValue) Then Return DBNull.Value
            If mzDataType Is GetType(Object) OrElse mzDataType.IsInstanceOfType(roValue) Then Return roValue
            Try
                Return Convert.ChangeType(roValue, If(Nullable.GetUnderlyingType(mzDataType), mzDataType))
            Catch ex As Exception
                Return roValue
            End Try
        End Function

        Public Sub PerformAutoResize()
            PerformAutoResize(PerformAutoSizeType.VisibleRows, AutoResizeColumnWidthOptions.All)
        End Sub

        Public Sub PerformAutoResize(ByVal reRows As PerformAutoSizeType)
            PerformAutoResize(reRows, AutoResizeColumnWidthOptions.All)
        End Sub

        Public Sub PerformAutoResize(ByVal reRows As PerformAutoSizeType, ByVal reOptions As AutoResizeColumnWidthOptions)
            If mzView Is Nothing OrElse mzView.DataGridView Is Nothing OrElse Not mzView.Visible Then Return
            Dim leMode As DataGridViewAutoSizeColumnMode
            If reOptions = AutoResizeColumnWidthOptions.IncludeHeader Then
                leMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ElseIf reRows = PerformAutoSizeType.VisibleRows Then
                leMode = If(reOptions = AutoResizeColumnWidthOptions.IncludeCells, DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader, DataGridViewAutoSizeColumnMode.DisplayedCells)
            Else
                leMode = If(reOptions = AutoResizeColumnWidthOptions.IncludeCells, DataGridViewAutoSizeColumnMode.AllCellsExceptHeader, DataGridViewAutoSizeColumnMode.AllCells)
            End If
            mzView.DataGridView.AutoResizeColumn(mzView.Index, leMode)
            If mzValueList IsNot Nothing OrElse mzBand.FilteringAllowed Then mzView.Width += 16
            mintWidth = mzView.Width
            mblnWidthSet = True
        End Sub

        ''' <summary>True while the band groups its rows by this column.</summary>
        Public ReadOnly Property IsGroupBy As Boolean
            Get
                Return mzBand.SortedColumns.GroupByColumns.Contains(Me)
            End Get
        End Property

        Friend Sub CopyFrom(ByVal rzOther As UltraGridColumn)
            mintWidth = rzOther.Width
            mblnHidden = rzOther.Hidden
            mstrFormat = rzOther.mstrFormat
            meCellMultiLine = rzOther.meCellMultiLine
            meCellActivation = rzOther.meCellActivation
            mzValueList = rzOther.mzValueList
            mzDataType = rzOther.mzDataType
            Tag = rzOther.Tag
            mzHeader.Caption = rzOther.Header.Caption
            mzHeader.VisiblePosition = rzOther.Header.VisiblePosition
            mzHeader.Fixed = rzOther.Header.Fixed
        End Sub

        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

    Public Class ColumnHeader
        Private ReadOnly mzColumn As UltraGridColumn
        Private mstrCaption As String
        Private mintVisiblePosition As Integer = -1
        Private mblnFixed As Boolean
        Private mzAppearance As Appearance

        Friend Sub New(ByVal rzColumn As UltraGridColumn)
            mzColumn = rzColumn
        End Sub

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return mzColumn
            End Get
        End Property

        Friend ReadOnly Property CaptionSet As Boolean
            Get
                Return mstrCaption IsNot Nothing
            End Get
        End Property

        Friend ReadOnly Property StoredCaption As String
            Get
                Return mstrCaption
            End Get
        End Property

        Public Property Caption As String
            Get
                If mzColumn.ViewColumn IsNot Nothing Then Return mzColumn.ViewColumn.HeaderText
                Return If(mstrCaption, mzColumn.Key)
            End Get
            Set(ByVal value As String)
                mstrCaption = value
                If mzColumn.ViewColumn IsNot Nothing Then mzColumn.ViewColumn.HeaderText = value
            End Set
        End Property

        ''' <summary>The column's place among the band's columns, left to right from 0.</summary>
        Public Property VisiblePosition As Integer
            Get
                If mzColumn.ViewColumn IsNot Nothing Then Return mzColumn.ViewColumn.DisplayIndex
                Return If(mintVisiblePosition < 0, mzColumn.Index, mintVisiblePosition)
            End Get
            Set(ByVal value As Integer)
                mintVisiblePosition = value
                ' Moved within the collection: Mono's grid does not keep DisplayIndex changes apart from Index.
                Dim lzView As DataGridViewColumn = mzColumn.ViewColumn
                If lzView Is Nothing OrElse lzView.DataGridView Is Nothing Then Return
                Dim lzColumns As DataGridViewColumnCollection = lzView.DataGridView.Columns
                Dim lintTarget As Integer = Math.Max(0, Math.Min(value, lzColumns.Count - 1))
                If lzView.Index = lintTarget Then Return
                lzColumns.Remove(lzView)
                lzView.DisplayIndex = lintTarget
                lzColumns.Insert(lintTarget, lzView)
            End Set
        End Property

        Public Property Fixed As Boolean
            Get
                Return mblnFixed
            End Get
            Set(ByVal value As Boolean)
                mblnFixed = value
                mzColumn.ApplyToView()
            End Set
        End Property

        Friend ReadOnly Property HasAppearance As Boolean
            Get
                Return mzAppearance IsNot Nothing
            End Get
        End Property

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then
                    mzAppearance = New Appearance
                    AddHandler mzAppearance.Changed, AddressOf Appearance_Changed
                End If
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                If value IsNot Nothing Then AddHandler mzAppearance.Changed, AddressOf Appearance_Changed
                mzColumn.ApplyToView()
            End Set
        End Property

        Private Sub Appearance_Changed(ByVal sender As Object, ByVal e As EventArgs)
            mzColumn.ApplyToView()
        End Sub
    End Class

    Public Class ColumnsCollection
        Implements IEnumerable

        Private ReadOnly mzBand As UltraGridBand
        Private mzColumns As New List(Of UltraGridColumn)

        Friend Sub New(ByVal rzBand As UltraGridBand)
            mzBand = rzBand
        End Sub

        Friend Sub Replace(ByVal rzColumns As List(Of UltraGridColumn))
            mzColumns = rzColumns
        End Sub

        Friend Sub AddCopy(ByVal rzFrom As UltraGridColumn)
            Dim lzColumn As New UltraGridColumn(mzBand, rzFrom.Key)
            lzColumn.CopyFrom(rzFrom)
            mzColumns.Add(lzColumn)
        End Sub

        Friend Function Find(ByVal rstrKey As String) As UltraGridColumn
            For Each lzColumn As UltraGridColumn In mzColumns
                If String.Equals(lzColumn.Key, rstrKey, StringComparison.OrdinalIgnoreCase) Then Return lzColumn
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return mzColumns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridColumn
            Get
                Return mzColumns(rintIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As UltraGridColumn
            Get
                Dim lzColumn As UltraGridColumn = Find(rstrKey)
                If lzColumn Is Nothing Then Throw New ArgumentException("Key not found: " & rstrKey)
                Return lzColumn
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return Find(rstrKey) IsNot Nothing
        End Function

        Public Function IndexOf(ByVal rzColumn As UltraGridColumn) As Integer
            Return mzColumns.IndexOf(rzColumn)
        End Function

        Public Function GetEnumerator() As ColumnEnumerator
            Return New ColumnEnumerator(mzColumns)
        End Function

        Private Function GetEnumeratorAny() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ColumnEnumerator
        Implements IEnumerator

        Private ReadOnly mzColumns As List(Of UltraGridColumn)
        Private mintIndex As Integer = -1

        Friend Sub New(ByVal rzColumns As List(Of UltraGridColumn))
            mzColumns = New List(Of UltraGridColumn)(rzColumns)
        End Sub

        Public ReadOnly Property Current As UltraGridColumn
            Get
                Return mzColumns(mintIndex)
            End Get
        End Property

        Private ReadOnly Property CurrentAny As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            mintIndex += 1
            Return mintIndex < mzColumns.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            mintIndex = -1
        End Sub
    End Class

End Namespace
