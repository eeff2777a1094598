' Stands in for Infragistics.Win.UltraWinGrid.UltraGridLayout, UltraGridBand, BandsCollection,
' UltraGridOverride, GroupByBox and Infragistics.Win.ValueListsCollection: the settings a grid
' applies to its view.
Imports System.ComponentModel

Namespace Win.UltraWinGrid

    Public Enum AutoFitStyle
        None = 0
        ResizeAllColumns = 1
        ExtendLastColumn = 2
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class UltraGridLayout
        Private ReadOnly mzGrid As UltraGrid
        Private ReadOnly mzBands As BandsCollection
        Private ReadOnly mzOverride As UltraGridOverride
        Private ReadOnly mzValueLists As New ValueListsCollection
        Private mzAppearance As New Appearance
        Private mblnUseFixedHeaders As Boolean
        Private meAutoFitStyle As AutoFitStyle

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
            mzOverride = New UltraGridOverride(rzGrid)
            mzBands = New BandsCollection(Me)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return mzGrid
            End Get
        End Property

        Public ReadOnly Property Bands As BandsCollection
            Get
                Return mzBands
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return mzOverride
            End Get
        End Property

        Public ReadOnly Property ValueLists As ValueListsCollection
            Get
                Return mzValueLists
            End Get
        End Property

        Public ReadOnly Property GroupByBox As New GroupByBox

        Public Property Appearance As Appearance
            Get
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = If(value, New Appearance)
                Apply()
            End Set
        End Property

        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle

        Public Property AutoFitStyle As AutoFitStyle
            Get
                Return meAutoFitStyle
            End Get
            Set(ByVal value As AutoFitStyle)
                meAutoFitStyle = value
                Apply()
            End Set
        End Property

        ''' <summary>Fixed headers freeze the columns whose Header.Fixed is set.</summary>
        Public Property UseFixedHeaders As Boolean
            Get
                Return mblnUseFixedHeaders
            End Get
            Set(ByVal value As Boolean)
                mblnUseFixedHeaders = value
                Apply()
            End Set
        End Property

        ''' <summary>The hit-test elements of the grid's shown cells, headers and rows.</summary>
        Public ReadOnly Property UIElement As UIElement
            Get
                If mzGrid Is Nothing Then Return Nothing
                Return mzGrid.MainElement
            End Get
        End Property

        Friend Sub Apply()
            If mzGrid IsNot Nothing Then mzGrid.ApplyLayout()
        End Sub

        ''' <summary>A detached copy (for printing): same settings and band-0 columns, not tied to the grid.</summary>
        Public Function Clone() As UltraGridLayout
            ' Unlike the Infragistics Clone, which copies the whole layout, this copy takes only
            ' the appearance, border style, caption, fixed headers, auto-fit, the two overrides
            ' and band 0's columns. Value lists, the group-by box, scroll settings and any other
            ' band stay at their defaults. The copy has no grid, so its setters never reapply a
            ' layout.
            Dim lzCopy As New UltraGridLayout(Nothing)
            lzCopy.mzAppearance = CopyAppearance(mzAppearance)
            lzCopy.BorderStyle = BorderStyle
            lzCopy.CaptionVisible = CaptionVisible
            lzCopy.mblnUseFixedHeaders = mblnUseFixedHeaders
            lzCopy.meAutoFitStyle = meAutoFitStyle
            mzOverride.CopyTo(lzCopy.mzOverride)
            mzBands(0).Override.CopyTo(lzCopy.mzBands(0).Override)
            For Each lzColumn As UltraGridColumn In mzBands(0).Columns
                lzCopy.mzBands(0).Columns.AddCopy(lzColumn)
            Next
            Return lzCopy
        End Function

        Friend Shared Function CopyAppearance(ByVal rzFrom As Appearance) As Appearance
            Dim lzTo As New Appearance
            If rzFrom Is Nothing Then Return lzTo
            lzTo.BackColor = rzFrom.BackColor
            lzTo.BackColor2 = rzFrom.BackColor2
            lzTo.ForeColor = rzFrom.ForeColor
            lzTo.TextHAlign = rzFrom.TextHAlign
            lzTo.TextVAlign = rzFrom.TextVAlign
            lzTo.FontData.Bold = rzFrom.FontData.Bold
            lzTo.FontData.Italic = rzFrom.FontData.Italic
            lzTo.FontData.Underline = rzFrom.FontData.Underline
            lzTo.FontData.SizeInPoints = rzFrom.FontData.SizeInPoints
            lzTo.FontData.Name = rzFrom.FontData.Name
            Return lzTo
        End Function
    End Class

    ''' <summary>
    ''' This collection holds only the band with index 0, made in the constructor and never added
    ''' to. In Infragistics the collection has a band for each level of hierarchical data. Here any
    ''' other index throws ArgumentOutOfRangeException from the list.
    ''' </summary>
    Public Class BandsCollection
        Implements IEnumerable

        Private ReadOnly mzBands As New List(Of UltraGridBand)

        Friend Sub New(ByVal rzLayout As UltraGridLayout)
            mzBands.Add(New UltraGridBand(rzLayout, 0))
        End Sub

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridBand
            Get
                Return mzBands(rintIndex)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mzBands.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mzBands.GetEnumerator
        End Function
    End Class

    Public Class UltraGridBand
        Private ReadOnly mzLayout As UltraGridLayout
        Private ReadOnly mzColumns As ColumnsCollection
        Private ReadOnly mzOverride As UltraGridOverride
        Private ReadOnly mzFilters As ColumnFiltersCollection
        Private ReadOnly mzSorted As SortedColumnsCollection
        Private ReadOnly mzSummaries As SummarySettingsCollection

        Friend Sub New(ByVal rzLayout As UltraGridLayout, ByVal rintIndex As Integer)
            mzLayout = rzLayout
            Index = rintIndex
            mzColumns = New ColumnsCollection(Me)
            mzOverride = New UltraGridOverride(rzLayout.Grid)
            mzFilters = New ColumnFiltersCollection(Me)
            mzSorted = New SortedColumnsCollection(Me)
            mzSummaries = New SummarySettingsCollection(Me)
        End Sub

        Public ReadOnly Property Index As Integer

        Public ReadOnly Property Layout As UltraGridLayout
            Get
                Return mzLayout
            End Get
        End Property

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return mzLayout.Grid
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnsCollection
            Get
                Return mzColumns
            End Get
        End Property

        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return mzOverride
            End Get
        End Property

        Public ReadOnly Property ColumnFilters As ColumnFiltersCollection
            Get
                Return mzFilters
            End Get
        End Property

        Public ReadOnly Property SortedColumns As SortedColumnsCollection
            Get
                Return mzSorted
            End Get
        End Property

        Public ReadOnly Property Summaries As SummarySettingsCollection
            Get
                Return mzSummaries
            End Get
        End Property

        Friend ReadOnly Property FilteringAllowed As Boolean
            Get
                Return mzOverride.Resolve(mzOverride.AllowRowFiltering, mzLayout.Override.AllowRowFiltering) = DefaultableBoolean.True
            End Get
        End Property

        ''' <summary>Keeps one column object per grid column, matched by key, after the view's columns were built.</summary>
        Friend Sub SyncColumns()
            Dim lzViewColumns As New Dictionary(Of String, DataGridViewColumn)(StringComparer.OrdinalIgnoreCase)
            Dim lzOrder As New List(Of String)
            For Each lzViewColumn As DataGridViewColumn In Grid.View.Columns.Cast(Of DataGridViewColumn).ToArray
                Dim lstrKey As String = If(lzViewColumn.DataPropertyName <> "", lzViewColumn.DataPropertyName, lzViewColumn.Name)
                If lzViewColumns.ContainsKey(lstrKey) Then Continue For
                lzViewColumns(lstrKey) = lzViewColumn
                lzOrder.Add(lstrKey)
            Next
            ' Known columns keep their place in the band; new ones follow in the view's order.
            Dim lzKeep As New List(Of UltraGridColumn)
            For Each lzColumn As UltraGridColumn In mzColumns
                If lzViewColumns.ContainsKey(lzColumn.Key) Then lzKeep.Add(lzColumn)
            Next
            For Each lstrKey As String In lzOrder
                If mzColumns.Find(lstrKey) Is Nothing Then lzKeep.Add(New UltraGridColumn(Me, lstrKey))
            Next
            mzColumns.Replace(lzKeep)
            For Each lzColumn As UltraGridColumn In lzKeep
                Dim lzViewColumn As DataGridViewColumn = lzViewColumns(lzColumn.Key)
                If lzColumn.ViewColumn IsNot lzViewColumn AndAlso lzViewColumn.DataGridView IsNot Nothing Then lzColumn.Attach(lzViewColumn)
            Next
        End Sub

        Friend Function ColumnFor(ByVal rzViewColumn As DataGridViewColumn) As UltraGridColumn
            For Each lzColumn As UltraGridColumn In mzColumns
                If lzColumn.ViewColumn Is rzViewColumn Then Return lzColumn
            Next
            Return Nothing
        End Function

        ''' <summary>Sorts the view by the sorted columns (group-by columns first) and puts group-by columns leftmost.</summary>
        Friend Sub ApplySorting()
            If Grid Is Nothing Then Return
            Dim lzParts As New List(Of String)
            Dim lintPosition As Integer = 0
            For Each lzColumn As UltraGridColumn In mzSorted.GroupByColumns
                lzColumn.Header.VisiblePosition = lintPosition
                lintPosition += 1
            Next
            For Each lzEntry As SortedColumnsCollection.Entry In mzSorted.Ordered
                lzParts.Add("[" & lzEntry.Column.Key.Replace("]", "\]") & "]" & If(lzEntry.Descending, " DESC", ""))
            Next
            If lzParts.Count > 0 AndAlso Grid.DataView IsNot Nothing Then
                Grid.DataView.Sort = String.Join(", ", lzParts)
                Grid.RowsChanged()
            End If
            Grid.UpdateFooter()
        End Sub
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class UltraGridOverride
        Private ReadOnly mzGrid As UltraGrid
        Private ReadOnly mzValues As New Dictionary(Of String, Object)

        Friend Sub New(ByVal rzGrid As UltraGrid)
            mzGrid = rzGrid
        End Sub

        Private Function GetValue(Of T)(ByVal rstrName As String) As T
            Dim loValue As Object = Nothing
            If mzValues.TryGetValue(rstrName, loValue) Then Return CType(loValue, T)
            Return Nothing
        End Function

        Private Sub SetValue(ByVal rstrName As String, ByVal roValue As Object)
            mzValues(rstrName) = roValue
            If mzGrid IsNot Nothing Then mzGrid.ApplyLayout()
        End Sub

        Friend Sub CopyTo(ByVal rzOther As UltraGridOverride)
            For Each lzPair As KeyValuePair(Of String, Object) In mzValues
                rzOther.mzValues(lzPair.Key) = If(TypeOf lzPair.Value Is Appearance, UltraGridLayout.CopyAppearance(DirectCast(lzPair.Value, Appearance)), lzPair.Value)
            Next
        End Sub

        ''' <summary>This override's value, or the other's when this one is left at Default (0).</summary>
        Friend Function Resolve(Of T)(ByVal reOwn As T, ByVal reOther As T) As T
            Return If(Convert.ToInt32(reOwn) = 0, reOther, reOwn)
        End Function

        Private Function GetAppearance(ByVal rstrName As String) As Appearance
            Dim lzAppearance As Appearance = GetValue(Of Appearance)(rstrName)
            If lzAppearance Is Nothing Then
                lzAppearance = New Appearance
                mzValues(rstrName) = lzAppearance
            End If
            Return lzAppearance
        End Function

        Public Property ActiveCellAppearance As Appearance
            Get
                Return GetAppearance("ActiveCellAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("ActiveCellAppearance", value)
            End Set
        End Property

        Public Property CardAreaAppearance As Appearance
            Get
                Return GetAppearance("CardAreaAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("CardAreaAppearance", value)
            End Set
        End Property

        Public Property CellAppearance As Appearance
            Get
                Return GetAppearance("CellAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("CellAppearance", value)
            End Set
        End Property

        Public Property GroupByRowAppearance As Appearance
            Get
                Return GetAppearance("GroupByRowAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("GroupByRowAppearance", value)
            End Set
        End Property

        Public Property HeaderAppearance As Appearance
            Get
                Return GetAppearance("HeaderAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("HeaderAppearance", value)
            End Set
        End Property

        Public Property RowAppearance As Appearance
            Get
                Return GetAppearance("RowAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("RowAppearance", value)
            End Set
        End Property

        Public Property RowSelectorAppearance As Appearance
            Get
                Return GetAppearance("RowSelectorAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("RowSelectorAppearance", value)
            End Set
        End Property

        Public Property SelectedRowAppearance As Appearance
            Get
                Return GetAppearance("SelectedRowAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("SelectedRowAppearance", value)
            End Set
        End Property

        Public Property TemplateAddRowAppearance As Appearance
            Get
                Return GetAppearance("TemplateAddRowAppearance")
            End Get
            Set(ByVal value As Appearance)
                SetValue("TemplateAddRowAppearance", value)
            End Set
        End Property

        Public Property AllowAddNew As AllowAddNew
            Get
                Return GetValue(Of AllowAddNew)("AllowAddNew")
            End Get
            Set(ByVal value As AllowAddNew)
                SetValue("AllowAddNew", value)
            End Set
        End Property

        Public Property AllowDelete As DefaultableBoolean
            Get
                Return GetValue(Of DefaultableBoolean)("AllowDelete")
            End Get
            Set(ByVal value As DefaultableBoolean)
                SetValue("AllowDelete", value)
            End Set
        End Property

        Public Property AllowMultiCellOperations As AllowMultiCellOperation
            Get
                Return GetValue(Of AllowMultiCellOperation)("AllowMultiCellOperations")
            End Get
            Set(ByVal value As AllowMultiCellOperation)
                SetValue("AllowMultiCellOperations", value)
            End Set
        End Property

        Public Property AllowRowFiltering As DefaultableBoolean
            Get
                Return GetValue(Of DefaultableBoolean)("AllowRowFiltering")
            End Get
            Set(ByVal value As DefaultableBoolean)
                SetValue("AllowRowFiltering", value)
                If mzGrid IsNot Nothing Then mzGrid.View.Invalidate()
            End Set
        End Property

        Public Property AllowRowSummaries As AllowRowSummaries
            Get
                Return GetValue(Of AllowRowSummaries)("AllowRowSummaries")
            End Get
            Set(ByVal value As AllowRowSummaries)
                SetValue("AllowRowSummaries", value)
            End Set
        End Property

        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return GetValue(Of DefaultableBoolean)("AllowUpdate")
            End Get
            Set(ByVal value As DefaultableBoolean)
                SetValue("AllowUpdate", value)
            End Set
        End Property

        Public Property BorderStyleCell As UIElementBorderStyle
            Get
                Return GetValue(Of UIElementBorderStyle)("BorderStyleCell")
            End Get
            Set(ByVal value As UIElementBorderStyle)
                SetValue("BorderStyleCell", value)
            End Set
        End Property

        Public Property BorderStyleRow As UIElementBorderStyle
            Get
                Return GetValue(Of UIElementBorderStyle)("BorderStyleRow")
            End Get
            Set(ByVal value As UIElementBorderStyle)
                SetValue("BorderStyleRow", value)
            End Set
        End Property

        Public Property CellClickAction As CellClickAction
            Get
                Return GetValue(Of CellClickAction)("CellClickAction")
            End Get
            Set(ByVal value As CellClickAction)
                SetValue("CellClickAction", value)
            End Set
        End Property

        Public Property CellPadding As Integer
            Get
                Return GetValue(Of Integer)("CellPadding")
            End Get
            Set(ByVal value As Integer)
                SetValue("CellPadding", value)
            End Set
        End Property

        Public Property FixedHeaderIndicator As FixedHeaderIndicator
            Get
                Return GetValue(Of FixedHeaderIndicator)("FixedHeaderIndicator")
            End Get
            Set(ByVal value As FixedHeaderIndicator)
                SetValue("FixedHeaderIndicator", value)
            End Set
        End Property

        Public Property HeaderClickAction As HeaderClickAction
            Get
                Return GetValue(Of HeaderClickAction)("HeaderClickAction")
            End Get
            Set(ByVal value As HeaderClickAction)
                SetValue("HeaderClickAction", value)
            End Set
        End Property

        Public Property HeaderStyle As HeaderStyle
            Get
                Return GetValue(Of HeaderStyle)("HeaderStyle")
            End Get
            Set(ByVal value As HeaderStyle)
                SetValue("HeaderStyle", value)
            End Set
        End Property

        Public Property RowSelectors As DefaultableBoolean
            Get
                Return GetValue(Of DefaultableBoolean)("RowSelectors")
            End Get
            Set(ByVal value As DefaultableBoolean)
                SetValue("RowSelectors", value)
            End Set
        End Property

        Public Property RowSizing As RowSizing
            Get
                Return GetValue(Of RowSizing)("RowSizing")
            End Get
            Set(ByVal value As RowSizing)
                SetValue("RowSizing", value)
            End Set
        End Property

        Public Property SelectTypeCell As SelectType
            Get
                Return GetValue(Of SelectType)("SelectTypeCell")
            End Get
            Set(ByVal value As SelectType)
                SetValue("SelectTypeCell", value)
            End Set
        End Property

        Public Property SelectTypeCol As SelectType
            Get
                Return GetValue(Of SelectType)("SelectTypeCol")
            End Get
            Set(ByVal value As SelectType)
                SetValue("SelectTypeCol", value)
            End Set
        End Property

        Public Property SelectTypeRow As SelectType
            Get
                Return GetValue(Of SelectType)("SelectTypeRow")
            End Get
            Set(ByVal value As SelectType)
                SetValue("SelectTypeRow", value)
            End Set
        End Property
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class GroupByBox
        Public Property Appearance As Appearance = New Appearance
        Public Property BandLabelAppearance As Appearance = New Appearance
        Public Property PromptAppearance As Appearance = New Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property Hidden As Boolean
    End Class

End Namespace

Namespace Win

    ''' <summary>The grid's named value lists, looked up by key without regard to case.</summary>
    Public Class ValueListsCollection
        Implements IEnumerable

        Private ReadOnly mzLists As New List(Of ValueList)

        Public Function Add(ByVal rstrKey As String) As ValueList
            If Exists(rstrKey) Then Throw New ArgumentException("Key already exists: " & rstrKey)
            Dim lzList As New ValueList(rstrKey)
            mzLists.Add(lzList)
            Return lzList
        End Function

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return Find(rstrKey) IsNot Nothing
        End Function

        Private Function Find(ByVal rstrKey As String) As ValueList
            For Each lzList As ValueList In mzLists
                If String.Equals(lzList.Key, rstrKey, StringComparison.OrdinalIgnoreCase) Then Return lzList
            Next
            Return Nothing
        End Function

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As ValueList
            Get
                Dim lzList As ValueList = Find(rstrKey)
                If lzList Is Nothing Then Throw New ArgumentException("Key not found: " & rstrKey)
                Return lzList
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ValueList
            Get
                Return mzLists(rintIndex)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mzLists.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mzLists.GetEnumerator
        End Function
    End Class

End Namespace
