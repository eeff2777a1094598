Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Runs a query (CQL, query builder or reporting-database SQL) and shows its results in a grid or
''' on a chart. The grid layout and the chart settings are kept as text for saved queries
''' (GridConfig, ChartConfig), and CurrentView chooses which of the two is shown.
''' </summary>
Public Class UserControl_QueryResults

    Private Const mcstrObjIDColumn As String = Grid.GridDefinition.gcstrCimera_Grid_ID

    Private meCurrentView As UserQuery.ViewType = UserQuery.ViewType.Grid
    Private mstrGridConfig As String = ""
    Private mstrResolvedQueryString As String = ""
    ''' <summary>
    ''' The answers given by ResolveSymbolics, keyed by symbolic name in capitals; the next query run
    ''' has them substituted for its [Name] references.
    ''' </summary>
    Private mzSymbolicValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' The item type whose fields the grid shows; Nothing for table results or items of several
    ''' types.
    ''' </summary>
    Private mzItemType As ItemType
    Private mblnVersions As Boolean
    Private mdtResults As DataTable
    ''' <summary>
    ''' The results the chart is still to be drawn from: items (mzChartItems) or a table; the chart
    ''' is drawn when it is first shown.
    ''' </summary>
    Private mblnChartPending As Boolean
    Private mzChartItems As LiveObjects
    Private WithEvents mzUltraGrid As UltraGrid

    Public Sub New()
        InitializeComponent()
        mzUltraGrid = ucGrid.UltraGrid
        ShowCurrentView()
    End Sub

#Region "Properties"

    Public Property CurrentView As UserQuery.ViewType
        Get
            Return meCurrentView
        End Get
        Set(ByVal value As UserQuery.ViewType)
            meCurrentView = value
            ShowCurrentView()
        End Set
    End Property

    ''' <summary>
    ''' The grid layout as text: the columns in display order with their widths and whether they
    ''' are hidden. Set before or after the results are shown.
    ''' </summary>
    Public Property GridConfig As String
        Get
            If mdtResults Is Nothing Then Return mstrGridConfig
            Dim lzDoc As New XmlDocument
            Dim lzRoot As XmlElement = lzDoc.CreateElement("GridConfig")
            lzDoc.AppendChild(lzRoot)
            Dim lzColumns As New List(Of UltraGridColumn)
            For Each lzColumn As UltraGridColumn In mzUltraGrid.DisplayLayout.Bands(0).Columns
                If lzColumn.Key <> mcstrObjIDColumn Then lzColumns.Add(lzColumn)
            Next
            lzColumns.Sort(Function(a, b) a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition))
            For Each lzColumn As UltraGridColumn In lzColumns
                Dim lzElement As XmlElement = lzDoc.CreateElement("Column")
                lzElement.SetAttribute("Key", lzColumn.Key)
                lzElement.SetAttribute("Width", lzColumn.Width.ToString)
                lzElement.SetAttribute("Hidden", If(lzColumn.Hidden, "1", "0"))
                lzRoot.AppendChild(lzElement)
            Next
            Return lzDoc.OuterXml
        End Get
        Set(ByVal value As String)
            mstrGridConfig = If(value, "")
            If mdtResults IsNot Nothing Then ApplyGridConfig()
        End Set
    End Property

    ''' <summary>
    ''' The chart settings as the text form of a ChartUserConfig.
    ''' </summary>
    Public Property ChartConfig As String
        Get
            Return ResultsChart.GetConfig()
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then Return
            Dim lzSO As New SerializedObject(value)
            Dim lzConfig As New ChartUserConfig(lzSO.GetString(0), lzSO.GetString(1), CType(lzSO.GetInt(2), ChartUserConfig.ChartType),
                                                CType(lzSO.GetInt(3), ChartUserConfig.ChartDataFormat), CType(lzSO.GetInt(4), ChartUserConfig.DateGroupingPeriod),
                                                lzSO.GetInt(5), lzSO.GetInt(6), lzSO.GetInt(7), lzSO.GetInt(8))
            If lzConfig.Type = ChartUserConfig.ChartType.None Then Return
            ResultsChart.GroupBy_Field1 = lzConfig.GroupByField1
            ResultsChart.GroupBy_Field2 = lzConfig.GroupByField2
            ResultsChart.ChartType = lzConfig.Type
            ResultsChart.DataFormat = lzConfig.DataFormat
            ResultsChart.GroupingPeriod = lzConfig.GroupingPeriod
        End Set
    End Property

    ''' <summary>
    ''' The text of the last query run with its symbolics replaced; "" when it had none.
    ''' </summary>
    Public ReadOnly Property ResolvedQueryString As String
        Get
            Return mstrResolvedQueryString
        End Get
    End Property

#End Region

#Region "Views"

    Private Sub ShowCurrentView()
        Dim lblnChart As Boolean = (meCurrentView = UserQuery.ViewType.Chart)
        ResultsChart.Visible = lblnChart
        ucGrid.Visible = Not lblnChart
        cmdGridView.Checked = Not lblnChart
        cmdChartView.Checked = lblnChart
        If lblnChart AndAlso mblnChartPending Then
            mblnChartPending = False
            If mzChartItems IsNot Nothing Then
                ResultsChart.LoadData(mzChartItems, ResultsChart.GetConfig)
            ElseIf mdtResults IsNot Nothing Then
                ResultsChart.LoadData(mdtResults, ResultsChart.GetConfig)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the chart to be drawn from new results, at once when it is the view shown.
    ''' </summary>
    Private Sub SetChartData(ByVal rzItems As LiveObjects)
        mzChartItems = rzItems
        mblnChartPending = True
        If meCurrentView = UserQuery.ViewType.Chart Then ShowCurrentView()
    End Sub

    Private Sub cmdGridView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGridView.Click
        CurrentView = UserQuery.ViewType.Grid
    End Sub

    Private Sub cmdChartView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdChartView.Click
        CurrentView = UserQuery.ViewType.Chart
    End Sub

    Public Sub Clear()
        mdtResults = Nothing
        mzItemType = Nothing
        mzChartItems = Nothing
        mblnChartPending = False
        mstrResolvedQueryString = ""
        ucGrid.UltraGrid.DataSource = Nothing
        lblCount.Text = ""
    End Sub

