' Describes a data grid without depending on any display control. A definition holds keyed column
' settings, appearances and a summary mode, and its constructor adds a hidden Int64 ID column. A
' data table builds rows against that definition, and each row checks every cell's column ID
' against it before storing a value. Each row also keeps its row ID in the ID column and is keyed
' by it in the table. ToDataTable turns the rows into a System.Data table, either plainly or
' through a count or group-by helper chosen by SummaryInformation. Column IDs are built throughout
' as upper-cased qualifier plus upper-cased field ID, so cells, summaries and lookups agree on
' their keys.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities


''' <summary>
''' Holds the grid model types only and keeps no state of its own.
''' </summary>
Public Class GridClasses
    ''' <summary>
    ''' Holds the column list, display, grouping, fixed-header and printing options for one grid,
    ''' plus the summary mode that GridDataTable.ToDataTable reads. Each data row keeps a reference
    ''' to a definition and validates its cell column IDs against this column list.
    ''' </summary>
    Public Class GridDefinition
        Public GridColumns As GridClasses.GridColumnCollection
        Public Title As String
        Public FormTitle As String

        Public ForceAllColumnsToFitOntoScreen As GridClasses.eAutoFitStyle = eAutoFitStyle.NoResizing
        Public WhichRowsAreUsedWhenAutoResizingColumnWidths As GridClasses.ePerformAutoSizeType = ePerformAutoSizeType.VisibleRows
        Public RowSizingAutoMaxLines As Integer = -1    ' A negative number means remain at default. Interpretted by the UWG.
        Public AllowColumnMoving As Boolean = True
        Public AllowRowFiltering As Boolean = True
        Public AllowSorting As Boolean = True
        Public CardView As Boolean = False

        Public ColHeadersVisible As Boolean = True
        Public ColHeaderLines As Integer = -1   ' A negative number means remain at default. Interpretted by the UWG.
        Public GroupHeadersVisible As Boolean = True
        Public GroupHeaderLines As Integer = -1 ' A negative number means remain at default. Interpretted by the UWG.
        Public HeaderVisible As Boolean = True
        Public AllowGroupBy As Boolean = True
        Public ExpandAll As Boolean = False
        Public ExpandGroup1 As Boolean = False
        Public GroupByColumnsHidden As Boolean = False
        ''' <summary>
        ''' Each definition creates its own appearance objects, so changing one grid's group-by or
        ''' fixed-cell styling never alters another definition's.
        ''' </summary>
        Public GroupByColumnHeaderAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance
        Public GroupByColumnAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance

        Public UseFixedHeaders As Boolean = True
        Public FixedHeaderAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance
        Public FixedCellAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance
        Public FixedCellSeparatorColour As System.Drawing.Color = System.Drawing.Color.Empty

        Public Printing_FitWidthToPages As Integer = 1
        Public Printing_Landscape As ge_TriState = Common.ge_TriState.UseDefault

        ''' <summary>
        ''' Serves as both the ID and the title of the hidden column added by the constructor. It is
        ''' also the cell key under which every GridDataRow stores its row ID, and the key
        ''' GridDataTable.Add reads to file the row.
        ''' </summary>
        Public Const gcstrCimera_Grid_ID As String = "CIMERA_GRID_ID"

        Public SummaryInformation As GridClasses.SummaryInformation

        ''' <summary>
        ''' The ID column is added before any caller column, so it sits at index 0 until columns are
        ''' moved. AddColumn upper-cases IDs, and because this constant is already upper case the
        ''' stored key equals the constant, which the row lookups rely on. Its Int64 type makes the
        ''' exported ID column numeric, with the row's string ID converted on assignment.
        ''' </summary>
        Public Sub New()

            GridColumns = New GridClasses.GridColumnCollection
            ' The summary mode starts as None, so ToDataTable returns the plain table until a
            ' caller changes SummaryType.
            Me.SummaryInformation = New GridClasses.SummaryInformation(GridClasses.SummaryInformation.eSummaryType.None)
            Dim lzColumn As GridColumn = GridColumns.AddColumn(gcstrCimera_Grid_ID, gcstrCimera_Grid_ID)
            lzColumn.Hidden = True
            lzColumn.FixedColumn = True
            lzColumn.AllowRowSummaries = ge_TriState.No
            lzColumn.ColumnType = GridColumn.eGridColumnType.Int64
        End Sub

        ''' <summary>
        ''' Every column's Hidden flag is rewritten: listed IDs become visible and all others are
        ''' hidden, including the ID column unless it is listed. IDs are compared with ColumnID,
        ''' which the GridColumn constructor upper-cases, so list entries must use that form. An
        ''' empty list hides every column.
        ''' </summary>
        Public Sub AlterGrid_HideAllColumnsExcept(ByVal rzColumnIDsToSee As Common.KeyList)
            Dim lzGridColumn As GridColumn

            For Each lzGridColumn In GridColumns
                If rzColumnIDsToSee.Contains(lzGridColumn.ColumnID) Then
                    lzGridColumn.Hidden = False
                Else
                    lzGridColumn.Hidden = True
                End If
            Next

        End Sub

        ''' <summary>
        ''' Walks the list from its end so that the first ID finishes first. For [A, B, C], C moves
        ''' to the start, then B goes in front of it, then A, giving A, B, C followed by the
        ''' remaining columns. IDs that are not in the collection are skipped instead of raising an
        ''' error.
        ''' </summary>
        Public Sub AlterGrid_SetColumnOrder_MoveToStart(ByVal rzColumnIDsInOrder As Common.KeyList)
            Dim lintIndex As Integer

            For lintIndex = rzColumnIDsInOrder.Count - 1 To 0 Step -1
                Dim lstrColumnID As String = rzColumnIDsInOrder.Item(lintIndex)
                If GridColumns.Exists(lstrColumnID) Then GridColumns.MoveToStart(lstrColumnID)
            Next

        End Sub

        ''' <summary>
        ''' Sets GroupBy on listed columns and clears it on all others. Because the GroupBy setter
        ''' also marks the column sorted, listed columns become sorted, while clearing GroupBy
        ''' leaves each column's IsSorted flag as it was.
        ''' </summary>
        Public Sub AlterGrid_GroupBy(ByVal rzColumnIDsToGroupBy As Common.KeyList)
            Dim lzGridColumn As GridColumn

            For Each lzGridColumn In GridColumns
                If rzColumnIDsToGroupBy.Contains(lzGridColumn.ColumnID) Then
                    lzGridColumn.GroupBy = True
                Else
                    lzGridColumn.GroupBy = False
                End If
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Keyed list of columns, each stored under its ColumnID. List order is column order, and items
    ''' can be reached by position or by ID.
    ''' </summary>
    Public Class GridColumnCollection
        Inherits KeyedCollectionBase

        Public Sub Add(ByVal rzGridColumn As GridColumn)
            MyBase.AddItem(rzGridColumn, rzGridColumn.ColumnID)
        End Sub

        ''' <summary>
        ''' Inserts at a position relative to the given index, again keyed on the column's ColumnID.
        ''' </summary>
        Public Sub AddAfter(ByVal rzGridColumn As GridColumn, ByVal rintIndex As Integer)
            MyBase.AddItemAfter(rzGridColumn, rzGridColumn.ColumnID, rintIndex)
        End Sub

        ''' <summary>
        ''' The single ID is treated as a field ID with no qualifier, so it is upper-cased:
        ''' AddColumn("total", "Total") gives ColumnID "TOTAL".
        ''' </summary>
        Public Function AddColumn(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String) As GridColumn
            Return AddColumn(rstrColumnID, "", rstrColumnTitle)
        End Function

        ''' <summary>
        ''' The column is built first so the duplicate check uses the final upper-cased ID; adding
        ''' "total" after "TOTAL" therefore throws a CimeraGridException. The new column is returned
        ''' so callers can set its type, width and appearance.
        ''' </summary>
        Public Function AddColumn(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String) As GridColumn
            Dim lzGridColumn As GridClasses.GridColumn
            lzGridColumn = New GridClasses.GridColumn(rstrFieldID, rstrQualifier, rstrColumnTitle)
            If Exists(lzGridColumn.ColumnID) Then Throw New CimeraGridException("Error attempting to add Column '" & lzGridColumn.ColumnID & "' to the Cimera Grid. A Column with that ID already exists")
            Add(lzGridColumn)
            Return lzGridColumn
        End Function

        ''' <summary>
        ''' Unlike AddColumn, this does no duplicate check of its own and passes the column to the
        ''' base replace-or-add call under its ColumnID.
        ''' </summary>
        Public Sub AddReplace(ByVal rzGridColumn As GridColumn)
            MyBase.AddReplaceItem(rzGridColumn, rzGridColumn.ColumnID)
        End Sub

        Default Public ReadOnly Property GridColumn(ByVal rintIndex As Integer) As GridClasses.GridColumn
            Get
                Return MyBase.GetItem(rintIndex)
            End Get
        End Property

        Default Public ReadOnly Property GridColumn(ByVal rstrObjID As String) As GridClasses.GridColumn
            Get
                Return MyBase.GetItem(rstrObjID)
            End Get
        End Property

    End Class

    Public Enum eAttributeOverrideBoolean
        Override_Yes
        Override_No
        DoNotOverride
    End Enum


    Public Enum eAutoFitStyle
        ExtendLastColumnToFillSpace = 0
        NoResizing = 1
        ResizeAllColumnsToFitTheSpace = 2
    End Enum
    Public Enum ePerformAutoSizeType
        VisibleRows = 0
        AllRowsInBand = 1
        DoNotBaseWidthOnAnyCellData = 2
    End Enum

    ''' <summary>
    ''' Settings for one grid column. ID and title are fixed at construction. Width and
    ''' WidthAutoResize reset each other in their setters, and sort direction and grouping both
    ''' switch sorting on, so the order in which these properties are set changes the result.
    ''' </summary>
    Public Class GridColumn
        Private mzAllowRowSummaries As ge_TriState = ge_TriState.UseDefault
        Private mintWidth As Integer = -1
        Private mblnHidden As Boolean = False
        ''' <summary>
        ''' Auto-resize defaults to Yes with Width -1, which is the same pair the WidthAutoResize
        ''' setter produces.
        ''' </summary>
        Private mzWidthAutoResize As ge_TriState = ge_TriState.Yes
        Private mstrFormat As String = ""
        Public IncludeHeaderWidthWhenAutoResizingColumn As Boolean = True

        Private mstrColumnID As String = ""
        Private mstrFieldID As String = ""
        Private mstrQualifier As String = ""
        Private mstrTitle As String = ""
        Private mzColumnType As eGridColumnType = eGridColumnType.String
        Private mzGridColumnAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance

        Public MultiLine As Boolean = False
        Public FixedColumn As Boolean = False

        Private mblnIsSorted As Boolean = False
        Private mblnSortedDescended As Boolean = False
        Private mblnAllowSorting As Boolean = True
        Private mblnGroupBy As Boolean = False
        Private mblnSummarise_Sum As Boolean = False
        Private mblnSummarise_Count As Boolean = False

        Public Tag As Object

        Public Sub New(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String)
            Me.New(rstrColumnID, "", rstrColumnTitle)
        End Sub

        ''' <summary>
        ''' Field ID and qualifier are upper-cased and joined qualifier first, the same rule
        ''' AddCell_FromValue and the summary setters follow, so keys built in either place match.
        ''' For example, field "fld:i7" with qualifier "x." gives ColumnID "X.FLD:I7".
        ''' </summary>
        Public Sub New(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String)
            mstrFieldID = rstrFieldID.ToUpper
            mstrTitle = rstrColumnTitle
            If rstrQualifier = "" Then
                mstrColumnID = mstrFieldID
            Else
                mstrColumnID = rstrQualifier.ToUpper & mstrFieldID
            End If

            ' Select Case True takes the first matching prefix of the upper-cased field ID; the
            ' qualifier plays no part. The example above becomes Int64, a field starting "FLD:F"
            ' becomes Double, and any other field keeps the String default.
            Select Case True
                Case mstrFieldID.StartsWith("FLD:I") : ColumnType = eGridColumnType.Int64
                Case mstrFieldID.StartsWith("FLD:F") : ColumnType = eGridColumnType.Double
                Case mstrFieldID.StartsWith("VLK:") : ColumnType = eGridColumnType.String
            End Select
        End Sub

        Public Enum eGridColumnType
            Int64
            [Double]
            [String]
            [DateTime]
        End Enum

        ''' <summary>
        ''' Maps the column type to the CLR type that ToDataTable_Standard gives the matching
        ''' DataColumn; DateTime maps to Date.
        ''' </summary>
        Public Function GetGridColumnType() As Type
            Select Case Me.ColumnType
                Case eGridColumnType.DateTime : Return GetType(Date)
                Case eGridColumnType.Int64 : Return GetType(System.Int64)
                Case eGridColumnType.Double : Return GetType(System.Double)
                Case eGridColumnType.String : Return GetType(String)
            End Select
        End Function

        ''' <summary>
        ''' Read-only with no setter, so a column's key cannot drift from the key the keyed
        ''' collection filed it under.
        ''' </summary>
        Public ReadOnly Property ColumnID() As String
            Get
                Return mstrColumnID
            End Get
        End Property

        Public ReadOnly Property Title() As String
            Get
                Return mstrTitle
            End Get
        End Property

        Public Property Hidden() As Boolean
            Get
                Return mblnHidden
            End Get
            Set(ByVal Value As Boolean)
                mblnHidden = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting a width will remove the Auto-Resizing. It will only auto-resize if the 
        ''' AutoResize property is True. So here in the setter we make sure that Auto-Resize = False.
        ''' </summary>
        ''' <remarks>Note, the GridWidth property sets this to -1 when setting the WidthAutoResizeChk 
        ''' cos processing the Checkbox event seems to restore the original over-riden with-settings!</remarks>
        Public Property Width() As Integer
            Get
                Return mintWidth
            End Get
            Set(ByVal Value As Integer)
                ' Setting a width switches auto-resize to No. Setting WidthAutoResize afterwards
                ' resets the width to -1, so a fixed width must be set last: WidthAutoResize = Yes
                ' followed by Width = 120 leaves width 120 with auto-resize No, while the reverse
                ' order leaves -1 and Yes.
                mintWidth = Value
                mzWidthAutoResize = ge_TriState.No
            End Set
        End Property

        ''' <summary>
        ''' Turning Auto-Resize to False will remove the width. It will only use the Width if the 
        ''' AutoResize is False. So here in the setter we make sure that Width = -1.
        ''' </summary>
        Public Property WidthAutoResize() As ge_TriState
            Get
                Return mzWidthAutoResize
            End Get
            Set(ByVal Value As ge_TriState)
                ' The width is reset even when the new value is No or UseDefault, so any earlier
                ' explicit width is lost either way.
                mzWidthAutoResize = Value
                mintWidth = -1
            End Set
        End Property

        Public Property AllowRowSummaries() As ge_TriState
            Get
                Return mzAllowRowSummaries
            End Get
            Set(ByVal Value As ge_TriState)
                mzAllowRowSummaries = Value
            End Set
        End Property

        Public Property ColumnType() As eGridColumnType
            Get
                Return mzColumnType
            End Get
            Set(ByVal Value As eGridColumnType)
                mzColumnType = Value
            End Set
        End Property

        Public Property Format() As String
            Get
                Return mstrFormat
            End Get
            Set(ByVal Value As String)
                mstrFormat = Value
            End Set
        End Property

        Public Property IsSorted() As Boolean
            Get
                Return mblnIsSorted
            End Get
            Set(ByVal Value As Boolean)
                mblnIsSorted = Value
            End Set
        End Property

        ''' <summary>
        ''' Setting either direction marks the column sorted, so SortDescended = False gives an
        ''' ascending sort, not an unsorted column.
        ''' </summary>
        Public Property SortDescended() As Boolean
            Get
                Return mblnSortedDescended
            End Get
            Set(ByVal Value As Boolean)
                mblnSortedDescended = Value
                mblnIsSorted = True
            End Set
        End Property

        Public Property AllowSorting() As Boolean
            Get
                Return mblnAllowSorting
            End Get
            Set(ByVal Value As Boolean)
                mblnAllowSorting = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads False whenever IsSorted is False, even if the stored flag is True. The setter
        ''' switches IsSorted on when grouping, so a newly grouped column reads True. Clearing
        ''' IsSorted later hides the grouping without clearing the stored flag, and setting IsSorted
        ''' True again brings it back.
        ''' </summary>
        Public Property GroupBy() As Boolean
            Get
                If Not mblnIsSorted Then Return False
                Return mblnGroupBy
            End Get
            Set(ByVal Value As Boolean)
                mblnGroupBy = Value
                If mblnGroupBy Then Me.IsSorted = True
            End Set
        End Property

        Public Property Summarise_Sum() As Boolean
            Get
                Return mblnSummarise_Sum
            End Get
            Set(ByVal Value As Boolean)
                mblnSummarise_Sum = Value
            End Set
        End Property

        Public Property Summarise_Count() As Boolean
            Get
                Return mblnSummarise_Count
            End Get
            Set(ByVal Value As Boolean)
                mblnSummarise_Count = Value
            End Set
        End Property

        ''' <summary>
        ''' GridAppearance is a class, so the setter stores the given reference; one appearance
        ''' assigned to several columns is shared, and a change made through any of them shows in
        ''' all.
        ''' </summary>
        Public Property Appearance() As GridClasses.GridAppearance
            Get
                Return mzGridColumnAppearance
            End Get
            Set(ByVal Value As GridClasses.GridAppearance)
                mzGridColumnAppearance = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds rows created against one definition, keyed by their row ID string, and converts them
    ''' to System.Data tables in the mode that the definition's SummaryInformation selects. Summary
    ''' result tables are kept in fields so the GetDataTable properties can return them after a
    ''' conversion has run.
    ''' </summary>
    Public Class GridDataTable
        Dim mzGridDataRows As GridClasses.GridDataRows

        Dim mzGridDefinition As GridClasses.GridDefinition
        ''' <summary>
        ''' Next candidate row ID. Add() probes upward from here, and the counter persists between
        ''' calls.
        ''' </summary>
        Dim mintRowCount As Integer = 1 'Used to give rows a unique Obj_ID property

        Dim mzDataTable_SummaryCount_Count As DataTable
        Dim mzDataTable_SummaryCount_Keys As DataTable
        Dim mzDataTable_SummaryGroupBy As DataTable

        Public Sub New(ByVal rzGridDefinition As GridClasses.GridDefinition)
            mzGridDataRows = New GridClasses.GridDataRows
            mzGridDefinition = rzGridDefinition
        End Sub

        ''' <summary>
        ''' The key is the row's own ID cell read as a string, so the row must already carry an ID;
        ''' the GridDataRow constructor stores one, and rows from the parameterless overload get
        ''' theirs from the counter.
        ''' </summary>
        Public Sub Add(ByVal rzGridDataRow As GridClasses.GridDataRow)
            mzGridDataRows.Add(rzGridDataRow, rzGridDataRow(GridClasses.GridDefinition.gcstrCimera_Grid_ID))
        End Sub

        Public Function Add() As GridClasses.GridDataRow
            ' Probes until a key is free. With rows "1", "2" and "5" present and the counter at 1,
            ' it stops at 3. The counter is not advanced after use, so the next call finds 3 taken
            ' and moves on to 4.
            While mzGridDataRows.Exists(mintRowCount.ToString)
                mintRowCount += 1
            End While
            ' The row is built with the table's current definition, which its AddCell methods
            ' check column IDs against.
            Dim lzGridDataRow As GridClasses.GridDataRow = New GridClasses.GridDataRow(mzGridDefinition, mintRowCount)
            Add(lzGridDataRow)
            Return lzGridDataRow
        End Function

        Default Public ReadOnly Property GridDataRow(ByVal rintIndex As Integer) As GridClasses.GridDataRow
            Get
                Return mzGridDataRows(rintIndex)
            End Get
        End Property

        Default Public ReadOnly Property GridDataRow(ByVal rstrObjID As String) As GridClasses.GridDataRow
            Get
                Return mzGridDataRows(rstrObjID)
            End Get
        End Property

        ''' <summary>
        ''' Replacing the definition affects later conversions and rows created by Add(); rows built
        ''' earlier keep the definition they were given.
        ''' </summary>
        Public Property GridDefinition() As GridClasses.GridDefinition
            Get
                Return mzGridDefinition
            End Get
            Set(ByVal Value As GridClasses.GridDefinition)
                mzGridDefinition = Value
            End Set
        End Property

        Public ReadOnly Property GridDataRows() As GridClasses.GridDataRows
            Get
                Return mzGridDataRows
            End Get
        End Property

        ''' <summary>
        ''' Returns the Resultset in a .Net DataTable 
        ''' </summary>
        ''' <returns></returns>
        Public Function ToDataTable() As DataTable
            ' Dispatches on the summary type. CountOn1Column and CountOn2Columns share one path
            ' because SummaryCount_GroupByColumn2 reads empty in one-column mode.
            Select Case Me.GridDefinition.SummaryInformation.SummaryType
                Case GridClasses.SummaryInformation.eSummaryType.None
                    Return ToDataTable_Standard()

                Case GridClasses.SummaryInformation.eSummaryType.CountOn1Column, GridClasses.SummaryInformation.eSummaryType.CountOn2Columns
                    Return ToDataTable_SummarisedCount()

                Case GridClasses.SummaryInformation.eSummaryType.GroupBy
                    Return ToDataTable_GroupBy()

            End Select
        End Function

        ''' <summary>
        ''' Returns the Resultset in a .Net DataTable 
        ''' </summary>
        ''' <returns></returns>
        Public Function ToDataTable_Standard() As DataTable
            Dim lzDataTable As DataTable
            Dim lzDataColumn As DataColumn
            Dim lzDataRow As DataRow
            Dim lzGridColumn As GridClasses.GridColumn
            Dim lzGridDataRow As GridClasses.GridDataRow
            Dim lstrGridColumnID As String

            lzDataTable = New DataTable("GridDataTable")

            ' Creates one typed DataColumn per grid column, in collection order and named by
            ' ColumnID. Hidden columns, including the ID column, are still exported.
            For Each lzGridColumn In Me.GridDefinition.GridColumns
                lzDataColumn = New DataColumn(lzGridColumn.ColumnID)
                lzDataColumn.DataType = lzGridColumn.GetGridColumnType
                lzDataTable.Columns.Add(lzDataColumn)
            Next

            ' Only cells the row actually stored are written, so values skipped as empty stay
            ' DBNull. Cell values are strings assigned into typed columns, so conversion to Int64,
            ' Double or Date happens on assignment, and a value that cannot be converted makes
            ' that assignment throw.
            For Each lzGridDataRow In Me.GridDataRows
                lzDataRow = lzDataTable.NewRow
                For Each lstrGridColumnID In lzGridDataRow.ColumnIDs
                    If Not lstrGridColumnID.StartsWith("Lookup-OBJID") Then
                        lzDataRow(lstrGridColumnID) = lzGridDataRow(lstrGridColumnID)
                    End If
                Next
                lzDataTable.Rows.Add(lzDataRow)
            Next
            Return lzDataTable
        End Function

        ''' <summary>
        ''' Builds the plain table first and hands it to the count helper. The helper also receives
        ''' the configured grouping columns, the key column and the two count fields. The count
        ''' field is returned here, and GetDataTable_SummarisedCount_Keys reads the keys field
        ''' afterwards.
        ''' </summary>
        Public Function ToDataTable_SummarisedCount() As DataTable
            Dim lintCount As Integer
            Dim lzDataSetHelper As Utilities.DataSetHelper

            Dim lzSummaryInformation As SummaryInformation = Me.GridDefinition.SummaryInformation
            '* Populate a Standard DataTable in the SummarisedDetail DataTable;
            Dim lzDataTable As DataTable = Me.ToDataTable_Standard

            ' Create a SummaryCount DataTable
            lzDataSetHelper = New DataSetHelper

            lintCount = lzDataSetHelper.CreateSummaryCountTable( _
                    lzDataTable, _
                    lzSummaryInformation.SummaryCount_GroupByColumn1, _
                    lzSummaryInformation.SummaryCount_GroupByColumn2, _
                    lzSummaryInformation.SummaryCount_IDOfColumnHoldingTheKey, _
                    0, _
                    mzDataTable_SummaryCount_Count, _
                    mzDataTable_SummaryCount_Keys)


            Return mzDataTable_SummaryCount_Count
        End Function

        ''' <summary>
        ''' The group-by helper reports errors through a number and a description instead of raising
        ''' them. The result is stored in a field so GetDataTable_SummarisedGroupBy can return it
        ''' later.
        ''' </summary>
        Public Function ToDataTable_GroupBy() As DataTable
            Dim lintErrNbr As Integer
            Dim lstrErrDescription As String
            Dim lzDataSetHelper As Utilities.DataSetHelper

            Dim lzSummaryInformation As SummaryInformation = Me.GridDefinition.SummaryInformation
            '* Populate a Standard DataTable in the SummarisedDetail DataTable;
            Dim lzDataTable As DataTable = Me.ToDataTable_Standard

            lzDataSetHelper = New Utilities.DataSetHelper
            ' The field list passes the group-by entries with their headings followed by the
            ' aggregate expressions, while the group-by list names only the grouping columns; both
            ' are built by GroupByFieldLists on each read.
            Me.mzDataTable_SummaryGroupBy = lzDataSetHelper.SelectGroupByInto( _
                        "SummaryTable", lzDataTable, _
                        lzSummaryInformation.SummaryGroupBy_FieldList_GroupByFieldsPlusAggFields, _
                        lzSummaryInformation.SummaryGroupBy_RowFilter, _
                        lzSummaryInformation.SummaryGroupBy_GroupByFieldList, _
                        lzSummaryInformation.SummaryGroupBy_Rollup, _
                        lintErrNbr, _
                        lstrErrDescription _
                )

            ' Any positive error number becomes an exception carrying the helper's description, so
            ' callers never receive a partly built table.
            If lintErrNbr > 0 Then
                Throw New Exception("Exception in GridDataTable::ToDataTable_GroupBy" & vbNewLine & lstrErrDescription)
            End If

            Return Me.mzDataTable_SummaryGroupBy
        End Function

        ''' <summary>
        ''' Throws until the count field has been set, so callers get a clear error instead of
        ''' Nothing when no count conversion has run.
        ''' </summary>
        Public ReadOnly Property GetDataTable_SummarisedCount_Keys() As DataTable
            Get
                If mzDataTable_SummaryCount_Keys Is Nothing Then Throw New CimeraGridException("Error: Trying to reference the SummaryCount 'Keys' DataTable but it has not been set up.")
                Return mzDataTable_SummaryCount_Keys
            End Get
        End Property

        ''' <summary>
        ''' Throws until ToDataTable_GroupBy has stored its result, for example when ToDataTable has
        ''' only run in another mode.
        ''' </summary>
        Public ReadOnly Property GetDataTable_SummarisedGroupBy() As DataTable
            Get
                If mzDataTable_SummaryGroupBy Is Nothing Then Throw New CimeraGridException("Error: Trying to reference the SummaryGroupBy DataTable but it has not been set up.")
                Return mzDataTable_SummaryGroupBy
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Criteria for GridDataRows.SelectRows. Each entry is a StringCollection of values keyed on
    ''' column ID, and a row must equal every value in one entry; matching any single entry is
    ''' enough.
    ''' </summary>
    Public Class GridDataRowsSelectCriteria
        Inherits ZalvaRen.Cimera.Common.TypedArrayList

        Public Sub Add(ByVal rzColumnIDValues As Common.StringCollection)
            MyBase.Add(rzColumnIDValues)
        End Sub

        Public Overloads Default ReadOnly Property Item(ByVal rintIndex As Integer) As Common.StringCollection
            Get
                Return MyBase.Item(rintIndex)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Keyed collection of GridDataRow objects with a filter that returns a new collection of
    ''' matching rows.
    ''' </summary>
    Public Class GridDataRows
        Inherits ZalvaRen.Cimera.Common.KeyedCollection

        ''' <summary>
        ''' Wraps a single set of column values as a one-entry criteria list, so every value in it
        ''' must match.
        ''' </summary>
        Public Function SelectRows(ByVal rzValuesKeyedOnColumnID As Common.StringCollection) As GridClasses.GridDataRows
            Dim lzGridDataRowsSelectCriteria As GridClasses.GridDataRowsSelectCriteria = New GridClasses.GridDataRowsSelectCriteria
            lzGridDataRowsSelectCriteria.Add(rzValuesKeyedOnColumnID)
            Return SelectRows(lzGridDataRowsSelectCriteria)
        End Function

        ''' <summary>
        ''' For each row, criteria entries are tried in order, and within an entry checking stops at
        ''' the first mismatch. Values are read through the row's Item, so a missing cell compares
        ''' as an empty string. Example: with entries {STATUS="OPEN"} and {STATUS="HOLD",
        ''' OWNER="A"}, a row with STATUS "HOLD" and OWNER "A" fails the first entry and passes the
        ''' second. An empty criteria list selects nothing, and an entry with no keys matches every
        ''' row.
        ''' </summary>
        Public Function SelectRows(ByVal rzGridDataRowsSelectCriteria As GridClasses.GridDataRowsSelectCriteria) As GridClasses.GridDataRows
            Dim lintIndex As Integer = 0
            Dim lzGridDataRow As GridClasses.GridDataRow
            Dim lzColumnIDValues As Common.StringCollection
            Dim lstrColumnID As String
            Dim lblnFound As Boolean
            Dim lzGridDataRows As GridClasses.GridDataRows = New GridClasses.GridDataRows

            For Each lzGridDataRow In Me
                lblnFound = False
                For Each lzColumnIDValues In rzGridDataRowsSelectCriteria
                    lblnFound = True
                    For Each lstrColumnID In lzColumnIDValues.KeyList
                        If lzGridDataRow(lstrColumnID) <> lzColumnIDValues(lstrColumnID) Then
                            lblnFound = False
                            Exit For
                        End If
                    Next
                    If lblnFound Then
                        lblnFound = True
                        Exit For
                    End If
                Next
                ' Matches are added under a running counter 1, 2, 3 in source order, not under
                ' their row IDs. The same row objects are shared with the source collection.
                If lblnFound Then
                    lintIndex += 1
                    lzGridDataRows.Add(lzGridDataRow, lintIndex)
                End If
            Next

            Return lzGridDataRows

        End Function

    End Class

    ''' <summary>
    ''' One grid row. Cell values, per-cell lookup object IDs, per-cell appearances and per-cell
    ''' tags each live in their own keyed collection, keyed by column ID.
    ''' </summary>
    Public Class GridDataRow
        Dim mzGridDataRow As Common.KeyedCollection
        Dim mzGridDataRow_GridCellLookupLinkObjectID As Common.KeyedCollection
        Dim mzGridDataRow_GridCellAppearance As Common.KeyedCollection
        Dim mzGridRowAppearance As GridClasses.GridAppearance = New GridClasses.GridAppearance

        Dim mzGridDefinition As GridClasses.GridDefinition
        Dim mintIndex As Integer

        Public Tag As Object
        Dim mzGridDataRow_GridCellTag As Common.KeyedCollection = New Common.KeyedCollection


        ''' <summary>
        ''' Stores the row ID as a string in the ID column, so the definition must contain that
        ''' column. GridDefinition's constructor adds it; without it, AddCell_FromValue would throw
        ''' here.
        ''' </summary>
        Public Sub New(ByVal rzGridDefinition As GridClasses.GridDefinition, ByVal rstrIndex_RowID As Integer)
            mzGridDataRow = New Common.KeyedCollection
            mzGridDataRow_GridCellLookupLinkObjectID = New Common.KeyedCollection
            mzGridDataRow_GridCellAppearance = New Common.KeyedCollection
            mzGridDefinition = rzGridDefinition
            mintIndex = rstrIndex_RowID
            Me.AddCell_FromValue(GridClasses.GridDefinition.gcstrCimera_Grid_ID, rstrIndex_RowID.ToString)
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return mintIndex
            End Get
        End Property

        Public Sub AddCell_FromValue(ByVal rstrColumnID As String, ByVal rstrValue As Object)
            AddCell_FromValue(rstrColumnID, "", rstrValue)
        End Sub

        ''' <summary>
        ''' Builds the key as upper-cased qualifier plus upper-cased field, so ("amount", "x.")
        ''' targets "X.AMOUNT". The column check comes before the empty check, so an undefined
        ''' column throws even for an empty value. A Nothing or empty value is then dropped without
        ''' storing a cell, and that cell reads back as "" through Item and stays DBNull when
        ''' exported.
        ''' </summary>
        Public Sub AddCell_FromValue(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrValue As Object)
            Dim lstrColumnID As String = rstrQualifier.ToUpper & rstrFieldID.ToUpper
            If Not mzGridDefinition.GridColumns.Keys.Contains(lstrColumnID) Then Throw New CimeraGridException("Error attempting to add data to the Cimera Grid Column '" & lstrColumnID & "'. ColumnID has not been defined.")
            If rstrValue Is Nothing OrElse rstrValue.ToString = "" Then Exit Sub
            mzGridDataRow.Add(rstrValue, lstrColumnID)
        End Sub

        Public Sub AddCell_FromLiveObject(ByVal rstrColumnID As String, ByVal rzLiveObject As LiveObject)
            AddCell_FromLiveObject(rstrColumnID, "", rzLiveObject)
        End Sub

        ''' <summary>
        ''' Only CIObject instances produce a cell; other LiveObjects are ignored without error.
        ''' String and DateTime columns take the value formatted with the column's Format. Int64 and
        ''' Double columns take the unformatted value so it can convert into the typed DataColumn.
        ''' The value is stored through AddCell_ItemLookup, which also records the object's ObjectID
        ''' as the cell's link.
        ''' </summary>
        Public Sub AddCell_FromLiveObject(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rzLiveObject As LiveObject)
            Dim lstrColumnID As String = rstrQualifier.ToUpper & rstrFieldID.ToUpper
            If Not mzGridDefinition.GridColumns.Keys.Contains(lstrColumnID) Then Throw New CimeraGridException("Error attempting to add data to the Cimera Grid Column '" & lstrColumnID & "'. ColumnID has not been defined.")
            Dim lzGridColumn As GridColumn = mzGridDefinition.GridColumns(lstrColumnID)
            Dim lstrValue As String
            If TypeOf rzLiveObject Is CIObject Then
                Select Case lzGridColumn.ColumnType
                    Case GridColumn.eGridColumnType.String, GridColumn.eGridColumnType.DateTime
                        lstrValue = CimeraCommonFunctions.GetValueFormattedFromLiveObject(rzLiveObject, rstrFieldID, lzGridColumn.Format, 0, False).Value
                    Case GridColumn.eGridColumnType.Int64, GridColumn.eGridColumnType.Double
                        lstrValue = CimeraCommonFunctions.GetValueUnFormattedFromLiveObject(rzLiveObject, rstrFieldID)
                End Select
                Me.AddCell_ItemLookup(rstrFieldID, rstrQualifier, lstrValue, rzLiveObject.ObjectID)
            End If
        End Sub

        Public Sub AddCell_ItemLookup(ByVal rstrColumnID As String, ByVal rstrDisplayText As String, ByVal rstrObjID As String)
            AddCell_ItemLookup(rstrColumnID, "", rstrDisplayText, rstrObjID)
        End Sub

        Public Sub AddCell_ItemLookup(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrDisplayText As String, ByVal rstrObjID As String)
            AddCell_FromValue(rstrFieldID, rstrQualifier, rstrDisplayText)
            ' The link is stored under the upper-cased column ID, as CellItemLookupObjID looks it
            ' up. The link is stored even when the display text is empty and no value cell is
            ' kept.
            mzGridDataRow_GridCellLookupLinkObjectID.Add(rstrObjID, (rstrQualifier & rstrFieldID).ToUpper)
        End Sub

        Public Property Appearance() As GridClasses.GridAppearance
            Get
                Return mzGridRowAppearance
            End Get
            Set(ByVal Value As GridClasses.GridAppearance)
                mzGridRowAppearance = Value
            End Set
        End Property

        Public Function ColumnIDs() As Common.Strings
            Return mzGridDataRow.Keys
        End Function

        ''' <summary>
        ''' Unlike CellItemLookupObjID, this passes the key through unchanged, so callers should use
        ''' the stored upper-cased column ID.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal rstrColumnID As String) As String
            Get
                If mzGridDataRow(rstrColumnID) Is Nothing Then
                    Return ""
                Else
                    Return mzGridDataRow(rstrColumnID).ToString
                End If
            End Get
        End Property

        ''' <summary>
        ''' Upper-cases the requested ID to match how AddCell_ItemLookup stores links, and returns
        ''' "" when the cell has no link.
        ''' </summary>
        Public ReadOnly Property CellItemLookupObjID(ByVal rstrColumnID As String) As String
            Get
                rstrColumnID = rstrColumnID.ToUpper
                If mzGridDataRow_GridCellLookupLinkObjectID.Exists(rstrColumnID) Then
                    Return mzGridDataRow_GridCellLookupLinkObjectID(rstrColumnID).ToString
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Walks only the IDs of stored value cells, so a link kept for a cell whose display text
        ''' was empty is not visited. Each visited column's lookup result, which is empty for
        ''' unlinked cells, is offered to AddIfNotPresent.
        ''' </summary>
        Public Function GetAllLookUpObjIDs() As KeyList
            Dim llstObjIDs As New KeyList
            Dim lstrColumnID, lstrObjID As String

            For Each lstrColumnID In Me.ColumnIDs
                lstrObjID = Me.CellItemLookupObjID(lstrColumnID)
                llstObjIDs.AddIfNotPresent(lstrObjID, ","c, True)
            Next
            Return llstObjIDs
        End Function

        ''' <summary>
        ''' Always creates a fresh appearance and replaces any existing one for that column, then
        ''' returns it for the caller to fill in.
        ''' </summary>
        Public Function AddCellAppearance(ByVal rstrColumnID As String) As GridClasses.GridAppearance
            Dim lzGridAppearance As New GridClasses.GridAppearance
            Me.CellAppearance(rstrColumnID) = lzGridAppearance
            Return lzGridAppearance
        End Function

        Public Function AddCellAppearance(ByVal rstrFieldID As String, ByVal rstrQualifier As String) As GridClasses.GridAppearance
            Return AddCellAppearance(rstrQualifier & rstrFieldID)
        End Function

        ''' <summary>
        ''' Reading a missing appearance creates and stores a new one, so a plain read adds that
        ''' column to GetCellAppearanceColumnIDs. The getter and setter both upper-case the key.
        ''' </summary>
        Public Property CellAppearance(ByVal rstrColumnID As String) As GridClasses.GridAppearance
            Get
                rstrColumnID = rstrColumnID.ToUpper
                If mzGridDataRow_GridCellAppearance.Exists(rstrColumnID) Then
                    Return mzGridDataRow_GridCellAppearance(rstrColumnID)
                Else
                    Return Me.AddCellAppearance(rstrColumnID)
                End If
            End Get
            Set(ByVal Value As GridClasses.GridAppearance)
                mzGridDataRow_GridCellAppearance.AddReplace(Value, rstrColumnID.ToUpper)
            End Set
        End Property

        ''' <summary>
        ''' Unlike CellAppearance, reading a missing tag returns Nothing without storing anything.
        ''' </summary>
        Public Property CellTag(ByVal rstrColumnID As String) As Object
            Get
                rstrColumnID = rstrColumnID.ToUpper
                If mzGridDataRow_GridCellTag.Exists(rstrColumnID) Then
                    Return mzGridDataRow_GridCellTag(rstrColumnID)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As Object)
                mzGridDataRow_GridCellTag.AddReplace(Value, rstrColumnID.ToUpper)
            End Set
        End Property

        Public ReadOnly Property GetCellAppearanceColumnIDs() As KeyList
            Get
                Return mzGridDataRow_GridCellAppearance.KeyList
            End Get
        End Property

        ''' <summary>
        ''' Joins qualifier then field, and the single-key property upper-cases the result, giving
        ''' the same key that AddCell_FromValue uses.
        ''' </summary>
        Public Property CellAppearance(ByVal rstrFieldID As String, ByVal rstrQualifier As String) As GridClasses.GridAppearance
            Get
                Return Me.CellAppearance(rstrQualifier & rstrFieldID)
            End Get
            Set(ByVal Value As GridClasses.GridAppearance)
                Me.CellAppearance(rstrQualifier & rstrFieldID) = Value
            End Set
        End Property

        Public ReadOnly Property GridDefinition() As GridClasses.GridDefinition
            Get
                Return mzGridDefinition
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Display settings for a cell, row, column or header. They are held as plain colour, gradient,
    ''' alpha, font and alignment values, with the enums starting at Default.
    ''' </summary>
    Public Class GridAppearance

        Public BackColour As System.Drawing.Color
        Public BackColour2 As System.Drawing.Color
        Public BackGradientStyle As GridClasses.GridAppearance.GridGradientStyle = GridClasses.GridAppearance.GridGradientStyle.Default
        Public BorderColour As System.Drawing.Color
        Public ForeColour As System.Drawing.Color

        Public AlphaLevel As Short = 0

        Public FontData As GridClasses.GridAppearance.GridFontData = New GridClasses.GridAppearance.GridFontData

        Public TextHorizontalAlignment As GridClasses.GridAppearance.GridTextHorizontalAlignment = GridClasses.GridAppearance.GridTextHorizontalAlignment.Default
        Public TextVerticalAlignment As GridClasses.GridAppearance.GridTextVerticalAlignment = GridClasses.GridAppearance.GridTextVerticalAlignment.Default

        ''' <summary>
        ''' Font settings held as plain fields; a new appearance carries an empty name and a size of
        ''' zero.
        ''' </summary>
        Public Class GridFontData
            Public FontName As String = ""
            Public SizeInPoints As Single = 0
            Public Bold As Boolean = False
            Public Italic As Boolean = False
            Public Underline As Boolean = False
            Public StrikeOut As Boolean = False
        End Class

        ''' <summary>
        ''' DO NOT MODIFY THIS ENUM  -  it mirrors the Infragistics GradientStyle enum values.
        ''' If you want to change the values in this one, you must also change them in the 
        ''' Infragistics enum and, consequetntly, the code in ConvertCimeraGradientStyleToInfragistics() 
        ''' and ConvertInfragisticsGradientStyleToCimera().
        ''' </summary>
        Public Enum GridGradientStyle
            [Default] = 0
            None = 1
            Vertical = 2
            Horizontal = 3
            BackwardDiagonal = 4
            ForwardDiagonal = 5
            HorizontalBump = 6
            VerticalBump = 7
            Circular = 8
            Rectangular = 9
            Elliptical = 10
            GlassTop20 = 11
            GlassTop37 = 12
            GlassTop50 = 13
            GlassBottom20 = 14
            GlassBottom37 = 15
            GlassBottom50 = 16
            GlassLeft20 = 17
            GlassLeft37 = 18
            GlassLeft50 = 19
            GlassRight20 = 20
            GlassRight37 = 21
            GlassRight50 = 22
            GlassTop20Bright = 23
            GlassTop37Bright = 24
            GlassTop50Bright = 25
            GlassBottom20Bright = 26
            GlassBottom37Bright = 27
            GlassBottom50Bright = 28
            GlassLeft20Bright = 29
            GlassLeft37Bright = 30
            GlassLeft50Bright = 31
            GlassRight20Bright = 32
            GlassRight37Bright = 33
            GlassRight50Bright = 34
        End Enum

        ''' <summary>
        ''' DO NOT MODIFY THIS ENUM  -  it mirrors the Infragistics AppearenaceBase.TextHAlign values.
        ''' If you want to change the values in this one, you must also change them in the 
        ''' Infragistics enum and, consequetntly, the code in ConvertCimeraHAlignToInfragistics() 
        ''' and ConvertInfragisticsHAlignToCimera().
        ''' </summary>
        Public Enum GridTextHorizontalAlignment
            [Default] = 0
            Left = 1
            Center = 2
            Right = 3
        End Enum

        ''' <summary>
        '''  DO NOT MODIFY THIS ENUM  -  it mirrors the Infragistics AppearenaceBase.TextVAlign values.
        ''' If you want to change the values in this one, you must also change them in the 
        ''' Infragistics enum and, consequetntly, the code in ConvertCimeraVAlignToInfragistics() 
        ''' and ConvertInfragisticsVAlignToCimera().
        ''' </summary>
        Public Enum GridTextVerticalAlignment
            [Default] = 0
            Top = 1
            Middle = 2
            Bottom = 3
        End Enum

    End Class


    ''' <summary>
    ''' Settings for the summary modes of GridDataTable.ToDataTable. Count settings serve
    ''' CountOn1Column and CountOn2Columns, and group-by settings, with their field lists built
    ''' through GroupByFieldLists, serve GroupBy. The count setters upper-case IDs so they match the
    ''' column names in the exported table.
    ''' </summary>
    Public Class SummaryInformation
        Private mstrSummaryCount_GroupByColumnID1 As String
        Private mstrSummaryCount_GroupByColumn1Header As String
        Private mstrSummaryCount_IDOfColumnHoldingTheKey As String
        Private mstrSummaryCount_GroupByColumnID2 As String

        Private mstrSummaryGroupBy_FieldList As String
        Private mstrSummaryGroupBy_GroupByFieldList As String
        Private mblnSummaryGroupBy_Rollup As Boolean = False
        Private mstrSummaryGroupBy_RowFilter As String
        Private mstrSummaryGroupBy_IDOfColumnHoldingTheKey As String
        Private mzSummaryGroupBy_GroupByFieldLists As GroupByFieldLists = New GroupByFieldLists

        Private meSummaryType As eSummaryType

        Public Sub New(ByVal reSummaryType As SummaryInformation.eSummaryType)
            meSummaryType = reSummaryType
        End Sub

        Enum eSummaryType
            None
            CountOn1Column
            CountOn2Columns
            GroupBy
        End Enum

        Public Property SummaryType() As SummaryInformation.eSummaryType
            Get
                Return meSummaryType
            End Get
            Set(ByVal Value As SummaryInformation.eSummaryType)
                Me.meSummaryType = Value
            End Set
        End Property

        Public ReadOnly Property SummaryCount_GroupByColumn1() As String
            Get
                Return mstrSummaryCount_GroupByColumnID1
            End Get
        End Property

        Public ReadOnly Property SummaryCount_GroupByColumn1Header() As String
            Get
                Return mstrSummaryCount_GroupByColumn1Header
            End Get
        End Property

        ''' <summary>
        ''' The second column is reported only in two-column mode, so a value set earlier is ignored
        ''' after switching to CountOn1Column without clearing it.
        ''' </summary>
        Public ReadOnly Property SummaryCount_GroupByColumn2() As String
            Get
                If Me.SummaryType = GridClasses.SummaryInformation.eSummaryType.CountOn2Columns Then Return mstrSummaryCount_GroupByColumnID2
                Return ""
            End Get
        End Property

        Public ReadOnly Property SummaryCount_IDOfColumnHoldingTheKey() As String
            Get
                Return mstrSummaryCount_IDOfColumnHoldingTheKey
            End Get
        End Property

        ''' <summary>
        ''' The qualifier goes before the field, the same order GridColumn uses, so ("amount", "x.")
        ''' gives "X.AMOUNT".
        ''' </summary>
        Public Sub SetSummaryCount_GroupByColumn1(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnHeader As String)
            Me.SetSummaryCount_GroupByColumn1(rstrQualifier & rstrFieldID, rstrColumnHeader)
        End Sub

        Public Sub SetSummaryCount_GroupByColumn1(ByVal rstrColumnID As String, ByVal rstrColumnHeader As String)
            mstrSummaryCount_GroupByColumnID1 = rstrColumnID.ToUpper
            mstrSummaryCount_GroupByColumn1Header = rstrColumnHeader
        End Sub

        Public Sub SetSummaryCount_GroupByColumn2(ByVal rstrFieldID As String, ByVal rstrQualifier As String)
            Me.SetSummaryCount_GroupByColumn2(rstrQualifier & rstrFieldID)
        End Sub

        Public Sub SetSummaryCount_GroupByColumn2(ByVal rstrColumnID As String)
            mstrSummaryCount_GroupByColumnID2 = rstrColumnID.ToUpper
        End Sub

        Public Sub SetSummaryCount_IDOfColumnHoldingTheKey(ByVal rstrColumnID As String)
            mstrSummaryCount_IDOfColumnHoldingTheKey = rstrColumnID.ToUpper
        End Sub

        Public Sub SetSummaryCount_IDOfColumnHoldingTheKey(ByVal rstrFieldID As String, ByVal rstrQualifier As String)
            Me.SetSummaryCount_IDOfColumnHoldingTheKey(rstrQualifier & rstrFieldID)
        End Sub

        ''' <summary>
        ''' Both lists are rebuilt from the GroupByFieldLists object on each read, so fields added
        ''' after the summary type is set are still included.
        ''' </summary>
        Public ReadOnly Property SummaryGroupBy_FieldList_GroupByFieldsPlusAggFields() As String
            Get
                Return Me.SummaryGroupBy_GroupByFieldLists.GetFieldList
            End Get
        End Property


        Public ReadOnly Property SummaryGroupBy_GroupByFieldList() As String
            Get
                Return Me.SummaryGroupBy_GroupByFieldLists.GetGroupByFieldList
            End Get
        End Property


        Public ReadOnly Property SummaryGroupBy_GroupByFieldLists() As GridClasses.GroupByFieldLists
            Get
                Return mzSummaryGroupBy_GroupByFieldLists
            End Get
        End Property

        Public Property SummaryGroupBy_Rollup() As Boolean
            Get
                Return mblnSummaryGroupBy_Rollup
            End Get
            Set(ByVal Value As Boolean)
                mblnSummaryGroupBy_Rollup = Value
            End Set
        End Property

        Public Property SummaryGroupBy_RowFilter() As String
            Get
                Return mstrSummaryGroupBy_RowFilter
            End Get
            Set(ByVal Value As String)
                mstrSummaryGroupBy_RowFilter = Value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the count setters, this stores the value exactly as given, without upper-casing
        ''' it.
        ''' </summary>
        Public Property SummaryGroupBy_IDOfColumnHoldingTheKey() As String
            Get
                Return mstrSummaryGroupBy_IDOfColumnHoldingTheKey
            End Get
            Set(ByVal Value As String)
                mstrSummaryGroupBy_IDOfColumnHoldingTheKey = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Builds the text passed to the group-by helper. It keeps four lists: grouping IDs on their
    ''' own, grouping IDs with result headings, aggregate expressions with headings, and grouping
    ''' column IDs stored under their headings.
    ''' </summary>
    Public Class GroupByFieldLists
        Dim mzAggregatingFieldList As New Common.Strings
        Dim mzGroupByFieldList As New Common.Strings
        Dim mzGroupByFieldList_ForFieldList As New Common.Strings
        Dim mzGroupByColumnIDsKeyedOnTitle As New Common.StringCollection

        Public Enum GroupByAggregatingFunction
            Sum
            Min
            Max
            Count
            First
            Last
        End Enum

        Public Sub AddGroupByField(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String)
            Me.AddGroupByField(rstrQualifier & rstrFieldID, rstrColumnTitle)
        End Sub

        Public Sub AddGroupByField(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String)
            Dim lstrColumnID As String = rstrColumnID.ToUpper
            ' Headings are trimmed and inner spaces become underscores: column "region" titled "
            ' Sales Region " gives the entry "REGION Sales_Region".
            Dim lstrResultSetHeading As String = rstrColumnTitle.Trim.Replace(" ", "_")
            mzGroupByFieldList.Add(lstrColumnID)
            mzGroupByFieldList_ForFieldList.Add(lstrColumnID & " " & lstrResultSetHeading)
            ' The test uses the trimmed heading, so an empty title or one of only spaces keys the
            ' column ID on itself and leaves the entry as the ID plus a trailing space.
            If lstrResultSetHeading = "" Then
                mzGroupByColumnIDsKeyedOnTitle.Add(lstrColumnID, lstrColumnID)
            Else
                mzGroupByColumnIDsKeyedOnTitle.Add(lstrColumnID, lstrResultSetHeading)
            End If
        End Sub

        Public Sub AddAggregatingField(ByVal rzAggregatingFnc As GroupByAggregatingFunction, ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String)
            Me.AddAggregatingField(rzAggregatingFnc, rstrQualifier & rstrFieldID, rstrColumnTitle)
        End Sub

        Public Sub AddAggregatingField(ByVal rzAggregatingFnc As GroupByAggregatingFunction, ByVal rstrColumnID As String, ByVal rstrColumnTitle As String)
            ' Builds an expression of function name, column ID in brackets and heading: Sum on
            ' "amount" titled "Total Value" gives "sum(AMOUNT) Total_Value".
            mzAggregatingFieldList.Add(GroupByAggregatingFunctionToString(rzAggregatingFnc) & "(" & rstrColumnID.ToUpper & ") " & _
                                            rstrColumnTitle.Trim.Replace(" ", "_"))
        End Sub

        Public Function GetGroupByFieldList() As String
            Return mzGroupByFieldList.ToString
        End Function

        ''' <summary>
        ''' Group-by entries come before the aggregate expressions in the combined list, and the
        ''' joining is left to Strings.ToString.
        ''' </summary>
        Public Function GetFieldList() As String
            Dim lzStrings As New Common.Strings
            lzStrings.Add(mzGroupByFieldList_ForFieldList)
            lzStrings.Add(mzAggregatingFieldList)
            Return lzStrings.ToString
        End Function

        Public Function GetGroupByColumnIDsKeyedOnTitle() As Common.StringCollection
            Return mzGroupByColumnIDsKeyedOnTitle
        End Function
        ''' <summary>
        ''' Maps each aggregate to the lower-case name written into the expression text.
        ''' </summary>
        Private Function GroupByAggregatingFunctionToString(ByVal rzAggregatingFnc As GroupByAggregatingFunction) As String
            Select Case rzAggregatingFnc
                Case GroupByAggregatingFunction.Count : Return "count"
                Case GroupByAggregatingFunction.First : Return "first"
                Case GroupByAggregatingFunction.Last : Return "last"
                Case GroupByAggregatingFunction.Max : Return "max"
                Case GroupByAggregatingFunction.Min : Return "min"
                Case GroupByAggregatingFunction.Sum : Return "sum"
            End Select
        End Function

    End Class

End Class
