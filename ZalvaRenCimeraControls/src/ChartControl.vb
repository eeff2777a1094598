' Charts counts of records grouped by one or two chosen fields. Data comes in from a stored query,
' from a set of live objects, or from a ready DataTable, and each path ends in
' SummarizeData_LoadChart. That method sorts the base table, builds a count table and a parallel
' keys table, hands the count table to ChartConfigure and draws. The group-field, chart-type and
' date-period combos re-run that summary when the user changes them, and a shared flag mutes their
' handlers while code refills them. Clicking a data point uses the keys table to list the matching
' objects, and the context menu and toolbar add print, save, copy, swap and new-window actions.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.CimeraGlobal
Imports System.IO

Public Class ChartControl
    ''' <summary>
    ''' Read only in DrawChart, where it sets the dock manager's visibility, so a change takes
    ''' effect at the next draw.
    ''' </summary>
    Private mblnOptionsVisible As Boolean = True
    Private mzDSHelper As New ZalvaRen.Utilities.DataSetHelper
    ''' <summary>
    ''' Set on every mouse-down over the chart and read by ChartDataClicked, which gets no button
    ''' information of its own.
    ''' </summary>
    Private mzPressedButton As MouseButtons
    ''' <summary>
    ''' Guards DrawChart so the extra diagnostic menu item is considered only on the first draw,
    ''' whatever the session state is later.
    ''' </summary>
    Private mblnMenuItemAdded As Boolean = False
    Private mzChartConfig As New ChartConfigure
    ''' <summary>
    ''' Passed to LiveObjectsToDataTable, so it shapes the base table only when live objects are
    ''' converted. It does not apply to a table supplied directly.
    ''' </summary>
    Private mzDateGroupingPeriod As CimeraCommonFunctions.eDateGroupingPeriod = CimeraCommonFunctions.eDateGroupingPeriod.eWeek
    ''' <summary>
    ''' Records that DrawChart pinned the options pane itself, so that it later unpins only a pin it
    ''' made and never one the user set.
    ''' </summary>
    Private mblnPinnedInCode As Boolean = False
    ''' <summary>
    ''' One row per record. SortBaseTable replaces it with a sorted copy on each summary.
    ''' </summary>
    Private mdtDataTable_Base As DataTable
    ''' <summary>
    ''' Holds the summarised counts shown by the chart. The keys table is read at the same row and
    ''' column indexes the chart reports for a clicked point.
    ''' </summary>
    Private mdtDataTable_Count As DataTable
    Private mdtDataTable_Keys As DataTable
    ''' <summary>
    ''' Optional fixed order of first-field values. It is honoured only while GroupBy_Field1 equals
    ''' mstrGroupBy_Field1Values_ApplyForField.
    ''' </summary>
    Private mstrGroupBy_Field1Values() As String = Nothing
    Private mblnGroupBy_Field1Values_IncludeZeroRows As Boolean = False
    Private mstrGroupBy_Field1Values_ApplyForField As String
    Private mstrGroupBy_Field1 As String = ""
    Private mstrGroupBy_Field2 As String = ""
    Private mzLiveObjects As LiveObjects
    Private mzCIQuery As CIQuery
    ''' <summary>
    ''' While True, the combo ValueChanged handlers return early, so filling or swapping combos in
    ''' code does not trigger a re-summary for each change.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Initialize_ChartConfig()
    End Sub

    ''' <summary>
    ''' Runs once from the constructor. It binds the chart to the config object, builds the fixed
    ''' context menu and fills the chart-type and date-period combos.
    ''' </summary>
    Private Sub Initialize_ChartConfig()

        mzChartConfig.LoadChart(UltraChart)
        'Add a context menu
        Dim MenuItem1 As System.Windows.Forms.MenuItem
        Dim MenuItem2 As System.Windows.Forms.MenuItem
        Dim MenuItem3 As System.Windows.Forms.MenuItem
        Dim MenuItem4 As System.Windows.Forms.MenuItem
        Dim MenuItem5 As System.Windows.Forms.MenuItem

        ' The menu runs in order Print, Save, Copy, a separator, then List all Items. DrawChart
        ' may later append a further item.
        MenuItem3 = New System.Windows.Forms.MenuItem("Print")
        ContextMenu1.MenuItems.Add(MenuItem3)
        AddHandler MenuItem3.Click, AddressOf PrintChart

        MenuItem4 = New System.Windows.Forms.MenuItem("Save")
        ContextMenu1.MenuItems.Add(MenuItem4)
        AddHandler MenuItem4.Click, AddressOf SaveChart

        MenuItem1 = New System.Windows.Forms.MenuItem("Copy to Clipboard")
        ContextMenu1.MenuItems.Add(MenuItem1)
        AddHandler MenuItem1.Click, AddressOf CopyChart

        MenuItem5 = New System.Windows.Forms.MenuItem("-")
        ContextMenu1.MenuItems.Add(MenuItem5)

        MenuItem2 = New System.Windows.Forms.MenuItem("List all Items")
        ContextMenu1.MenuItems.Add(MenuItem2)
        AddHandler MenuItem2.Click, AddressOf ShowAllCIs

        cboGroupByField1.MaxDropDownItems = 35
        cboGroupByField1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        cboGroupByField2.MaxDropDownItems = 35
        cboGroupByField2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        cboChartType.MaxDropDownItems = 10
        cboChartType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown

        cboDatePeriod.MaxDropDownItems = 10
        cboDatePeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown

        ' The insertion order gives indexes 0 to 5 (bar, bar stacked, column, column stacked, pie,
        ' line). UltraToolbarsManager1_ToolClick selects chart types by these exact indexes, so
        ' reordering here changes which toolbar button picks which type.
        cboChartType.Items.Add(ChartConfigure.eChartType.BarChart, "Bar Chart")
        cboChartType.Items.Add(ChartConfigure.eChartType.BarChartStack, "Bar Chart Stacked")

        cboChartType.Items.Add(ChartConfigure.eChartType.ColumnChart, "Column Chart")
        cboChartType.Items.Add(ChartConfigure.eChartType.ColumnChartStack, "Column Chart Stacked")

        cboChartType.Items.Add(ChartConfigure.eChartType.PieChart, "Pie Chart")
        cboChartType.Items.Add(ChartConfigure.eChartType.LineChart, "Line Chart")

        ' The items are added in order day, week, month, year. PopulateDateGroupingPeriodCombo
        ' finds the current period by DataValue, not by position.
        cboDatePeriod.Items.Add(CimeraCommonFunctions.eDateGroupingPeriod.eDay, "Group by day")
        cboDatePeriod.Items.Add(CimeraCommonFunctions.eDateGroupingPeriod.eWeek, "Group by week")
        cboDatePeriod.Items.Add(CimeraCommonFunctions.eDateGroupingPeriod.eMonth, "Group by month")
        cboDatePeriod.Items.Add(CimeraCommonFunctions.eDateGroupingPeriod.eYear, "Group by year")

        ' A zero auto-hide delay and disabled animation make the unpinned options pane open and
        ' close at once.
        With UltraDockManager1
            .AutoHideDelay = 0
            .ControlPanes(0).Text = "Options"
            .AnimationSpeed = Infragistics.Win.UltraWinDock.AnimationSpeed.Disabled
            .ShowCloseButton = False
        End With
        'Set the sise of this panel, otherwise it causes a resizin of the chart.
        pnlChartOptions.Size = New Size(634, 300)

        UltraDockManager1.UnpinnedTabStyle = Infragistics.Win.UltraWinTabs.TabStyle.Flat

        ' The label fills the control behind the chart. When SummarizeData_LoadChart hides the
        ' chart because no first field is chosen, the label is what remains visible.
        lblMsgSelectField.Dock = DockStyle.Fill
        lblMsgSelectField.SendToBack()
    End Sub
    ''' <summary>
    ''' These four public handlers have the menu-click signature and only forward to the
    ''' parameterless private routines of the same names.
    ''' </summary>
    Public Sub ShowAllCIs(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowCIList()
    End Sub
    Public Sub PrintChart(ByVal sender As Object, ByVal e As System.EventArgs)
        PrintChart()
    End Sub
    Public Sub CopyChart(ByVal sender As Object, ByVal e As System.EventArgs)
        CopyChart()
    End Sub
    Public Sub SaveChart(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveChart()
    End Sub
    ''' <summary>
    ''' Re-executes the stored query so that counts reflect current data. The current group fields
    ''' are kept because the single-argument LoadData_Query does not change them.
    ''' </summary>
    Private Sub Refresh_Data()
        If CIQuery Is Nothing Then Exit Sub
        LoadData_Query(CIQuery)
    End Sub

    ''' <summary>
    ''' Sets the group fields before loading, so PopulateGroupFieldCombos can preselect them. It
    ''' returns the first positive error code; otherwise the function falls through and returns 0.
    ''' </summary>
    Public Function LoadData_Query(ByRef rzQuery As CIQuery, ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String) As Int32
        GroupBy_Field1 = rstrGroupBy_Field1
        GroupBy_Field2 = rstrGroupBy_Field2
        Dim lngErrNum As Int32
        lngErrNum = LoadData_Query(rzQuery)
        If lngErrNum > 0 Then Return lngErrNum
    End Function
    ''' <summary>
    ''' Stores the query (which makes the refresh tool visible at the next summary), runs it into
    ''' LiveObjects, then loads those objects. Any positive code stops the chain and is returned.
    ''' </summary>
    Public Function LoadData_Query(ByRef rzCIQuery As CIQuery) As Int32
        CIQuery = rzCIQuery
        Dim lngErr As Int32
        lngErr = ExecuteChartQuery_GetLiveObjects(rzCIQuery)
        If lngErr > 0 Then Return lngErr
        lngErr = LoadData_LiveObjects(LiveObjects)
        If lngErr > 0 Then Return lngErr
    End Function

    ''' <summary>
    ''' Same pattern as the query overload: set both group fields, then delegate, returning a
    ''' positive code or 0.
    ''' </summary>
    Public Function LoadData_LiveObjects(ByRef rzCILiveObjects As LiveObjects, ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String) As Int32
        GroupBy_Field1 = rstrGroupBy_Field1
        GroupBy_Field2 = rstrGroupBy_Field2
        Dim lngErrNum As Int32
        lngErrNum = LoadData_LiveObjects(rzCILiveObjects)
        If lngErrNum > 0 Then Return lngErrNum
    End Function

    ''' <summary>
    ''' Converts the live objects into the base table using the current date period, then refills
    ''' all three combos from the resulting column descriptions before summarising. A positive code
    ''' from the conversion stops the load before any combo is touched.
    ''' </summary>
    Public Function LoadData_LiveObjects(ByRef rzCILiveObjects As LiveObjects) As Int32
        LiveObjects = rzCILiveObjects

        Dim colColumnsInfo_DB As New KeyedCollection
        Dim colColumnDesc As New KeyedCollection

        Dim lngErr As Int32
        ' The two KeyedCollections are new on each call. Only the column descriptions are used
        ' afterwards, to fill the group-field combos.
        lngErr = LiveObjectsToDataTable(LiveObjects, gzSession.Cache, mdtDataTable_Base, colColumnsInfo_DB, colColumnDesc, True, DateGroupingPeriod)
        If lngErr > 0 Then Return lngErr

        PopulateGroupFieldCombos(colColumnDesc, GroupBy_Field1, GroupBy_Field2)

        PopulateChartTypeCombo()

        PopulateDateGroupingPeriodCombo()

        ' Summarises from DataTable_Base, which is the mdtDataTable_Base field handed to the
        ' conversion above.
        lngErr = SummarizeData_LoadChart(DataTable_Base)
        If lngErr > 0 Then Return lngErr
    End Function
    ''' <summary>
    ''' Unlike the other two-field overloads, this one returns the inner result directly, including
    ''' 0.
    ''' </summary>
    Public Function LoadData_DataTable(ByVal rzDataTable As DataTable, ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String) As Int32
        GroupBy_Field1 = rstrGroupBy_Field1
        GroupBy_Field2 = rstrGroupBy_Field2
        Dim lngErrNum As Int32
        lngErrNum = LoadData_DataTable(rzDataTable)
        Return lngErrNum
    End Function

    ''' <summary>
    ''' Charts a supplied table without live objects. LiveObjects is not set here, so data-point
    ''' clicks and the list item depend on whatever LiveObjects already holds.
    ''' </summary>
    Public Function LoadData_DataTable(ByVal rdtDataTable As DataTable) As Int32
        DataTable_Base = rdtDataTable
        Dim colColumnDesc As New KeyedCollection

        Dim dcolumn As DataColumn
        Dim lngErrNum As Int32
        ' Each column name serves as both key and description, so the combos show raw column
        ' names. A duplicate name would be rejected by the collection as it stands.
        For Each dcolumn In rdtDataTable.Columns
            colColumnDesc.Add(dcolumn.ColumnName, dcolumn.ColumnName)
        Next

        PopulateGroupFieldCombos(colColumnDesc, GroupBy_Field1, GroupBy_Field2)

        PopulateChartTypeCombo()

        PopulateDateGroupingPeriodCombo()

        lngErrNum = SummarizeData_LoadChart(DataTable_Base)
        If lngErrNum > 0 Then Return lngErrNum
    End Function

    ''' <summary>
    ''' Parameterless entry used by the combo, swap and chart-type handlers, re-summarising whatever
    ''' base table is currently held.
    ''' </summary>
    Private Function SummarizeData_LoadChart() As Int32
        Dim lngErr As Int32

        lngErr = SummarizeData_LoadChart(DataTable_Base)
        Return lngErr
    End Function
    ''' <summary>
    ''' The core pipeline. It validates the fields, fixes the grouping level, sorts, counts,
    ''' optionally reorders, loads the config and draws. It returns 0 on success, 4 for sort, count
    ''' or unexpected failures, and 8 when the first field is missing.
    ''' </summary>
    Private Function SummarizeData_LoadChart(ByVal rzDataTable As DataTable) As Int32

        ' The refresh tool re-runs CIQuery, so it is shown only when a query is held.
        If CIQuery Is Nothing Then
            'Disable the refresh
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_RefreshData").SharedProps.Visible = False
        Else
            'Enable the refresh
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_RefreshData").SharedProps.Visible = True
        End If

        ' Every Return inside the Try still passes through the Finally, so the wait cursor is
        ' always restored.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            Dim intReply As Int32
            Dim strGroupBy_Field1 As String
            Dim strGroupBy_Field2 As String

            ' The incoming table becomes the base before any check. This holds even when the chart
            ' is hidden, because TotalRecordCount below reads it.
            mdtDataTable_Base = rzDataTable

            UltraChart.Visible = True
            ' With no first field selected, no summary is built. The chart is hidden, but
            ' DrawChart still runs to pin the options pane.
            If cboGroupByField1.SelectedIndex = -1 Then
                UltraChart.Visible = False
            Else
                strGroupBy_Field1 = GroupBy_Field1
                strGroupBy_Field2 = GroupBy_Field2

                'Blank the second group by 
                If ChartConfig.ChartType = ChartConfigure.eChartType.PieChart Then
                    strGroupBy_Field2 = ""
                End If

                ' The call takes the fields ByRef. A missing second field yields 4 and is blanked,
                ' and the summary goes on at one level. A missing first field yields 8 and stops
                ' here.
                intReply = ValidateColumnsSelected(strGroupBy_Field1, strGroupBy_Field2)
                If intReply > 4 Then Return intReply

                If strGroupBy_Field2 = "" Then
                    mzChartConfig.GroupingLevels = ChartConfigure.eGroupingLevels.One
                Else
                    mzChartConfig.GroupingLevels = ChartConfigure.eGroupingLevels.Two
                End If

                ' Sorting happens before counting, so the count table's rows follow the sort order
                ' chosen in SortBaseTable.
                intReply = SortBaseTable(strGroupBy_Field1, strGroupBy_Field2)
                If intReply > 0 Then Return intReply

                'Output to a datatable  
                intReply = CreateCountTable(strGroupBy_Field1, strGroupBy_Field2, mdtDataTable_Base, mdtDataTable_Count, mdtDataTable_Keys)
                If intReply > 0 Then Return 4

                ' The count and keys tables are reordered with the same values and flags, so that
                ' a clicked row still finds its key.
                If GroupBy_Field1Values_GetValues() IsNot Nothing Then
                    Dim dtWorking_SortRowsSpecifiedOrder As New DataTable
                    dtWorking_SortRowsSpecifiedOrder = mzDSHelper.Copy_SortRowsSpecifiedOrder("TabName", mdtDataTable_Count, GroupBy_Field1Values_GetValues, strGroupBy_Field1, GroupBy_Field1Values_GetIncludeZeroRows)
                    mdtDataTable_Count = dtWorking_SortRowsSpecifiedOrder

                    Dim dtWorkingKeys_SortRowsSpecifiedOrder As New DataTable
                    dtWorkingKeys_SortRowsSpecifiedOrder = mzDSHelper.Copy_SortRowsSpecifiedOrder("TabName", mdtDataTable_Keys, GroupBy_Field1Values_GetValues, strGroupBy_Field1, GroupBy_Field1Values_GetIncludeZeroRows)
                    mdtDataTable_Keys = dtWorkingKeys_SortRowsSpecifiedOrder
                End If

                mzChartConfig.LoadData(DataTable_Count)
            End If

            ' Set whether or not the chart was summarised, from the base table's full row count.
            mzChartConfig.TotalRecordCount = DataTable_Base.Rows.Count
            DrawChart()

        Catch ex As Exception
            ' Shows the full exception text in a message box and reports 4 to the caller.
            MsgBox("Error in ChartControl:SummarizeData" & vbCrLf & ex.ToString)
            Return 4
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Takes a table that is already counted and draws it directly. Sorting and counting are
    ''' skipped, and the keys and base tables are left as they were.
    ''' </summary>
    Public Sub LoadData(ByVal rzDataTable As DataTable)
        mdtDataTable_Count = rzDataTable
        mzChartConfig.LoadData(DataTable_Count)
        DrawChart()
    End Sub

    ''' <summary>
    ''' Refills both group-field combos from the column descriptions and preselects the requested
    ''' fields by matching their text exactly. The suppression flag keeps each selection from
    ''' re-summarising. The function returns 0.
    ''' </summary>
    Private Function PopulateGroupFieldCombos(ByVal rcolColumnDesc As KeyedCollection, ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String) As Int32
        'Populate the group fields

        mblnInternalChange_NoEvent = True
        cboGroupByField1.Clear()
        cboGroupByField2.Clear()
        cboGroupByField1.RefreshList()
        cboGroupByField2.RefreshList()
        cboGroupByField1.Items.Clear()
        cboGroupByField2.Items.Clear()

        cboGroupByField2.Items.Add("", "<none>")
        cboGroupByField2.SelectedItem = cboGroupByField2.Items(0)

        ' Both combos are filled from this single sorted order, which SwapGroupBy relies on to map
        ' indexes between them.
        rcolColumnDesc.SortByKey(KeyedCollection.ge_CollectionKeyType.Value, False)

        Dim intItemCount As Int32
        ' The collection is 1-based. For the third column, the first combo's index is 2 and the
        ' second combo's index is 3.
        For intItemCount = 1 To rcolColumnDesc.Count
            cboGroupByField1.Items.Add(rcolColumnDesc(intItemCount), CStr(rcolColumnDesc(intItemCount)))
            cboGroupByField2.Items.Add(rcolColumnDesc(intItemCount), CStr(rcolColumnDesc(intItemCount)))
            If CStr(rcolColumnDesc(intItemCount)) = rstrGroupBy_Field1 Then
                cboGroupByField1.SelectedIndex = intItemCount - 1
            End If
            If CStr(rcolColumnDesc(intItemCount)) = rstrGroupBy_Field2 Then
                cboGroupByField2.SelectedIndex = intItemCount
            End If
        Next
        mblnInternalChange_NoEvent = False
    End Function
    ''' <summary>
    ''' Selects the item matching ChartConfig.ChartType by comparing enum names as strings. If
    ''' nothing matches, the selection is left as it was.
    ''' </summary>
    Private Sub PopulateChartTypeCombo()
        mblnInternalChange_NoEvent = True
        Dim lng As Int32
        For lng = 1 To cboChartType.Items.Count
            If CType(cboChartType.Items(lng - 1).DataValue, ChartConfigure.eChartType).ToString = ChartConfig.ChartType.ToString Then
                cboChartType.SelectedIndex = lng - 1
                Exit For
            End If
        Next
        mblnInternalChange_NoEvent = False
    End Sub
    ''' <summary>
    ''' Selects the item whose value equals DateGroupingPeriod, with handlers muted so no reload is
    ''' triggered.
    ''' </summary>
    Private Sub PopulateDateGroupingPeriodCombo()
        mblnInternalChange_NoEvent = True
        Dim lng As Int32
        For lng = 1 To cboDatePeriod.Items.Count
            If CType(cboDatePeriod.Items(lng - 1).DataValue, CimeraCommonFunctions.eDateGroupingPeriod) = DateGroupingPeriod Then
                cboDatePeriod.SelectedIndex = lng - 1
                Exit For
            End If
        Next
        mblnInternalChange_NoEvent = False
    End Sub
    ''' <summary>
    ''' Called at the end of each summary. It manages the diagnostic menu item and the options pane,
    ''' then draws only when a chart type is selected.
    ''' </summary>
    Public Sub DrawChart()
        If Not mblnMenuItemAdded Then
            mblnMenuItemAdded = True
            ' The data-table viewer is offered only in elevated admin mode or for one specific
            ' user id. It is checked only on the first draw because the flag is set first.
            If gzSession.IsElevatedAdminMode Or gzSession.User.Userid.ToUpper = "SAMPLEUSER" Then
                Dim MenuItem3 As System.Windows.Forms.MenuItem
                MenuItem3 = New System.Windows.Forms.MenuItem("Show DataTables")
                ContextMenu1.MenuItems.Add(MenuItem3)
                AddHandler MenuItem3.Click, AddressOf ShowDataTablesinDataGrid
            End If
        End If


        ' With no first field chosen, the options pane is pinned open so the user can pick one.
        ' The pin is undone once a field is chosen, but only if this code made it.
        If cboGroupByField1.SelectedIndex = -1 Then
            If Not UltraDockManager1.ControlPanes(0).Pinned Then
                UltraDockManager1.PinAll()
                mblnPinnedInCode = True
            End If
        Else
            If mblnPinnedInCode Then
                mblnPinnedInCode = False
                UltraDockManager1.UnpinAll()
            End If
        End If
        UltraDockManager1.Visible = Options_Visible

        'Turn on or off the swap icon 
        AdjustControlsBasedOnValues()
        ' With no chart type selected, the config is not asked to draw, though the panes and the
        ' swap tool are still updated.
        If cboChartType.SelectedIndex <> -1 Then
            mzChartConfig.DrawChart()
        End If
    End Sub
    ''' <summary>
    ''' Runs the query through the session. Any positive reply shows the error details, but only
    ''' replies above 4 abort. Lower codes still store the returned objects, and the function then
    ''' returns 0.
    ''' </summary>
    Private Function ExecuteChartQuery_GetLiveObjects(ByVal rzCIQuery As CIQuery) As Int32
        Dim objects As LiveObjects
        Dim zerrinfo As New ErrorInfo
        Dim lngReply As Int32
        lngReply = gzSession.Query(rzCIQuery, objects, zerrinfo)

        If lngReply > 0 Then
            Form_ErrorDisplay.Display(zerrinfo)
            If lngReply > 4 Then Return lngReply
        End If

        LiveObjects = objects
    End Function
    ''' <summary>
    ''' Returns 8 when the first field is not a base-table column. Returns 4 and clears the caller's
    ''' second field when only that one is missing. Returns 0 otherwise.
    ''' </summary>
    Private Function ValidateColumnsSelected(ByRef rstrGroupBy_Field1 As String, ByRef rstrGroupBy_Field2 As String) As Int32
        If Not mdtDataTable_Base.Columns.Contains(rstrGroupBy_Field1) Then
            Form_ErrorDisplay.Display(CIG020(rstrGroupBy_Field1))
            Return 8
        End If
        If rstrGroupBy_Field2 <> "" Then
            If Not mdtDataTable_Base.Columns.Contains(rstrGroupBy_Field2) Then
                Form_ErrorDisplay.Display(CIG020(rstrGroupBy_Field2))
                rstrGroupBy_Field2 = ""
                Return 4
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds a sort expression from the group fields and replaces the base table with the sorted
    ''' copy, returning 4 if the helper reports failure.
    ''' </summary>
    Private Function SortBaseTable(ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String) As Int32
        'Sort the base table according to the group by fields
        Dim dataTable_Sorted As DataTable

        Dim strSort_Field1_Order As String
        Dim strSort As String
        'Sort according to sort and type of chart
        If ChartConfig.ChartType = ChartConfigure.eChartType.BarChart Then
            strSort_Field1_Order = " DESC "
        Else
            strSort_Field1_Order = " ASC "
        End If

        ' For a bar chart grouped by Status then Owner, this gives "[Status] DESC , [Owner] DESC".
        ' The brackets let column names contain spaces.
        strSort = "[" & rstrGroupBy_Field1 & "]" & strSort_Field1_Order

        If rstrGroupBy_Field2 <> "" Then
            strSort = strSort & " , [" & rstrGroupBy_Field2 & "]" & strSort_Field1_Order
        End If

        If mzDSHelper.SortTable(mdtDataTable_Base, strSort, dataTable_Sorted) > 0 Then
            Return 4
        End If

        mdtDataTable_Base = dataTable_Sorted
    End Function
    Private Function CreateCountTable(ByVal rstrGroupBy_Field1 As String, ByVal rstrGroupBy_Field2 As String, ByRef rdtDataTable_Base As DataTable, ByRef rdtDataTable_Count As DataTable, ByRef rdtDataTable_Keys As DataTable) As Int32
        ' Counts rows per group into the count table and fills the keys table alongside it. Any
        ' positive reply is reported as 4.
        If mzDSHelper.CreateSummaryCountTable(rdtDataTable_Base, rstrGroupBy_Field1, rstrGroupBy_Field2, "", 0, rdtDataTable_Count, rdtDataTable_Keys) > 0 Then
            Return 4
        End If

    End Function
    ''' <summary>
    ''' The button is stored so that the data-click event, which follows the mouse-down, can tell
    ''' which button was used.
    ''' </summary>
    Private Sub UltraChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraChart.MouseDown
        'Get the dumb mouse button pressed message because the datapoint click event doesn't give it
        mzPressedButton = e.Button
    End Sub
    Private Sub UltraChart_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles UltraChart.ChartDataClicked
        ' Right-button presses are left to the context menu and never open a list. Without live
        ' objects there is nothing to list.
        If mzPressedButton = Windows.Forms.MouseButtons.Right Then Exit Sub
        If LiveObjects Is Nothing Then Exit Sub

        If Not DataTable_Keys Is Nothing Then
            ' Only the row index is bounds-checked against the keys table. The column comes
            ' straight from the clicked point.
            If e.DataRow <= DataTable_Keys.Rows.Count - 1 Then
                ' The keys cell for the clicked point holds a key string, and the subset of live
                ' objects is built from a KeyList of it.
                Dim strSortKey As String = CStr(DataTable_Keys.Rows(e.DataRow).Item(e.DataColumn))
                Dim SubsetLiveObjects As LiveObjects = LiveObjects.GetSubset(New KeyList(strSortKey))
                ShowCIList(SubsetLiveObjects)
            End If
        Else
            ' Without a keys table, the click lists every live object instead of a subset.
            ShowCIList()
        End If
    End Sub

    Private Sub ShowCIList()
        ShowCIList(LiveObjects)
    End Sub
    Private Sub ShowCIList(ByVal rzLiveObjects As LiveObjects)
        If rzLiveObjects Is Nothing Then Exit Sub
        Form_CIList.Display(rzLiveObjects, "List generated from Chart")
    End Sub
    ''' <summary>
    ''' Shows the base, count and keys tables side by side. It is reachable only from the diagnostic
    ''' menu item added in DrawChart.
    ''' </summary>
    Private Sub ShowDataTablesinDataGrid(ByVal sender As Object, ByVal e As System.EventArgs)
        Form_DataGrids.Display(DataTable_Base, DataTable_Count, DataTable_Keys)

    End Sub
    ''' <summary>
    ''' The swap tool is updated before the suppression check, so it follows code-driven changes
    ''' too. Only user changes set the field and re-summarise.
    ''' </summary>
    Private Sub cboGroupByField1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupByField1.ValueChanged
        DisableSwapIfNoGroup2()
        If mblnInternalChange_NoEvent Then Exit Sub
        If cboGroupByField1.SelectedItem Is Nothing Then Exit Sub
        GroupBy_Field1 = CType(cboGroupByField1.SelectedItem.DataValue, String)
        SummarizeData_LoadChart()
    End Sub
    Private Sub cboGroupByField2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupByField2.ValueChanged
        DisableSwapIfNoGroup2()
        If mblnInternalChange_NoEvent Then Exit Sub
        If cboGroupByField2.SelectedItem Is Nothing Then Exit Sub
        GroupBy_Field2 = CType(cboGroupByField2.SelectedItem.DataValue, String)
        SummarizeData_LoadChart()
    End Sub
    Private Sub cboDatePeriod_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatePeriod.ValueChanged
        ' Not itself a summary call, because the reload from live objects below ends in
        ' SummarizeData_LoadChart.
        If mblnInternalChange_NoEvent Then Exit Sub
        If cboDatePeriod.SelectedItem Is Nothing Then Exit Sub
        DateGroupingPeriod = CType(cboDatePeriod.SelectedItem.DataValue, CimeraCommonFunctions.eDateGroupingPeriod)

        ' The date period is applied when live objects are turned into the base table, so a change
        ' has to rebuild from LiveObjects rather than only re-summarise. A chart of a table (as of
        ' reporting SQL results) has no live objects and keeps its table.
        If LiveObjects IsNot Nothing Then LoadData_LiveObjects(LiveObjects)
    End Sub
    Private Sub DisableSwapIfNoGroup2()
        If cboGroupByField2.SelectedIndex = 0 Then
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_Swap").SharedProps.Enabled = False
        Else
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_Swap").SharedProps.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' The chart-type tools only change the combo's index. cboChartType_ValueChanged then applies
    ''' the type and re-summarises, because the suppression flag is normally False.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Dim strToolKey As String
        strToolKey = e.Tool.Key

        If strToolKey = "toolkey_RefreshData" Then
            Refresh_Data()
        ElseIf strToolKey = "toolkey_NewChartWindow" Then
            NewWindow()
        ElseIf strToolKey = "toolkey_Swap" Then
            SwapGroupBy()
        ElseIf strToolKey = "toolkey_PrintChart" Then
            PrintChart()
        ElseIf strToolKey = "toolkey_charttype_bar" Then
            cboChartType.SelectedIndex = 0
        ElseIf strToolKey = "toolkey_charttype_bar_stack" Then
            cboChartType.SelectedIndex = 1
        ElseIf strToolKey = "toolkey_charttype_column" Then
            cboChartType.SelectedIndex = 2
        ElseIf strToolKey = "toolkey_charttype_column_stack" Then
            cboChartType.SelectedIndex = 3
        ElseIf strToolKey = "toolkey_charttype_pie" Then
            cboChartType.SelectedIndex = 4
        ElseIf strToolKey = "toolkey_charttype_line" Then
            cboChartType.SelectedIndex = 5
        End If
    End Sub
    ''' <summary>
    ''' Exchanges the two group fields using the one-index offset of the second combo. For example,
    ''' first at index 2 and second at index 5 becomes first at 4 and second at 3, which are the
    ''' same two fields swapped.
    ''' </summary>
    Private Sub SwapGroupBy()
        If cboGroupByField2.SelectedIndex = 0 Then
            'Error - can't tswap the none option
            Exit Sub
        End If
        ' Both index changes are muted so that only one summary runs, at the end, after both
        ' fields are set.
        mblnInternalChange_NoEvent = True
        'Assume group by 1 has been selected
        Dim intTemp = cboGroupByField1.SelectedIndex
        cboGroupByField1.SelectedIndex = cboGroupByField2.SelectedIndex - 1
        cboGroupByField2.SelectedIndex = intTemp + 1
        GroupBy_Field1 = CType(cboGroupByField1.SelectedItem.DataValue, String)
        GroupBy_Field2 = CType(cboGroupByField2.SelectedItem.DataValue, String)
        mblnInternalChange_NoEvent = False
        SummarizeData_LoadChart()
    End Sub
    Private Sub NewWindow()
        If cboGroupByField1.SelectedItem Is Nothing OrElse cboGroupByField2.SelectedItem Is Nothing OrElse cboChartType.SelectedItem Is Nothing Then Exit Sub
        Dim leType As ChartUserConfig.ChartType
        ' A chart type outside the six listed leaves leType at its default value.
        Select Case CType(cboChartType.SelectedItem.DataValue, ChartConfigure.eChartType)
            Case ChartConfigure.eChartType.BarChart : leType = ChartUserConfig.ChartType.Bar
            Case ChartConfigure.eChartType.BarChartStack : leType = ChartUserConfig.ChartType.StackedBar
            Case ChartConfigure.eChartType.ColumnChart : leType = ChartUserConfig.ChartType.Column
            Case ChartConfigure.eChartType.ColumnChartStack : leType = ChartUserConfig.ChartType.StackedColumn
            Case ChartConfigure.eChartType.PieChart : leType = ChartUserConfig.ChartType.Pie
            Case ChartConfigure.eChartType.LineChart : leType = ChartUserConfig.ChartType.Line
        End Select
        ' eDateGroupingPeriod counts from eDay = 0, ChartUserConfig's from Day = 1.
        Form_Chart.Display(LiveObjects, CIQuery, ChartConfig.TitleTop, New ChartUserConfig(CType(cboGroupByField1.SelectedItem.DataValue, String), CType(cboGroupByField2.SelectedItem.DataValue, String), leType,
                           ChartUserConfig.ChartDataFormat.NumCIs, CType(DateGroupingPeriod + 1, ChartUserConfig.DateGroupingPeriod), 0, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' Shows the print dialog and then page setup seeded with the chosen printer. Cancelling either
    ''' one prints nothing, and any exception is shown through the error form.
    ''' </summary>
    Private Sub PrintChart()
        Try
            Dim a_objPrintDialog As System.Windows.Forms.PrintDialog = New System.Windows.Forms.PrintDialog()

            With a_objPrintDialog
                .AllowSelection = True
                .AllowSomePages = True
                .Document = New System.Drawing.Printing.PrintDocument()

                If (.ShowDialog() = DialogResult.Cancel) Then
                    Exit Sub
                End If

                'Creating the PageSettings object and setting the PrinterSetting properties. 
                Dim PgSettings As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings()
                PgSettings.PrinterSettings = .PrinterSettings
                Dim PgSetupDialog As PageSetupDialog = New PageSetupDialog()
                PgSetupDialog.PageSettings = PgSettings
                If PgSetupDialog.ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If

                ' The printer comes from the page-setup result, so printer changes made in that
                ' dialog also apply.
                UltraChart.PrintChart(PgSetupDialog.PageSettings.PrinterSettings, PgSetupDialog.PageSettings)
            End With
        Catch ex As Exception
            Form_ErrorDisplay.Display(CIG033(ex, "print"))
        End Try
    End Sub
    Private Sub CopyChart()
        Try
            UltraChart.CopyToClipboard()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CIG033(ex, "copy"))
        End Try
    End Sub
    ''' <summary>
    ''' Saves the chart as a JPEG file, with any failure shown through the error form.
    ''' </summary>
    Private Sub SaveChart()
        Try
            Dim objSaveAs As SaveFileDialog = New SaveFileDialog()
            objSaveAs.DefaultExt = "jpg"
            objSaveAs.AddExtension = True
            objSaveAs.Filter = "jpg|*.jpg"
            If objSaveAs.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim strFilename As String = objSaveAs.FileName

            ' The file is always JPEG-encoded. A name ending in another extension gets ".jpg"
            ' appended, so "report.png" becomes "report.png.jpg".
            If System.IO.Path.GetExtension(strFilename).ToUpper <> ".JPG" Then
                strFilename = strFilename & ".jpg"
            End If

            UltraChart.SaveTo(strFilename, System.Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CIG033(ex, "save"))
        End Try
    End Sub
    ''' <summary>
    ''' A user change of type is written into the config before re-summarising, because the summary
    ''' reads ChartConfig.ChartType to decide sorting and pie handling.
    ''' </summary>
    Private Sub cboChartType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChartType.ValueChanged
        If mblnInternalChange_NoEvent Then Exit Sub
        If cboChartType.SelectedItem Is Nothing Then Exit Sub
        mzChartConfig.ChartType = CType(cboChartType.SelectedItem.DataValue, ChartConfigure.eChartType)
        AdjustControlsBasedOnValues()
        SummarizeData_LoadChart()
    End Sub
    ''' <summary>
    ''' A pie chart hides the second combo. DisableSwapIfNoGroup2 runs last and sets the swap tool's
    ''' final enabled state from the second combo's selection.
    ''' </summary>
    Private Sub AdjustControlsBasedOnValues()
        If mzChartConfig.ChartType = ChartConfigure.eChartType.PieChart Then
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_Swap").SharedProps.Enabled = False
            cboGroupByField2.Visible = False
        Else
            UltraToolbarsManager1.Toolbars("ToolBarChartOptions").Tools("toolkey_Swap").SharedProps.Enabled = True
            cboGroupByField2.Visible = True
        End If
        DisableSwapIfNoGroup2()

    End Sub
    Private Sub UltraChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraChart.Resize

    End Sub
    ''' <summary>
    ''' Keeps the three combos 20 pixels narrower than the options panel whenever it resizes.
    ''' </summary>
    Private Sub pnlChartOptions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlChartOptions.Resize
        cboGroupByField1.Width = pnlChartOptions.Width - 20
        cboGroupByField2.Width = pnlChartOptions.Width - 20
        cboChartType.Width = pnlChartOptions.Width - 20
    End Sub
    ''' <summary>
    ''' Pins or unpins every pane of the dock manager. DrawChart's own pin bookkeeping is not
    ''' changed by these calls.
    ''' </summary>
    Public Sub Options_Pin()
        Me.UltraDockManager1.PinAll()
    End Sub
    Public Sub Options_UnPin()
        Me.UltraDockManager1.UnpinAll()
    End Sub
    ''' <summary>
    ''' A held query makes the refresh tool visible at the next summary and is what Refresh_Data
    ''' re-runs.
    ''' </summary>
    Public Property CIQuery() As CIQuery
        Get
            Return mzCIQuery
        End Get
        Set(ByVal Value As CIQuery)
            mzCIQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning this replaces the base table without re-summarising. The next summary sorts and
    ''' counts whatever is held.
    ''' </summary>
    Public Property DataTable_Base() As DataTable
        Get
            Return mdtDataTable_Base
        End Get
        Set(ByVal rVal As DataTable)
            mdtDataTable_Base = rVal
        End Set
    End Property
    Public ReadOnly Property DataTable_Count() As DataTable
        Get
            Return mdtDataTable_Count
        End Get

    End Property
    Public ReadOnly Property DataTable_Keys() As DataTable
        Get
            Return mdtDataTable_Keys
        End Get
    End Property
    Public Property LiveObjects() As LiveObjects
        Get
            Return mzLiveObjects
        End Get
        Set(ByVal Value As LiveObjects)
            mzLiveObjects = Value
        End Set
    End Property
    ''' <summary>
    ''' The constructor bound the chart to the instance it created. A replacement assigned here is
    ''' not passed to LoadChart by this control.
    ''' </summary>
    Public Property ChartConfig() As ChartConfigure
        Get
            Return mzChartConfig
        End Get
        Set(ByVal Value As ChartConfigure)
            mzChartConfig = Value
        End Set
    End Property
    Public Property Options_Visible() As Boolean
        Get
            Return mblnOptionsVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnOptionsVisible = Value
        End Set
    End Property
    ''' <summary>
    ''' A new value affects only the next conversion of live objects. A supplied DataTable is never
    ''' regrouped by it.
    ''' </summary>
    Public Property DateGroupingPeriod() As CimeraCommonFunctions.eDateGroupingPeriod
        Get
            Return mzDateGroupingPeriod
        End Get
        Set(ByVal Value As CimeraCommonFunctions.eDateGroupingPeriod)
            mzDateGroupingPeriod = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting either field only stores the name. The combos and the chart change at the next load
    ''' or summary.
    ''' </summary>
    Public Property GroupBy_Field1() As String
        Get
            Return mstrGroupBy_Field1
        End Get
        Set(ByVal value As String)
            mstrGroupBy_Field1 = value
        End Set
    End Property

    Public Property GroupBy_Field2() As String
        Get
            Return mstrGroupBy_Field2
        End Get
        Set(ByVal value As String)
            mstrGroupBy_Field2 = value
        End Set
    End Property


    ''' <summary>
    ''' Stores a fixed order of first-field values, together with the field it belongs to and
    ''' whether values with no rows should still appear.
    ''' </summary>
    Public Sub GroupBy_Field1Values_Set(ByVal rstrApplyForGroupField As String, ByVal rstrGroupBy_Field1Values() As String, ByVal rblnGroupBy_Field1Values_IncludeZeroRows As Boolean)
        'The values to group by for the group by1
        mstrGroupBy_Field1Values_ApplyForField = rstrApplyForGroupField
        mstrGroupBy_Field1Values = rstrGroupBy_Field1Values
        mblnGroupBy_Field1Values_IncludeZeroRows = rblnGroupBy_Field1Values_IncludeZeroRows
    End Sub
    ''' <summary>
    ''' Returns the stored values only while the current first field equals the field they were set
    ''' for. Otherwise it returns Nothing, and the summary keeps its sorted order.
    ''' </summary>
    Public Function GroupBy_Field1Values_GetValues() As String()
        If GroupBy_Field1 = mstrGroupBy_Field1Values_ApplyForField Then
            Return mstrGroupBy_Field1Values
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returned regardless of the current field. It is read only when
    ''' GroupBy_Field1Values_GetValues has returned values.
    ''' </summary>
    Private Function GroupBy_Field1Values_GetIncludeZeroRows() As Boolean
        Return mblnGroupBy_Field1Values_IncludeZeroRows
    End Function
End Class