#End Region

#Region "Symbolics"

    ''' <summary>
    ''' Gets a value for each symbolic the query text refers to ([Name]): from rzSymbolicBag when
    ''' it holds one and rblnDontAskIfAlreadyHaveValue is set, otherwise from the user. The answers
    ''' are kept in the bag. Returns 0, or 8 when the user cancels.
    ''' </summary>
    Public Function ResolveSymbolics(ByVal rstrQueryText As String, ByVal rzSymbolics As QuerySymbolicCollection, ByVal rzSymbolicBag As QuerySymbolicBag,
                                     ByVal rblnDontAskIfAlreadyHaveValue As Boolean) As Integer
        mzSymbolicValues.Clear()
        If rzSymbolics Is Nothing Then Return 0
        For Each lzSymbolic As QuerySymbolic In rzSymbolics
            If rstrQueryText.IndexOf("[" & lzSymbolic.Name & "]", StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
            Dim lstrKey As String = lzSymbolic.Name.ToUpper
            Dim lstrValue As String = Nothing
            If rblnDontAskIfAlreadyHaveValue AndAlso rzSymbolicBag IsNot Nothing AndAlso rzSymbolicBag.ContainsKey(lstrKey) Then
                lstrValue = rzSymbolicBag(lstrKey)
            Else
                lstrValue = AskForSymbolicValue(lzSymbolic)
                If lstrValue Is Nothing Then Return 8
                If rzSymbolicBag IsNot Nothing Then rzSymbolicBag(lstrKey) = lstrValue
            End If
            mzSymbolicValues(lstrKey) = lstrValue
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Asks for a text answer, or for items of the symbolic's type (given as a quoted, comma
    ''' separated list of IDs). Nothing means cancelled.
    ''' </summary>
    Private Function AskForSymbolicValue(ByVal rzSymbolic As QuerySymbolic) As String
        Dim lstrPrompt As String = If(rzSymbolic.UserPrompt <> "", rzSymbolic.UserPrompt, rzSymbolic.Name)
        If rzSymbolic.Type = QuerySymbolic.SymbolicType.Text Then
            Dim lstrAnswer As String = InputBox(lstrPrompt, "Query value")
            If lstrAnswer = "" Then Return Nothing
            Return lstrAnswer
        End If

        Dim lzFind As CQLParser.CiQueryAndItemType = CQLParser.Parse("FIND " & rzSymbolic.WhereCondition, gzSession.Cache)
        Dim leMode As Form_CISelect.DisplayMode = If(rzSymbolic.IsSelectVersion, Form_CISelect.DisplayMode.Version, Form_CISelect.DisplayMode.CI)
        Dim leListType As Form_CISelect.eListType = If(lzFind.ItemType.IsListAllowed, Form_CISelect.eListType.ListAllItems, Form_CISelect.eListType.SimpleQuery)
        Dim lzSelected As LiveObjects = Nothing
        Dim lzContextList As New ContextList(New Context(Me.ParentForm))
        If Form_CISelect.DisplayModal(leMode, Form_CISelect.eSelectType.Multi, leListType, lzFind.Query.QueryBlock, Nothing, lzFind.ItemType.ObjectID, Nothing, "",
                                      "Select " & lzFind.ItemType.Name, lstrPrompt, "", IsHideItemsInFinalState, lzSelected, lzContextList) <> DialogResult.OK _
            OrElse lzSelected Is Nothing OrElse lzSelected.Count = 0 Then Return Nothing
        Return lzSelected.KeyList.ToString("'", ",")
    End Function

    ''' <summary>
    ''' The text with each resolved symbolic reference replaced by its value.
    ''' </summary>
    Private Function ApplySymbolics(ByVal rstrQueryText As String) As String
        mstrResolvedQueryString = ""
        If mzSymbolicValues.Count = 0 Then Return rstrQueryText
        Dim lstrText As String = rstrQueryText
        For Each lzPair As KeyValuePair(Of String, String) In mzSymbolicValues
            lstrText = Microsoft.VisualBasic.Replace(lstrText, "[" & lzPair.Key & "]", lzPair.Value, Compare:=CompareMethod.Text)
        Next
        mstrResolvedQueryString = lstrText
        Return lstrText
    End Function

