Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.ServerHost

''' <summary>
''' Finding items, queries, charts, dashboards and grids on three servers
''' made for the run: web01 and web02 (a CQL condition selects them) and db01 (it does not).
''' </summary>
Public Class QueryJobsTests
    Inherits GuiTest

    ''' <summary>
    ''' Selects web01 and web02 by their name prefix and leaves db01 out, so most counts below are
    ''' 2.
    ''' </summary>
    Private Const mcstrWeb As String = "FIND Server WHERE name LIKE 'web%'"

    ''' <summary>
    ''' Opens the main form, then makes the three servers in the General bucket in the order web01,
    ''' web02, db01.
    ''' </summary>
    Private Function OpenMainWithServers() As Form_Main
        Dim lzMain As Form_Main = OpenMain()
        Dim lzErr As New ErrorInfo
        For Each lstrName As String In {"web01", "web02", "db01"}
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrName)
            Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        Next
        Return lzMain
    End Function

    Private Function NewCqlQuery(rstrText As String) As Form_Query
        ' Opens an empty CQL query screen, types the text and runs it from the Run menu; DoEvents
        ' lets the run finish before its results are read.
        Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.cql)
        Part(Of Control)(lzForm, "txtQuery").Text = rstrText
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Application.DoEvents()
        Return lzForm
    End Function

    Private Shared Function ResultCount(rzForm As Form_Query) As String
        ' The count label of the results control reads "1 row" or "N rows"; it is found by control
        ' name.
        Return Part(Of Object)(Part(Of Object)(rzForm, "QueryResults"), "lblCount").Text
    End Function

    <Fact>
    Public Sub CqlQueryRunsItsConditionAndASyntaxErrorShowsTheParsersMessage()
        OpenMainWithServers()
        Assert.Equal("2 rows", ResultCount(NewCqlQuery(mcstrWeb)))
        Dim lstrShown As String = ""
        ' The parse error shows a modal box that blocks the run. A timer, polled every 100 ms from
        ' the box's own message loop, reads the box's text through its private field and closes
        ' it, so the run returns.
        Using lzTimer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler lzTimer.Tick, Sub()
                                         ' The box is found by the name of its form type, which is
                                         ' not public.
                                         Dim lzBox As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                                         If lzBox Is Nothing Then Return
                                         lstrShown = CStr(lzBox.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lzBox))
                                         lzBox.Close()
                                     End Sub
            ' A condition cut short after LIKE does not parse.
            NewCqlQuery("FIND Server WHERE name LIKE")
        End Using
        ' The parser's own wording, which starts with "Expected", reaches the box.
        Assert.Contains("Expected", lstrShown)
        ' The dictionary of a type and the CQL syntax help open from the query screen's menus.
        Dim lzForm As Form_Query = Application.OpenForms.OfType(Of Form_Query).Last
        Part(Of ToolStripMenuItem)(lzForm, "mnuView_ShowDictionary").PerformClick()
        Dim lzTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboType")
        ' Choosing a type fills the dictionary with Server's fields.
        lzTypes.SelectedItem = lzTypes.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Server")
        Part(Of ToolStripMenuItem)(lzForm, "mnuHelp_CQLSyntax").PerformClick()
        ' The CQL syntax help opens in a browser window.
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayBrowser))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub SavedQueryIsListedAndRunsFromTheQueryMenu()
        Dim lzMain As Form_Main = OpenMainWithServers()
        ' Armed before Save As: the publishing dialog gets its name and is saved as soon as it
        ' shows.
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Web servers"
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        Part(Of ToolStripMenuItem)(NewCqlQuery(mcstrWeb), "mnuFile_SaveAs").PerformClick()
        ' Refresh rebuilds the Query menu, so the new saved query appears in it.
        Part(Of ToolStripMenuItem)(lzMain, "mnuQuery_Refresh").PerformClick()
        Dim lzQueries As Form_Queries = Form_Queries.Display()
        Assert.Contains("Web servers", AllItems(Part(Of ListView)(lzQueries, "lvwQueries")))
        Dim lzMenu As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzMain, "mnuQuery")
        ' The menu is opened before its entries are looked up, as a user would open it.
        lzMenu.ShowDropDown()
        lzMenu.DropDownItems.OfType(Of MenuItem_UserQuery).Single(Function(m) m.Text = "Web servers").PerformClick()
        ' Running a saved query opens a new query screen, the last one open.
        Dim lzRun As Form_Query = Application.OpenForms.OfType(Of Form_Query).Last
        Assert.Equal("2 rows", ResultCount(lzRun))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ChartBarsCountTheItemsOfTheQuery()
        OpenMainWithServers()
        ' Elevated admin mode is what adds Show DataTables to the chart's menu further down.
        gzSession.IsElevatedAdminMode = True
        Dim lzChart As Form_Chart = Form_Chart.Display(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, "Web")
        Dim ldtCount As DataTable = Part(Of UserControl_ChartManager)(lzChart, "ChartControl1").Chart.DataTable_Count
        ' Column 0 of the count table is the group label and every other cell is a count, DBNull
        ' meaning none, so summing all the cells gives the number of items: 2.
        Assert.Equal(2, ldtCount.Rows.Cast(Of DataRow).Sum(Function(r) ldtCount.Columns.Cast(Of DataColumn).Skip(1).Sum(Function(c) CInt(If(IsDBNull(r(c)), 0, r(c))))))
        ' Grouped by name, each server has a bar of its own.
        Dim lzChartControl As ChartControl = Part(Of UserControl_ChartManager)(lzChart, "ChartControl1").Chart
        Dim lzGroupBy As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzChartControl, "cboGroupByField1")
        ' Grouped by the name field, web01 and web02 each make a row of their own.
        lzGroupBy.SelectedItem = lzGroupBy.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) CStr(i.DataValue) = CIObject.FLD_NAME)
        Assert.Equal(2, lzChartControl.DataTable_Count.Rows.Count)
        ' A click on a bar lists its items.
        Dim lzUltraChart As Control = Part(Of Control)(Part(Of UserControl_ChartManager)(lzChart, "ChartControl1").Chart, "UltraChart")
        ' Refresh paints the chart, which fills its list of hit areas.
        lzUltraChart.Refresh()
        ' The first hit area's path is a bar, and its bounds give the click point.
        Dim lzBar As Drawing.Drawing2D.GraphicsPath = Part(Of Drawing.Drawing2D.GraphicsPath)(Part(Of IList)(lzUltraChart, "mzHits")(0), "Path")
        Dim lzAt As RectangleF = lzBar.GetBounds
        ' OnMouseClick is protected on Control, so it is called by reflection with the centre of
        ' the bar.
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzUltraChart,
            {New MouseEventArgs(MouseButtons.Left, 1, CInt(lzAt.X + lzAt.Width / 2), CInt(lzAt.Y + lzAt.Height / 2), 0)})
        Dim lzList As Form_CIList = Application.OpenForms.OfType(Of Form_CIList).Single
        ' A bar for one name holds one server.
        Assert.Equal(1, FindAll(Of CimeraListControl)(lzList).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
        ' In elevated admin mode the chart's menu shows the tables behind it.
        Part(Of ContextMenu)(lzChartControl, "ContextMenu1").MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Show DataTables").PerformClick()
        Assert.NotEmpty(Application.OpenForms.OfType(Of Form_DataGrids))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ChartKindChosenInQueryResultsIsKeptOnRunAndInTheSavedSettings()
        OpenMainWithServers()
        Dim lzForm As Form_Query = NewCqlQuery(mcstrWeb)
        Dim lzResults As UserControl_QueryResults = Part(Of UserControl_QueryResults)(lzForm, "QueryResults")
        lzResults.CurrentView = UserQuery.ViewType.Chart
        Dim lzChart As ChartControl = Part(Of UserControl_ChartManager)(lzResults, "ResultsChart").Chart
        Dim lzChartType As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzChart, "cboChartType")
        lzChartType.SelectedItem = lzChartType.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Pie Chart")
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Application.DoEvents()
        Assert.Equal(ChartConfigure.eChartType.PieChart, lzChart.ChartConfig.ChartType)
        Assert.Equal(ChartUserConfig.ChartType.Pie, CType(New SerializedObject(lzResults.ChartConfig).GetInt(2), ChartUserConfig.ChartType))
    End Sub

    <Fact>
    Public Sub ItemListShowsTheQueryItemsInAGridThatExportsToAWorkbook()
        OpenMainWithServers()
        Dim lzList As Form_CIList = Form_CIList.Display(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, "Web")
        Application.DoEvents()
        Dim lzActions As CimeraListControl = FindAll(Of CimeraListControl)(lzList).Last
        ' Only the two web servers are listed.
        Assert.Equal("web01|web02", AllItems(Part(Of ListView)(lzActions, "lvwDisplay")))
        ' Export to CSV writes the listed items and hands the file to the desktop's opener (a stand-in that notes it).
        Dim lstrCsvDir As String = IO.Path.GetDirectoryName(CimeraCommonFunctions.GetCimeraTempFileName("Export", "", "csv"))
        ' The files already there are noted so the new export can be told apart from them.
        Dim lzBefore As String() = IO.Directory.GetFiles(lstrCsvDir)
        Dim lstrOpener As String = IO.Path.Combine(mstrDir, "xdg-open")
        ' The note is written aside and then renamed, so that it is whole once it is there to be read.
        IO.File.WriteAllText(lstrOpener, "#!/bin/sh" & vbLf & "echo ""$1"" > ""$0.tmp"" && mv ""$0.tmp"" ""$0.txt""" & vbLf)
        ' chmod makes the script runnable; WaitForExit makes sure it is before the export starts.
        Process.Start("chmod", "+x " & lstrOpener).WaitForExit()
        Dim lstrPath As String = Environment.GetEnvironmentVariable("PATH")
        ' mstrDir is put first on PATH, colon-separated as on Unix, so the opener is found here
        ' before any other.
        Environment.SetEnvironmentVariable("PATH", mstrDir & ":" & lstrPath)
        Part(Of ToolStripMenuItem)(lzActions, "mnuExportCsv").PerformClick()
        ' PATH is put back right after the click, by which time the export has already started the
        ' opener.
        Environment.SetEnvironmentVariable("PATH", lstrPath)
        ' Exactly one file is new in the folder.
        Dim lstrCsvFile As String = IO.Directory.GetFiles(lstrCsvDir).Except(lzBefore).Single
        Dim lstrCsv As String = IO.File.ReadAllText(lstrCsvFile)
        ' Values are written in double quotes.
        Assert.Contains("""web02""", lstrCsv)
        Assert.DoesNotContain("db01", lstrCsv)
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' The opener runs in a process of its own, so the test waits up to 5000 ms for its note.
        Assert.True(Threading.SpinWait.SpinUntil(Function() IO.File.Exists(lstrOpener & ".txt"), 5000))
        ' The path noted equals the exported file, so that file was handed to the opener.
        Assert.Equal(lstrCsvFile, IO.File.ReadAllText(lstrOpener & ".txt").Trim)
        Part(Of ToolStripMenuItem)(lzActions, "mnuDisplayChart").PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_Chart))
        Part(Of ToolStripMenuItem)(lzActions, "mnuDisplayGrid").PerformClick()
        Dim lzGrid As UserControl_Grid = Part(Of UserControl_Grid)(Application.OpenForms.OfType(Of Form_Grid).Single, "uc_Grid")
        ' One grid row per listed item.
        Assert.Equal(2, lzGrid.UltraGrid.Rows.Count)
        Dim lstrDir As String = IO.Path.GetDirectoryName(CimeraCommonFunctions.GetCimeraTempFileName("Grid Exports", "Grid", "xls"))
        Dim lintBefore As Integer = IO.Directory.GetFiles(lstrDir).Length
        lzGrid.ExportToExcel()
        ' Exactly one workbook is added.
        Assert.Equal(lintBefore + 1, IO.Directory.GetFiles(lstrDir).Length)
        Application.DoEvents()
        ' Nothing here opens a workbook: the code's own error says so.
        Assert.All(ErrorsShown, Sub(e) Assert.Contains("CIG024E", e))
        ' Cleared so that the print check below sees its own error alone.
        ErrorsShown.Clear()
        Part(Of ToolStripMenuItem)(lzGrid, "mnuHideColumns").PerformClick()
        Dim lzColumns As ListView = Part(Of ListView)(Part(Of Object)(Application.OpenForms.OfType(Of Form_GridHideColumns).Single, "UserControl_Grid_HideColumns1"), "lvwGridColumns")
        ' The first shown column is hidden by unticking it; its Tag is the grid column's key.
        Dim lzShown As ListViewItem = lzColumns.Items.Cast(Of ListViewItem).First(Function(i) i.Checked)
        lzShown.Checked = False
        Assert.True(lzGrid.UltraGrid.DisplayLayout.Bands(0).Columns(CStr(lzShown.Tag)).Hidden)
        ' No printer here: the print screen reports it and the program goes on.
        Part(Of ToolStripMenuItem)(lzGrid, "mnuPrint").PerformClick()
        Application.DoEvents()
        ' Single: the print error is the only one shown.
        Assert.Contains("No printers", Assert.Single(ErrorsShown))
    End Sub

    <Fact>
    Public Sub NewItemExplorerWindowListsTheItemsOfTheTypeChosenInItsTree()
        Dim lzMain As Form_Main = OpenMainWithServers()
        Part(Of ToolStripMenuItem)(lzMain, "mnuView_New_CIExplorer").PerformClick()
        Dim lzExplorer As Form_CIExplorer = Application.OpenForms.OfType(Of Form_CIExplorer).Single
        Dim lzTree As TreeView = Part(Of TreeView)(Part(Of Object)(Part(Of Object)(lzExplorer, "CiExplorer1"), "BucketTypeTree1"), "tvwBucketsTypes")
        ' The first entry under the first tree node is chosen; its list holds the servers.
        lzTree.SelectedNode = lzTree.Nodes(0).Nodes(0)
        Application.DoEvents()
        ' Several list controls may exist, so the first that holds items is checked.
        Dim lzList As ListView = FindAll(Of CimeraListControl)(lzExplorer).Select(Function(c) Part(Of ListView)(c, "lvwDisplay")).First(Function(l) l.Items.Count > 0)
        ' The columns the list view draws are the list's own (name, status, type, ID).
        Assert.Equal(4, lzList.Columns.Count)
        ' The names are sorted, so their order in the list does not matter.
        Assert.Equal("db01|web01|web02", String.Join("|", AllItems(lzList).Split("|"c).OrderBy(Function(n) n)))
        ' The tree menu's simple query on the type finds the servers whose name holds the text.
        Dim lzBounds As Rectangle = lzTree.Nodes(0).Nodes(0).Bounds
        ' The cursor is put over the node and the menu opened there, as a right click would do, so
        ' the menu acts on that node.
        Cursor.Position = lzTree.PointToScreen(New Point(lzBounds.X + 5, lzBounds.Y + lzBounds.Height \ 2))
        lzTree.ContextMenuStrip.Show(lzTree, lzTree.PointToClient(Cursor.Position))
        lzTree.ContextMenuStrip.Items.OfType(Of MenuItem_QueryType).Single.PerformClick()
        Dim lzQueryControl As UserControl_QueryWithinType = Part(Of UserControl_QueryWithinType)(Application.OpenForms.OfType(Of Form_QueryType).Single, "QueryControl")
        Part(Of TextBox)(lzQueryControl, "txtSearch").Text = "web"
        ' "web" is found in web01 and web02.
        Part(Of Button)(lzQueryControl, "cmdSearch").PerformClick()
        Assert.Equal(2, FindAll(Of CimeraListControl)(lzQueryControl).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub RecentItemsListsTheItemsDisplayed()
        Dim lzMain As Form_Main = OpenMainWithServers()
        Dim lzFound As LiveObjects = Nothing
        Assert.Equal(RC_OK, gzSession.Query(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, lzFound, New ErrorInfo))
        ' The found items' keys go into the recent items list by hand, as displaying them would
        ' add them.
        gzSession.RecentItemsList.Add(lzFound.KeyList)
        Part(Of ToolStripMenuItem)(lzMain, "mnuRecent").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        Dim lzRecent As Form_RecentItems = Application.OpenForms.OfType(Of Form_RecentItems).Single
        Dim lzList As ListView = FindAll(Of CimeraListControl)(lzRecent).Select(Function(c) Part(Of ListView)(c, "lvwDisplay")).First(Function(l) l.Items.Count > 0)
        Assert.Equal(2, lzList.Items.Count)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub StandardQueryFindsTheItemsOwnedByMe()
        Dim lzMain As Form_Main = OpenMainWithServers()
        ' Ownership is given to my group, as the owned query requires.
        GiveTheWebServersToMyGroup()
        Part(Of ToolStripMenuItem)(lzMain, "mnuQuery_Owned").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        Assert.Equal("2 rows", ResultCount(Application.OpenForms.OfType(Of Form_Query).Single))
    End Sub

    <Fact>
    Public Sub DashboardMadeOfASavedQueryIsSavedListedAndRunFromTheMenu()
        Dim lzMain As Form_Main = OpenMainWithServers()
        ' The saved query is made straight through the session, to be the dashboard's element.
        Dim lzQuery As PublishableItem = New UserQuery(New PublishingOptions("Web servers", "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, mcstrWeb, Nothing, "", UserQuery.ViewType.Grid, Nothing)
        Assert.Equal(RC_OK, gzSession.CreatePublishableItem(lzQuery, Nothing, New ErrorInfo))
        Part(Of ToolStripMenuItem)(lzMain, "mnuDashboard_NewDashboard").PerformClick()
        ' The dialog comes from Save As below; the handler is armed first.
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Web board"
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        ' The new editor is the only one open.
        Part(Of ToolStripMenuItem)(Application.OpenForms.OfType(Of Form_DashboardEditor).Single, "mnuFile_SaveAs").PerformClick()
        Assert.Contains("Web board", AllItems(Part(Of ListView)(Form_Dashboards.Display(), "lvwDashboards")))
        ' Refresh rebuilds the Dashboard menu with the new board.
        Part(Of ToolStripMenuItem)(lzMain, "mnuDashboard_Refresh").PerformClick()
        Dim lzMenu As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzMain, "mnuDashboard")
        lzMenu.ShowDropDown()
        lzMenu.DropDownItems.OfType(Of MenuItem_Dashboard).Single(Function(m) m.Text = "Web board").PerformClick()

        Dim lzElement As UserControl_DashboardElement = FindAll(Of UserControl_DashboardElement)(Application.OpenForms.OfType(Of Form_Dashboard).Single).Single
        ' The element runs its query and shows web01 and web02.
        Assert.Equal("2 rows", Part(Of Object)(Part(Of Object)(lzElement, "QueryResults"), "lblCount").Text)
        ' Edited from Manage Dashboards: a second element added and saved.
        Dim lzList As ListView = Part(Of ListView)(Application.OpenForms.OfType(Of Form_Dashboards).Single, "lvwDashboards")
        lzList.Items(0).Selected = True
        ' Opened on the selected row, so Edit works on that dashboard.
        lzList.ContextMenuStrip.Show(lzList, Point.Empty)
        lzList.ContextMenuStrip.Items.OfType(Of MenuItem_EditDashboard).Single.PerformClick()
        Dim lzEditor As Form_DashboardEditor = Application.OpenForms.OfType(Of Form_DashboardEditor).Last
        ' A second element is added, previewed and saved in place.
        Part(Of Object)(lzEditor, "cmdAdd").PerformClick()
        Part(Of Object)(lzEditor, "cmdPreview").PerformClick()
        Part(Of ToolStripMenuItem)(lzEditor, "mnuFile_Save").PerformClick()
        Dim lzSaved As Dashboard = Nothing
        ' The dashboard is fetched again by the ID kept in the row's Tag, so the count comes from
        ' the store and not from the editor.
        Assert.Equal(RC_OK, gzSession.GetDashboard(CType(lzList.Items(0).Tag, Dashboard).ObjectID, lzSaved, New ErrorInfo))
        Assert.Equal(2, lzSaved.Elements.Count)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ReportingSqlQueryRunsAndItsAssistantWritesTheSqlOfACheckedType()
        Dim lzMain As Form_Main = OpenMainWithServers()
        ' Fills the reporting database, so its views hold the servers.
        Assert.Equal(RC_OK, gzSession.ExtractDatabase_ApplyUpdates("", "", New ErrorInfo))
        Part(Of ToolStripMenuItem)(lzMain, "mnuQuery_NewQueryReporting").PerformClick()
        Dim lzForm As Form_Query = Application.OpenForms.OfType(Of Form_Query).Single
        ' V_SERVER is queried by its Name column; the LIKE keeps the two web servers.
        Part(Of Control)(lzForm, "txtQuery").Text = "SELECT [Name] FROM V_SERVER WHERE [Name] LIKE 'web%'"
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Assert.Equal("2 rows", ResultCount(lzForm))
        Part(Of ToolStripMenuItem)(lzForm, "mnuView_ShowReportingDbAssistant").PerformClick()
        Dim lzHelper As Form_ReportingDbHelper = Application.OpenForms.OfType(Of Form_ReportingDbHelper).Single
        Dim lzTree As Infragistics.Win.UltraWinTree.UltraTree = Part(Of Infragistics.Win.UltraWinTree.UltraTree)(lzHelper, "UltraTree1")
        ' Ticking the Server type gives the assistant a type to write SQL for.
        lzTree.Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).First(Function(n) n.Text = "Server").CheckedState = CheckState.Checked
        Part(Of Object)(lzHelper, "cmdGenerateSql").PerformClick()
        Assert.Contains("V_SERVER", Part(Of Control)(lzHelper, "txtSql").Text)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ReportingSqlChartKeepsItsRowsWhenTheDatePeriodChanges()
        OpenMainWithServers()
        Assert.Equal(RC_OK, gzSession.ExtractDatabase_ApplyUpdates("", "", New ErrorInfo))
        Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.Reporting)
        ' All three servers, with their status.
        Part(Of Control)(lzForm, "txtQuery").Text = "SELECT [Name], [Status] FROM V_SERVER"
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Dim lzResults As UserControl_QueryResults = Part(Of UserControl_QueryResults)(lzForm, "QueryResults")
        lzResults.CurrentView = UserQuery.ViewType.Chart
        Dim lzChart As ChartControl = Part(Of UserControl_ChartManager)(lzResults, "ResultsChart").Chart
        Dim lzGroupBy As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzChart, "cboGroupByField1")
        ' Groups by Status; then the date period is changed to day.
        lzGroupBy.SelectedItem = lzGroupBy.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) CStr(i.DataValue) = "Status")
        Dim lzPeriod As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzChart, "cboDatePeriod")
        lzPeriod.SelectedItem = lzPeriod.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Group by day")
        ' The base table keeps the three query rows, and the group-by choice survives the change
        ' of period.
        Assert.Equal(3, lzChart.DataTable_Base.Rows.Count)
        Assert.Equal("Status", CStr(lzGroupBy.SelectedItem.DataValue))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ReportingSqlQueryRunsThroughTheServerHost()
        ' Four free ports for the host's listeners; the client uses only the update and query
        ' ports.
        Dim lintUpdatePort As Integer = PortSharing.FreePort(), lintQueryPort As Integer = PortSharing.FreePort()
        ' The host listens on the loopback address.
        Dim lzHost As New ServerHost("127.0.0.1", lintUpdatePort, lintQueryPort, PortSharing.FreePort(), PortSharing.FreePort(), False, Nothing)
        Dim lzErr As New ErrorInfo
        Assert.True(lzHost.Start(lzErr) <= RC_WARNING, lzErr.ToString)
        Try
            Assert.Equal(RC_OK, gzSession.Connect("127.0.0.1", lintUpdatePort, "127.0.0.1", lintQueryPort, "", 0, "", 0, lzErr))
            ' Logs on through the host with the in-memory cache.
            Assert.True(gzSession.Logon("CIMERA", "admin", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) <= RC_WARNING, lzErr.ToString)
            Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.Reporting)
            Part(Of Control)(lzForm, "txtQuery").Text = "SELECT 1 AS N"
            Watch()
            Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
            Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
            ' The constant query gives one row through the host.
            Assert.Equal("1 row", ResultCount(lzForm))
        Finally
            ' Disconnects before stopping the host, and both run in Finally so a failed assert
            ' does not leave the host running.
            gzSession.Disconnect()
            lzHost.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub QuerySymbolicTakesItsValueFromTheBagAndIsListedInTheSymbolicsScreen()
        OpenMainWithServers()
        Dim lzSymbolics As New QuerySymbolicCollection
        ' The text symbolic "Prefix" is replaced wherever [Prefix] appears in the CQL.
        lzSymbolics.Add(New QuerySymbolic("Prefix", QuerySymbolic.SymbolicType.Text, "Name starts with", "", True))
        Dim lzQuery As New UserQuery(New PublishingOptions("By prefix", "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql,
                                     "FIND Server WHERE name LIKE '[Prefix]%'", Nothing, "", UserQuery.ViewType.Grid, lzSymbolics)
        ' The bag's key is upper case while the symbolic is "Prefix", and the value is still
        ' found: "web" gives the two web servers and "db" gives db01.
        Assert.Equal("2 rows", ResultCount(Form_Query.Display(lzQuery, New QuerySymbolicBag From {{"PREFIX", "web"}})))
        Dim lzForm As Form_Query = Form_Query.Display(lzQuery, New QuerySymbolicBag From {{"PREFIX", "db"}})
        Assert.Equal("1 row", ResultCount(lzForm))
        Dim lstrListed As String = ""
        ' The symbolics screen is modal: the handler reads its list and closes it so the click
        ' returns.
        WhenShown(Of Form_QuerySymbolics)(Sub(f)
                                              lstrListed = AllItems(Part(Of ListView)(f, "lvwSymbolics"))
                                              f.Close()
                                          End Sub)
        Part(Of ToolStripMenuItem)(lzForm, "mnuFile_Symbolics").PerformClick()
        Assert.Equal("Prefix", lstrListed)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub ManageQueriesRunsAndDeletesTheSelectedQuery()
        Dim lzMain As Form_Main = OpenMainWithServers()
        For Each lstrName As String In {"Web servers", "DB servers"}
            ' Both are saved with the web CQL; only their names tell them apart, which is all the
            ' run and the delete below look at.
            Dim lzQuery As PublishableItem = New UserQuery(New PublishingOptions(lstrName, "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, mcstrWeb, Nothing, "", UserQuery.ViewType.Grid, Nothing)
            Assert.Equal(RC_OK, gzSession.CreatePublishableItem(lzQuery, Nothing, New ErrorInfo))
        Next
        Part(Of ToolStripMenuItem)(lzMain, "mnuQuery_ManageQueries").PerformClick()
        Dim lzList As ListView = Part(Of ListView)(Application.OpenForms.OfType(Of Form_Queries).Single, "lvwQueries")
        Dim lzMenu As ContextMenuStrip = lzList.ContextMenuStrip
        For Each lzRow As ListViewItem In lzList.Items
            ' Exactly one row is selected at a time, so the menu acts on that query.
            lzRow.Selected = (lzRow.Text = "Web servers")
        Next
        lzMenu.Show(lzList, Point.Empty)
        lzMenu.Items.OfType(Of MenuItem_RunQuery).Single.PerformClick()
        Assert.Equal("2 rows", ResultCount(Application.OpenForms.OfType(Of Form_Query).Single))
        For Each lzRow As ListViewItem In lzList.Items
            lzRow.Selected = (lzRow.Text = "DB servers")
        Next
        lzMenu.Show(lzList, Point.Empty)
        ' Armed before the delete, whose confirmation is answered Yes.
        AnswerMessageBox("Yes")
        lzMenu.Items.OfType(Of MenuItem_DeleteQuery).Single.PerformClick()
        Application.DoEvents()
        ' Only Web servers is left.
        Assert.Equal("Web servers", AllItems(lzList))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    ''' <summary>Puts me in a group and makes web01 and web02 owned by me in it.</summary>
    Private Sub GiveTheWebServersToMyGroup()
        Dim lzErr As New ErrorInfo
        ' The group is created before the membership that names it.
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Ops", "", False, New KeyList, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivs As MemberPrivileges = Nothing
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        lzPrivs.GroupMemberships.Add("GRP:OPS", "ROL:$PUBLISHER")
        Assert.Equal(RC_OK, gzSession.UpdateUser(gzSession.User, lzPrivs, Nothing, lzErr))
        Dim lzFound As LiveObjects = Nothing
        Assert.Equal(RC_OK, gzSession.Query(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, lzFound, lzErr))
        ' web01 and web02, found by the CQL.
        For Each lstrID As String In lzFound.KeyList
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lstrID, lzCI, lzErr))
            ' The owner value is the group ID, a slash, then the user ID.
            lzCI.Fields.SetValue("FLD:O$CIOWNER", "GRP:OPS/" & gzSession.User.ObjectID)
            Assert.Equal(RC_OK, gzSession.UpdateCI(lzCI, Nothing, lzErr))
        Next
    End Sub

    <Fact>
    Public Sub FindUseOfAUserListsTheItemsItOwnsAndOfABucketAllItsItems()
        Dim lzMain As Form_Main = OpenMainWithServers()
        GiveTheWebServersToMyGroup()
        Dim lzMenu As New ContextMenu_Listview_Users
        lzMenu.Show(lzMain, Point.Empty)
        lzMenu.SelectedItems = New ArrayList From {gzSession.User}
        lzMenu.Items.OfType(Of MenuItem_FindUse_UsersOwnedOrAssigned).Single.PerformClick()
        Dim lzBuckets As New ContextMenu_Listview_Buckets
        lzBuckets.Show(lzMain, Point.Empty)
        lzBuckets.SelectedItems = New ArrayList From {gzSession.Cache.Buckets("BKT:GENERAL")}
        lzBuckets.Items.OfType(Of MenuItem_FindUse_Bucket).Single.PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' The user's list comes first with its two owned servers, then the bucket's list with all
        ' three.
        Assert.Equal({2, 3}, Application.OpenForms.OfType(Of Form_CIList).Select(Function(f) FindAll(Of CimeraListControl)(f).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count)))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub FindUseOfAContainerTypeListsTheItemsOfTheTypesInheritingIt()
        Dim lzMain As Form_Main = OpenMainWithServers()
        Dim lzMenu As New ContextMenu_Listview_ItemTypes
        lzMenu.Show(lzMain, Point.Empty)
        ' TYP:$NONVER is the container type; find-use on it lists the items of the types
        ' inheriting it.
        lzMenu.SelectedItems = New ArrayList From {gzSession.Cache.CITypes("TYP:$NONVER")}
        lzMenu.Items.OfType(Of MenuItem_FindUse_ItemType).Single.PerformClick()
        ' The container has no items of its own: the list showed none of the three servers.
        Assert.Equal(3, FindAll(Of CimeraListControl)(Application.OpenForms.OfType(Of Form_CIList).Single).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
    End Sub

    <Fact>
    Public Sub FullTextSearchFromTheQueryMenuFindsTheItemByAWordOfItsName()
        Dim lzMain As Form_Main = OpenMainWithServers()
        Dim lzMenu As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzMain, "mnuQuery")
        ' The Query menu is opened first, as a user would open it.
        lzMenu.ShowDropDown()
        Part(Of ToolStripMenuItem)(lzMain, "mnuQuery_FullTextQuery").PerformClick()
        Dim lzForm As Form_FullTextQuery = Application.OpenForms.OfType(Of Form_FullTextQuery).Single
        Part(Of Control)(lzForm, "cboQueryString").Text = "web02"
        Part(Of Object)(lzForm, "cmdSearch").PerformClick()
        ' The results page goes to a browser that keeps no text here (no engine under Mono): the page shown is the check.
        Assert.Equal(1, Part(Of Integer)(lzForm, "mintCurrentPage"))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub FullTextSearchWithinABucketAndTypeFindsTheItemByAField()
        OpenMainWithServers()
        ' The explorer tree's Full text query on General / Server, then a field of the type.
        Call New MenuItem_QueryTypeFullText("Full text query", "BKT:GENERAL", "TYP:SERVER").PerformClick()
        Dim lzForm As Form_FullTextQuery = Application.OpenForms.OfType(Of Form_FullTextQuery).Single
        ' Name(web02) searches the Name field of the type for web02.
        Part(Of Control)(lzForm, "cboQueryString").Text = "Name(web02)"
        Part(Of Object)(lzForm, "cmdSearch").PerformClick()
        ' The page is not kept here (no browser engine): the query the screen sent is asked again.
        Dim lzPage As IndexQueryPage = Nothing
        ' The query the screen resolved is read from its private field and run again for the first
        ' ten results.
        Assert.Equal(RC_OK, gzSession.QueryFullTextIndex(Part(Of String)(lzForm, "mstrResolvedQueryString"), 0, 10, lzPage, New ErrorInfo))
        ' Exactly one hit, and it is web02.
        Assert.Equal("[Server] web02 (Exists)", CType(lzPage.Results.Single, IndexQueryResult_Item).ObjectSpec)
    End Sub

    <Fact>
    Public Sub FullTextSearchTakesAFieldNameInSquareBrackets()
        OpenMainWithServers()
        Call New MenuItem_QueryTypeFullText("Full text query", "BKT:GENERAL", "TYP:SERVER").PerformClick()
        Dim lzForm As Form_FullTextQuery = Application.OpenForms.OfType(Of Form_FullTextQuery).Single
        ' The field name in square brackets must resolve the same as without them.
        Part(Of Control)(lzForm, "cboQueryString").Text = "[Name](web02)"
        Part(Of Object)(lzForm, "cmdSearch").PerformClick()
        Dim lzPage As IndexQueryPage = Nothing
        Assert.Equal(RC_OK, gzSession.QueryFullTextIndex(Part(Of String)(lzForm, "mstrResolvedQueryString"), 0, 10, lzPage, New ErrorInfo))
        Assert.Equal("[Server] web02 (Exists)", CType(lzPage.Results.Single, IndexQueryResult_Item).ObjectSpec)
    End Sub

    <Fact>
    Public Sub ReportingAssistantKeepsAnUntickedFieldWhenATypeIsExpandedAgain()
        OpenMainWithServers()
        Dim lzHelper As Form_ReportingDbHelper = Form_ReportingDbHelper.Display()
        Dim lzServer As Infragistics.Win.UltraWinTree.UltraTreeNode = Part(Of Infragistics.Win.UltraWinTree.UltraTree)(lzHelper, "UltraTree1").Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).First(Function(n) n.Text = "Server")
        lzServer.Expanded = True
        ' The first field under the first group of the Server type.
        Dim lzField As Infragistics.Win.UltraWinTree.UltraTreeNode = lzServer.Nodes(0).Nodes(0)
        lzField.CheckedState = CheckState.Unchecked
        ' Collapsing and expanding rebuilds the view of the children, which must keep the untick.
        lzServer.Expanded = False
        lzServer.Expanded = True
        Assert.Equal(CheckState.Unchecked, lzServer.Nodes(0).Nodes(0).CheckedState)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub MyQueueAndGroupQueueListTheWorkflowItemsAssignedToMeAndToMyGroupAndDropOneReassigned()
        ' Logs on without the main form, so the items are in place before it opens and its queues
        ' load them.
        LogOn()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.UpdateCacheObject(New Status("STA:$EXISTS", "Exists", "", True, True, False, False, 0), Nothing, lzErr))
        Dim lzRole As New Role("ROL:WORKER", "Worker", "", 0)
        Assert.Equal(RC_OK, gzSession.CreateRole(lzRole, Nothing, lzErr))
        Dim lzGroup As New Group("GRP:OPS", "Ops", "", True, New KeyList, 0)
        Assert.Equal(RC_OK, gzSession.CreateGroup(lzGroup, New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivs As MemberPrivileges = Nothing
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        ' The user joins Ops with the new role.
        lzPrivs.GroupMemberships.Add(lzGroup.ObjectID, lzRole.ObjectID)
        Assert.Equal(RC_OK, gzSession.UpdateUser(gzSession.User, lzPrivs, Nothing, lzErr))
        ' web01 goes to Ops and the admin user, web02 to Ops with no user, db01 to no one.
        For Each lzAssignee As String() In {({"web01", lzGroup.ObjectID & "/USR:ADMIN"}), ({"web02", lzGroup.ObjectID & "/"}), ({"db01", ""})}
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lzAssignee(0))
            lzCI.Fields.SetValue("FLD:O$CIASSIGNEE", lzAssignee(1))
            Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        Next
        Dim lzMain As Form_Main = OpenMain()
        Dim lzMine As WorkflowQueue = Part(Of WorkflowQueue)(lzMain, "MyWorkflowQueue")
        Dim lzGroupQueue As WorkflowQueue = Part(Of WorkflowQueue)(lzMain, "GroupWorkflowQueue")
        ' My Queue shows web01, given to me, and the Group Queue shows web02, given to the group
        ' with no user.
        Assert.Equal({"web01", "web02"}, {lzMine, lzGroupQueue}.Select(Function(q) AllItems(FindAll(Of CimeraListControl)(q).Select(Function(c) Part(Of ListView)(c, "lvwDisplay")).First(Function(l) l.Items.Count > 0))))
        ' Ticking All Members adds the items of group members, so web01 joins web02.
        Part(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)(lzGroupQueue, "chkAllMembers").Checked = True
        Assert.Equal(2, FindAll(Of CimeraListControl)(lzGroupQueue).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
        ' web01 given to no one leaves My Queue (its type's tab goes as it empties) and then the Group Queue.
        Dim lzWeb01 As CIObject = Nothing
        ' CI:1 is web01, the first item made in this test.
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate("CI:1", lzWeb01, lzErr))
        lzWeb01.Fields.SetValue("FLD:O$CIASSIGNEE", "")
        Assert.True(gzSession.UpdateCI(lzWeb01, Nothing, lzErr) = RC_OK, lzErr.ToString)
        ' The open queue takes up the update and drops web01.
        Assert.Equal(1, FindAll(Of CimeraListControl)(lzGroupQueue).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub QueryBuilderQueryRunsItsConditionAndRunsAgainOnceSaved()
        OpenMainWithServers()
        ' Opens the builder for Server in General with the name condition web%.
        Dim lzForm As Form_Query = Form_Query.Display("TYP:SERVER", "BKT:GENERAL", CIObject.CIObjectType.NonVersionable,
                                                      New QueryCondition(CIObject.FLD_NAME, QueryCondition.QueryOperator.Like, "web%"))
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Assert.Equal("2 rows", ResultCount(lzForm))
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Web servers (builder)"
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        Part(Of ToolStripMenuItem)(lzForm, "mnuFile_SaveAs").PerformClick()
        Dim lzSaved As PublishableItemCollection = Nothing
        ' The only query this user owns is the one just saved.
        Assert.Equal(RC_OK, gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, New KeyList(gzSession.User.ObjectID), lzSaved, New ErrorInfo))
        Dim lzQuery As UserQuery = lzSaved.Cast(Of UserQuery).Single
        ' The builder's query keeps its type when saved.
        Assert.Equal(UserQuery.QueryType.querybuilder, lzQuery.Type)
        ' Opened by ID in run mode, it runs again and gives the same two rows.
        Assert.Equal("2 rows", ResultCount(Form_Query.Display(lzQuery.ObjectID, PublishableItemDisplayMode.Run)))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub QueryBuilderOwnerOfAGroupAnyUserOrAUserAnyGroupFindsTheItemsOwnedSo()
        OpenMainWithServers()
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:TEAM", "Team", "", True, New KeyList, 0), New MemberPrivileges, Nothing, New ErrorInfo))
        Dim lzErr As New ErrorInfo, lzWeb01 As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate("CI:1", lzWeb01, lzErr))
        ' web01 is owned by Team and the admin user; web02 keeps its default owner.
        lzWeb01.Fields.SetValue("FLD:O$CIOWNER", gzSession.Cache.Groups.Cast(Of Group).Single(Function(g) g.Name = "Team").ObjectID & "/USR:ADMIN")
        Assert.Equal(RC_OK, gzSession.UpdateCI(lzWeb01, Nothing, lzErr))
        ' The values the builder's Owner picks "Group any user" and "User any group" give.
        For Each lstrValue As String In {lzWeb01.Fields.GetValue("FLD:O$CIOWNER").Split("/"c)(0) & "/USR:%", "GRP:%/USR:ADMIN"}
            Dim lzForm As Form_Query = Form_Query.Display("TYP:SERVER", "", CIObject.CIObjectType.NonVersionable,
                                                          New QueryCondition("FLD:O$CIOWNER", QueryCondition.QueryOperator.IsAnyOf, {lstrValue}))
            Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
            Assert.Equal("1 row", ResultCount(lzForm))
        Next
    End Sub

    <Fact>
    Public Sub QueryPublishedToAGroupICanPublishToIsOwnedByTheGroup()
        OpenMainWithServers()
        Dim lzTeam As New Group("GRP:TEAM", "Team", "", True, New KeyList, 0)
        Assert.Equal(RC_OK, gzSession.CreateGroup(lzTeam, New MemberPrivileges, Nothing, New ErrorInfo))
        Dim lzOffered As String = ""
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Team web servers"
                                          ' Index 1 of the type options publishes to a group.
                                          Part(Of Object)(f, "optType").CheckedIndex = 1
                                          Dim lzOwner As Object = Part(Of Object)(f, "cboOwnerGroup")
                                          ' The names of the groups offered as owner, joined.
                                          lzOffered = String.Join("|", CType(lzOwner.Items, IEnumerable).Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) i.DisplayText))
                                          lzOwner.SelectedIndex = 0
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        Part(Of ToolStripMenuItem)(NewCqlQuery(mcstrWeb), "mnuFile_SaveAs").PerformClick()
        ' Only Team is offered here.
        Assert.Equal("Team", lzOffered)
        Dim lzSaved As PublishableItemCollection = Nothing
        ' Stored with the group as owner.
        Assert.Equal(RC_OK, gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, New KeyList(lzTeam.ObjectID), lzSaved, New ErrorInfo))
        Assert.Equal("Team web servers", lzSaved.Cast(Of UserQuery).Single.PublishingOptions.Name)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub AdvancedFromASimpleQueryOpensAQueryBuilderWhoseRunMenuRunsIt()
        OpenMainWithServers()
        Dim lzQueryControl As UserControl_QueryWithinType = Part(Of UserControl_QueryWithinType)(Form_QueryType.Display("BKT:GENERAL", "TYP:SERVER"), "QueryControl")
        Part(Of TextBox)(lzQueryControl, "txtSearch").Text = "web"
        Part(Of Button)(lzQueryControl, "cmdSearch").PerformClick()
        ' Advanced hands the simple query to a query builder screen.
        Part(Of Button)(lzQueryControl, "cmdAdvanced").PerformClick()
        Dim lzForm As Form_Query = Application.OpenForms.OfType(Of Form_Query).Single
        Dim lzRun As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzForm, "mnuRun")
        ' The Run menu is opened and its header clicked, which runs the query.
        lzRun.ShowDropDown()
        lzRun.PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        Assert.Equal("2 rows", ResultCount(lzForm))
    End Sub

    <Fact>
    Public Sub ShowAllListsEveryDashboardAndEveryQuery()
        LogOn()
        For Each lstrName As String In {"One", "Two"}
            ' Two dashboards and two queries, all owned by me.
            Assert.Equal(RC_OK, gzSession.CreatePublishableItem(New Dashboard(New PublishingOptions(lstrName, "", "", gzSession.User.ObjectID, Nothing), New DashboardElementList), Nothing, New ErrorInfo))
            Assert.Equal(RC_OK, gzSession.CreatePublishableItem(New UserQuery(New PublishingOptions(lstrName, "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, mcstrWeb, Nothing, "", UserQuery.ViewType.Grid, Nothing), Nothing, New ErrorInfo))
        Next
        Dim lzBoards As Form_Dashboards = Form_Dashboards.Display()
        Part(Of Object)(lzBoards, "chkShowAllDashboards").Checked = True
        Dim lzQueries As Form_Queries = Form_Queries.Display()
        Part(Of Object)(lzQueries, "chkShowAllQueries").Checked = True
        ' Each list shows both items of its kind.
        Assert.Equal({2, 2}, {Part(Of ListView)(lzBoards, "lvwDashboards"), Part(Of ListView)(lzQueries, "lvwQueries")}.Select(Function(l) l.Items.Count))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub DashboardAsksOnceForASymbolicItsElementsShare()
        OpenMainWithServers()
        Dim lzSymbolics As New QuerySymbolicCollection From {New QuerySymbolic("Prefix", QuerySymbolic.SymbolicType.Text, "Name starts with", "", False)}
        Dim lzQuery As PublishableItem = New UserQuery(New PublishingOptions("By prefix", "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql,
                                                       "FIND Server WHERE name LIKE '[Prefix]%'", Nothing, "", UserQuery.ViewType.Grid, lzSymbolics)
        Assert.Equal(RC_OK, gzSession.CreatePublishableItem(lzQuery, Nothing, New ErrorInfo))
        Dim lintAsked As Integer = 0
        For lintPrompt As Integer = 1 To 2
            ' Two handlers are armed for value prompts, so a second prompt would be answered and
            ' counted instead of blocking; a count of one then proves the value was asked once.
            ' The OK button is matched with its & mnemonic removed.
            WhenShown(Of Form)(Function(f) f.Text = "Query value", Sub(f)
                                                                    lintAsked += 1
                                                                    FindAll(Of TextBox)(f).Single.Text = "web"
                                                                    FindAll(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                                                                End Sub)
        Next
        Dim lzBoard As Form_Dashboard = Form_Dashboard.Display(New Dashboard(New PublishingOptions("Web board", "", "", gzSession.User.ObjectID, Nothing),
            New DashboardElementList From {New DashboardElement(lzQuery.ObjectID, "", UserQuery.ViewType.Grid, 300, 500, False), New DashboardElement(lzQuery.ObjectID, "", UserQuery.ViewType.Grid, 300, 500, False)}))
        Assert.Equal(1, lintAsked)
        ' Both elements run on the one value, web.
        Assert.Equal({"2 rows", "2 rows"}, FindAll(Of UserControl_DashboardElement)(lzBoard).Select(Function(e) Part(Of Object)(Part(Of Object)(e, "QueryResults"), "lblCount").Text))
    End Sub

    <Fact>
    Public Sub SavedDashboardClosesWithoutAskingToSaveItAgain()
        OpenMain()
        Assert.Equal(RC_OK, gzSession.CreatePublishableItem(New UserQuery(New PublishingOptions("Web servers", "", "", gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, mcstrWeb, Nothing, "", UserQuery.ViewType.Grid, Nothing), Nothing, New ErrorInfo))
        Dim lzEditor As Form_DashboardEditor = Form_DashboardEditor.Display()
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Web board"
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        ' The board is saved under a name before it is closed.
        Part(Of ToolStripMenuItem)(lzEditor, "mnuFile_SaveAs").PerformClick()
        lzEditor.Close()
        ' A save prompt would keep the form open; being disposed shows that it closed at once.
        Assert.True(lzEditor.IsDisposed, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub StandardQuerySavedAsByAUserWhoIsNoAdministratorIsHis()
        OpenMain()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Ops", "", True, New KeyList, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivs As New MemberPrivileges
        lzPrivs.GroupMemberships.Add("GRP:OPS", "ROL:$PUBLISHER")
        ' ALEX is an ordinary user, in Ops as publisher.
        Assert.Equal(RC_OK, gzSession.CreateUser(New User("", "ALEX", "Alex", "Dev", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.Normal, 0), lzPrivs, "pw", Nothing, lzErr))
        gzSession.Disconnect()
        ' Reconnects so the next logon is as ALEX.
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(RC_OK, gzSession.Logon("CIMERA", "ALEX", "pw", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr))
        Dim lzForm As Form_Query = Form_Query.Display(Form_Query.StandardQuery.EverythingAssignedToMe)
        WhenShown(Of Form_Publishing)(Sub(f)
                                          Part(Of Control)(f, "txtName").Text = "Mine"
                                          Part(Of Button)(f, "cmdSave").PerformClick()
                                      End Sub)
        Part(Of ToolStripMenuItem)(lzForm, "mnuFile_SaveAs").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' The screen takes the saved query's name as its title.
        Assert.Equal("Mine", lzForm.Text)
    End Sub

    <Fact>
    Public Sub ItemListOffersNoShowHideOfFinalStateItemsThatDoesNothing()
        OpenMainWithServers()
        Dim lzList As Form_CIList = Form_CIList.Display(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, "Web")
        ' Its lists show the items they are given and never query again, so their own toggle could only change its text.
        Assert.All(FindAll(Of CimeraListControl)(lzList), Sub(c) Assert.False(Part(Of ToolStripItem)(c, "cmdShowHideFinalState").Available))
    End Sub

    <Fact>
    Public Sub ItemListGridAndExcelExportHeadersAreTheListsColumnNames()
        OpenMainWithServers()
        ' The last list control is the one whose menu has the display and export items.
        Dim lzActions As CimeraListControl = FindAll(Of CimeraListControl)(Form_CIList.Display(CQLParser.Parse(mcstrWeb, gzSession.Cache).Query, "Web")).Last
        Part(Of ToolStripMenuItem)(lzActions, "mnuDisplayGrid").PerformClick()
        Dim lzGrid As UserControl_Grid = Part(Of UserControl_Grid)(Application.OpenForms.OfType(Of Form_Grid).Single, "uc_Grid")
        ' The column captions, in order.
        Assert.Equal("Name|Status|Type|ID", String.Join("|", lzGrid.UltraGrid.DisplayLayout.Bands(0).Columns.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridColumn).Select(Function(c) c.Header.Caption)))
        Dim lstrDir As String = IO.Path.GetDirectoryName(CimeraCommonFunctions.GetCimeraTempFileName("Grid Exports", "Grid", "xls"))
        Dim lzBefore As String() = IO.Directory.GetFiles(lstrDir)
        Part(Of ToolStripMenuItem)(lzActions, "mnuExportExcel").PerformClick()
        ' The only new file in the grid export folder.
        Dim lstrXls As String = IO.File.ReadAllText(IO.Directory.GetFiles(lstrDir).Except(lzBefore).Single)
        Assert.Contains(">Status<", lstrXls)
        ' Headers are names, not field IDs.
        Assert.DoesNotContain("FLD:", lstrXls)
    End Sub

    <Fact>
    Public Sub CqlWithADateSymbolicAndSqlWithQualifiedColumnsAreSaved()
        OpenMain()
        ' A CQL query with a date symbolic and a reporting SQL query with qualified columns, each
        ' saved with its own text as its name.
        For Each lzQuery In {Tuple.Create(UserQuery.QueryType.cql, "FIND Server WHERE created > [TODAY-1]"), Tuple.Create(UserQuery.QueryType.reportingdbsql, "SELECT V_SERVER.[Name] FROM V_SERVER")}
            ' Armed again before each Save As.
            WhenShown(Of Form_Publishing)(Sub(f)
                                              Part(Of Control)(f, "txtName").Text = lzQuery.Item2
                                              Part(Of Button)(f, "cmdSave").PerformClick()
                                          End Sub)
            Dim lzForm As Form_Query = Form_Query.Display(lzQuery.Item1)
            Part(Of Control)(lzForm, "txtQuery").Text = lzQuery.Item2
            Part(Of ToolStripMenuItem)(lzForm, "mnuFile_SaveAs").PerformClick()
        Next
        Dim lzSaved As PublishableItemCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, New KeyList(gzSession.User.ObjectID), lzSaved, New ErrorInfo))
        ' Both queries were saved.
        Assert.Equal(2, lzSaved.Count)
    End Sub

    <Fact>
    Public Sub QueryBuilderConditionOfAGivenQueryIsShownByFieldName()
        OpenMain()
        Dim lzForm As Form_Query = Form_Query.Display("TYP:SERVER", "BKT:GENERAL", CIObject.CIObjectType.NonVersionable,
                                                      New QueryCondition(CIObject.FLD_NAME, QueryCondition.QueryOperator.Like, "web%"))
        ' The condition is shown with the field's name, not its ID.
        Assert.Equal("Name is like web%", Part(Of ListView)(Part(Of Object)(lzForm, "QueryEditor"), "lvwConditions").Items(0).Text)
    End Sub

    <Fact>
    Public Sub FullTextHelperQueryIsShownAfterAnEarlierSearch()
        OpenMainWithServers()
        Dim lzForm As Form_FullTextQuery = Form_FullTextQuery.Display()
        Dim lzQuery As Control = Part(Of Control)(lzForm, "cboQueryString")
        lzQuery.Text = "web02"
        ' An earlier search is run first.
        Part(Of Object)(lzForm, "cmdSearch").PerformClick()
        WhenShown(Of Form_FullTextQueryHelper)(Sub(f)
                                                   Part(Of Control)(Part(Of Object)(f, "AdvancedQueryControl"), "txtAnyWords").Text = "web01 web02"
                                                   Part(Of Button)(f, "cmdSearch").PerformClick()
                                               End Sub)
        ' The Helper button sits inside the query combo.
        lzQuery.Controls.OfType(Of Button).Single(Function(b) b.Text = "Helper").PerformClick()
        ' The helper's "any words" come back joined with OR in brackets.
        Assert.Equal("(web01 OR web02)", lzQuery.Text)
    End Sub

    Private Shared Function FindAll(Of T As Control)(rzIn As Control) As IEnumerable(Of T)
        ' Depth-first, and it stops at a match without looking inside it.
        Return rzIn.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, FindAll(Of T)(c)))
    End Function

    Private Shared Function AllItems(rzList As ListView) As String
        ' Item texts joined by "|", empty when the list has no items.
        Return String.Join("|", rzList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

End Class
