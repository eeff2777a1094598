' Holds a grid's layout as public fields with defaults, plus its column collection. The
' constructor always adds a hidden, fixed Int64 ID column. The AlterGrid methods rewrite the
' visibility, order and grouping of existing columns from lists of column IDs.
Imports ZalvaRen.Cimera.Common

Namespace Grid
    Public Class GridDefinition

        Public GridColumns As GridColumnCollection
        Public Title As String
        Public FormTitle As String

        Public ForceAllColumnsToFitOntoScreen As GridAutoFitStyle = GridAutoFitStyle.NoResizing
        Public WhichRowsAreUsedWhenAutoResizingColumnWidths As GridPerformAutoSizeType = GridPerformAutoSizeType.VisibleRows
        Public RowSizingAutoMaxLines As Integer = -1

        Public AllowColumnMoving As Boolean = True
        Public AllowRowFiltering As Boolean = True
        Public AllowSorting As Boolean = True

        Public CardView As Boolean = False

        Public ColHeadersVisible As Boolean = True
        Public ColHeaderLines As Integer = -1
        Public GroupHeadersVisible As Boolean = True
        Public GroupHeaderLines As Integer = -1
        Public HeaderVisible As Boolean = True

        Public AllowGroupBy As Boolean = True
        Public ExpandAll As Boolean = False
        Public ExpandGroup1 As Boolean = False
        Public GroupByColumnsHidden As Boolean = False
        Public GroupByColumnHeaderAppearance As New GridAppearance
        Public GroupByColumnAppearance As New GridAppearance

        Public UseFixedHeaders As Boolean = True
        Public FixedHeaderAppearance As New GridAppearance
        Public FixedCellAppearance As New GridAppearance
        ''' <summary>
        ''' Assigning Nothing to a Color structure gives its default value, Color.Empty.
        ''' </summary>
        Public FixedCellSeparatorColour As Color = Nothing

        Public Printing_FitWidthToPages As Integer = 1
        Public Printing_Landscape As ge_TriState = ge_TriState.Null

        Public Const gcstrCimera_Grid_ID As String = "CIMERA_GRID_ID"
        Public SummaryInformation As GridSummaryInformation

        Public Sub New()

            GridColumns = New GridColumnCollection

            ' Add Cimera_Grid_ID column
            Dim lzGridColumn As GridColumn
            ' Summaries start with type None; callers change them through SummaryInformation.
            SummaryInformation = New GridSummaryInformation(GridSummaryInformation.eSummaryType.None)

            ' The ID column uses the same string as its ID and header and excludes itself from row
            ' summaries. It is added first, so it leads until other columns are moved ahead of it.
            lzGridColumn = GridColumns.AddColumn(gcstrCimera_Grid_ID, gcstrCimera_Grid_ID)
            lzGridColumn.Hidden = True
            lzGridColumn.FixedColumn = True
            lzGridColumn.AllowRowSummaries = ge_TriState.False
            lzGridColumn.ColumnType = GridColumn.eGridColumnType.Int64

        End Sub

        Public Sub AlterGrid_HideAllColumnsExcept(ByVal rzColumnIDsToSee As KeyList)

            'this sub hides all columns passed in the column IDs as VisibleColumnIDs
            For Each lzColumn As GridColumn In GridColumns
                ' Columns not listed are hidden, including the ID column if its ID is absent from
                ' the list.
                If rzColumnIDsToSee.Contains(lzColumn.ColumnID) Then
                    lzColumn.Hidden = False
                Else
                    lzColumn.Hidden = True
                End If
            Next

        End Sub

        Public Sub AlterGrid_SetColumnOrder_MoveToStart(ByVal rzColumnIDsInOrder As KeyList)
            'this will move seelcted columns to the start of the grid.  any non selected columns
            'will then appear at the end of the grid.  We order the column so the ones we move first
            'appear as the first columns in the grid

            For lintIndex As Integer = rzColumnIDsInOrder.Count - 1 To 0 Step -1
                ' The list is walked from the end because each MoveToStart puts its column first:
                ' for A, B, C it moves C, then B, then A, leaving A, B, C at the front.
                Dim lstrColumnID = CStr(rzColumnIDsInOrder.Item(lintIndex))

                ' IDs with no matching column are skipped silently.
                If GridColumns.Exists(lstrColumnID) Then GridColumns.MoveToStart(lstrColumnID)

            Next

        End Sub

        Public Sub AlterGrid_GroupBy(ByVal rzColumnIDsToGroupBy As KeyList)

            For Each lzColumn As GridColumn In GridColumns
                ' Unlisted columns get GroupBy False, so any earlier grouping is cleared rather
                ' than added to.
                If rzColumnIDsToGroupBy.Contains(lzColumn.ColumnID) Then
                    lzColumn.GroupBy = True
                Else
                    lzColumn.GroupBy = False
                End If
            Next

        End Sub
    End Class
End Namespace