#End Region

#Region "Running queries"

    Public Function RunCqlQuery(ByVal rstrQueryText As String) As Integer
        Dim lzFind As CQLParser.CiQueryAndItemType
        Try
            lzFind = CQLParser.Parse(ApplySymbolics(rstrQueryText), gzSession.Cache)
        Catch ex As CQLParserException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Query")
            Return 8
        End Try
        Return RunCIQuery(lzFind.Query, lzFind.ItemType)
    End Function

    Public Function RunQueryBuilderQuery(ByVal rzCIQuery As CIQuery) As Integer
        Return RunCIQuery(rzCIQuery, Nothing)
    End Function

    ''' <summary>
    ''' Runs the query and shows the items; without a given item type, the type of the items found
    ''' is used when they all share one.
    ''' </summary>
    Private Function RunCIQuery(ByVal rzCIQuery As CIQuery, ByVal rzItemType As ItemType) As Integer
        Dim lzCIs As LiveObjects = Nothing
        Dim lzErr As New ErrorInfo
        SetCursorBusy()
        Try
            Dim lintRC As Integer = gzSession.Query(rzCIQuery, lzCIs, lzErr)
            If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
            If lintRC > 4 Then Return lintRC
            If lzCIs Is Nothing Then lzCIs = New LiveObjects

            If rzItemType Is Nothing Then
                Dim lzTypes As KeyList = lzCIs.GetItemTypes
                If lzTypes.Count = 1 Then rzItemType = gzSession.Cache.CITypes(lzTypes(0))
            End If
            mzItemType = rzItemType
            mblnVersions = (rzCIQuery.CIObjType = CIObject.CIObjectType.Version)

            ShowTable(BuildItemTable(lzCIs))
            ResultsChart.CIQuery = rzCIQuery
            SetChartData(lzCIs)
            Return lintRC
        Finally
            SetCursorNotBusy()
        End Try
    End Function

    ''' <summary>
    ''' Runs SQL against the database's reporting database and shows the rows it returns.
    ''' </summary>
    Public Function RunReportingDbQuery(ByVal rstrSQL As String) As Integer
        Dim lzErr As New ErrorInfo
        Dim lzDb As CimeraDb = gzSession.CimeraDb
        If Not lzDb.IsReportingDbEnabled Then
            MsgBox("Reporting is not enabled for database '" & lzDb.DBID & "'.", MsgBoxStyle.Exclamation, "Query")
            Return 8
        End If
        Dim leSourceType As ExternalDataSource.DataSourceType
        Select Case lzDb.ReportingDb.DBType
            Case DbInfo.DBSystemType.SQLite : leSourceType = ExternalDataSource.DataSourceType.SQLITE
            Case DbInfo.DBSystemType.SQLServer : leSourceType = ExternalDataSource.DataSourceType.SQLSERVER
            Case Else : leSourceType = ExternalDataSource.DataSourceType.OLEDB
        End Select

        SetCursorBusy()
        Try
            Dim lzResults As DataSet = Nothing
            Dim lintRC As Integer = gzSession.TestExternalDataSource(leSourceType, lzDb.ReportingDb.ConnectionString, ApplySymbolics(rstrSQL), New CimeraDateTime(Nothing, CimeraDateTime.TimeZoneMode.Utc), 0, lzResults, lzErr)
            If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
            If lintRC > 4 Then Return lintRC
            mzItemType = Nothing
            Dim ldtTable As DataTable = If(lzResults Is Nothing OrElse lzResults.Tables.Count = 0, New DataTable, lzResults.Tables(0))
            ShowTable(ldtTable)
            ResultsChart.CIQuery = Nothing
            SetChartData(Nothing)
            Return lintRC
        Finally
            SetCursorNotBusy()
        End Try
    End Function

#End Region

#Region "Grid"

    ''' <summary>
    ''' One row per item: its ID (hidden), then the fields of the item type, or type, name and
    ''' status when the items are of several types.
    ''' </summary>
    Private Function BuildItemTable(ByVal rzCIs As LiveObjects) As DataTable
        Dim ldtTable As New DataTable("QueryResults")
        ldtTable.Columns.Add(mcstrObjIDColumn)
        For Each lzField As KeyValuePair(Of String, String) In GetFieldColumns()
            ldtTable.Columns.Add(lzField.Key).Caption = lzField.Value
        Next
        For Each lzCI As CIObject In rzCIs
            ldtTable.Rows.Add(BuildItemRow(ldtTable, lzCI))
        Next
        Return ldtTable
    End Function

    Private Function GetFieldColumns() As List(Of KeyValuePair(Of String, String))
        Dim lzColumns As New List(Of KeyValuePair(Of String, String))
        If mzItemType Is Nothing Then
            lzColumns.Add(New KeyValuePair(Of String, String)(CIObject.FLD_TYPE, "Type"))
            lzColumns.Add(New KeyValuePair(Of String, String)(If(mblnVersions, CIObject.FLD_VERSIONNAME, CIObject.FLD_NAME), "Name"))
            lzColumns.Add(New KeyValuePair(Of String, String)(CIObject.FLD_STATUS, "Status"))
        Else
            For Each lzFieldDef As FieldDef In If(mblnVersions, mzItemType.CIVFields, mzItemType.CIFields)
                If lzFieldDef.ID <> CIObject.FLD_OBJID Then lzColumns.Add(New KeyValuePair(Of String, String)(lzFieldDef.ID, lzFieldDef.Name))
            Next
        End If
        Return lzColumns
    End Function

    Private Function BuildItemRow(ByVal rdtTable As DataTable, ByVal rzCI As CIObject) As DataRow
        Dim lzRow As DataRow = rdtTable.NewRow
        lzRow(mcstrObjIDColumn) = rzCI.ObjectID
        For lintCol As Integer = 1 To rdtTable.Columns.Count - 1
            lzRow(lintCol) = rzCI.GetValue(LiveObject.Format.Display, gzSession.Cache, Nothing, rdtTable.Columns(lintCol).ColumnName, "", 255)
        Next
        Return lzRow
    End Function

    Private Sub ShowTable(ByVal rdtTable As DataTable)
        mdtResults = rdtTable
        Dim lzNames As New KeyedCollection
        For Each lzColumn As DataColumn In rdtTable.Columns
            lzNames.Add(lzColumn.Caption, lzColumn.ColumnName)
        Next
        ucGrid.Initialize(rdtTable, lzNames, Nothing, Grid.GridPerformAutoSizeType.VisibleRows)
        If mstrGridConfig <> "" Then ApplyGridConfig()
        lblCount.Text = rdtTable.Rows.Count & If(rdtTable.Rows.Count = 1, " row", " rows")
    End Sub

    Private Sub ApplyGridConfig()
        Dim lzDoc As New XmlDocument
        Try
            lzDoc.LoadXml(mstrGridConfig)
        Catch ex As XmlException
            ' A layout that is not ours (or is damaged) leaves the default layout.
            Return
        End Try
        Dim lzBand As UltraGridBand = mzUltraGrid.DisplayLayout.Bands(0)
        Dim lintPosition As Integer = 1
        For Each lzElement As XmlElement In lzDoc.DocumentElement.SelectNodes("Column")
            Dim lstrKey As String = lzElement.GetAttribute("Key")
            If Not lzBand.Columns.Exists(lstrKey) Then Continue For
            Dim lzColumn As UltraGridColumn = lzBand.Columns(lstrKey)
            lzColumn.Header.VisiblePosition = lintPosition
            lintPosition += 1
            lzColumn.Hidden = (lzElement.GetAttribute("Hidden") = "1")
            Dim lintWidth As Integer
            If Integer.TryParse(lzElement.GetAttribute("Width"), lintWidth) AndAlso lintWidth > 0 Then lzColumn.Width = lintWidth
        Next
    End Sub

    Private Sub mzUltraGrid_DoubleClickCell(ByVal sender As Object, ByVal e As DoubleClickCellEventArgs) Handles mzUltraGrid.DoubleClickCell
        Try
            If mzItemType Is Nothing AndAlso Not mdtResults.Columns.Contains(CIObject.FLD_TYPE) Then Return
            Dim lstrObjID As String = CStr(e.Cell.Row.Cells(mcstrObjIDColumn).Value)
            If lstrObjID <> "" Then CimeraCommonFunctions.DisplayCimeraObject(lstrObjID, New ContextList(New Context(Me.ParentForm)))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region "Updates"

    ''' <summary>
    ''' Keeps the rows of shown items up to date: a deleted item's row goes, a changed item's row is
    ''' filled again.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject)
        If mdtResults Is Nothing OrElse Not mdtResults.Columns.Contains(mcstrObjIDColumn) Then Return
        If Not (mzItemType IsNot Nothing OrElse mdtResults.Columns.Contains(CIObject.FLD_TYPE)) Then Return
        For Each lzRow As DataRow In mdtResults.Select(mcstrObjIDColumn & " = '" & rstrObjID.Replace("'", "''") & "'")
            If reAction = ObjectAction.Delete Then
                mdtResults.Rows.Remove(lzRow)
            ElseIf TypeOf rzAffectedObject Is CIObject Then
                lzRow.ItemArray = BuildItemRow(mdtResults, CType(rzAffectedObject, CIObject)).ItemArray
            End If
        Next
        lblCount.Text = mdtResults.Rows.Count & If(mdtResults.Rows.Count = 1, " row", " rows")
    End Sub

#End Region

End Class
