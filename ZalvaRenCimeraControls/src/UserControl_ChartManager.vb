Imports ZalvaRen.Cimera.Common

''' <summary>
''' A chart of items, a query's results or a table, set up from a ChartUserConfig (fields to group
''' by, kind of chart, date grouping). The chart, its options pane and its menu are ChartControl's.
''' </summary>
Public Class UserControl_ChartManager

    ''' <summary>
    ''' Remembers the kind last set. Pie and doughnut both become PieChart on the chart, so the
    ''' ChartType getter needs this field to tell them apart.
    ''' </summary>
    Private meChartType As ChartUserConfig.ChartType = ChartUserConfig.ChartType.StackedBar
    ''' <summary>
    ''' The data format is held only in this class. It is read back through DataFormat and GetConfig
    ''' and is not passed on to ChartControl1 here.
    ''' </summary>
    Private meDataFormat As ChartUserConfig.ChartDataFormat = ChartUserConfig.ChartDataFormat.NumCIs

    Public Sub New()
        InitializeComponent()
        ' The chart starts as a stacked bar chart by month.
        ChartType = meChartType
        GroupingPeriod = ChartUserConfig.DateGroupingPeriod.Month
    End Sub

#Region "Loading"

    ''' <summary>
    ''' Each LoadData overload applies the config first. That way the grouping fields handed to the
    ''' chart are the new ones. The count returned is whatever the chart's matching LoadData_ method
    ''' returns.
    ''' </summary>
    Public Function LoadData(ByVal rzCIQuery As CIQuery, ByVal rzConfig As ChartUserConfig) As Integer
        ApplyConfig(rzConfig)
        Return Chart.LoadData_Query(rzCIQuery, GroupBy_Field1, GroupBy_Field2)
    End Function

    Public Function LoadData(ByVal rzCIs As LiveObjects, ByVal rzConfig As ChartUserConfig) As Integer
        ApplyConfig(rzConfig)
        Return Chart.LoadData_LiveObjects(rzCIs, GroupBy_Field1, GroupBy_Field2)
    End Function

    Public Function LoadData(ByVal rdtDataTable As DataTable, ByVal rzConfig As ChartUserConfig) As Integer
        ApplyConfig(rzConfig)
        Return Chart.LoadData_DataTable(rdtDataTable, GroupBy_Field1, GroupBy_Field2)
    End Function

    ''' <summary>
    ''' A config without a chart kind (None) keeps the current settings.
    ''' </summary>
    Private Sub ApplyConfig(ByVal rzConfig As ChartUserConfig)
        ' A Nothing config is ignored in the same way as a config of kind None. The grouping
        ' fields, kind, format and period all stay as they were.
        If rzConfig Is Nothing OrElse rzConfig.Type = ChartUserConfig.ChartType.None Then Return
        GroupBy_Field1 = rzConfig.GroupByField1
        GroupBy_Field2 = rzConfig.GroupByField2
        ChartType = rzConfig.Type
        DataFormat = rzConfig.DataFormat
        GroupingPeriod = rzConfig.GroupingPeriod
    End Sub

    ''' <summary>
    ''' The settings as a ChartUserConfig, with the grouping fields, kind and date period the user last chose.
    ''' </summary>
    Public Function GetConfig() As ChartUserConfig
        ' Every value is read back through this class's properties, so changes the user made in
        ' the chart's own lists are included. Passing the result back to LoadData therefore
        ' reapplies the current settings unchanged. The last four values are always 0.
        Return New ChartUserConfig(GroupBy_Field1, GroupBy_Field2, ChartType, DataFormat, GroupingPeriod, 0, 0, 0, 0)
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' The same ChartControl1 instance that every property below reads and writes.
    ''' </summary>
    Public ReadOnly Property Chart As ChartControl
        Get
            Return ChartControl1
        End Get
    End Property

    ''' <summary>
    ''' Setting Line and reading it back gives Line. If the user then picks Column in the chart's
    ''' list, the getter returns Column even though meChartType still says Line.
    ''' </summary>
    Public Property ChartType As ChartUserConfig.ChartType
        Get
            ' The kind the chart shows, which its own Chart Type list may have changed; a pie stays a
            ' pie or doughnut as it was set.
            Select Case ChartControl1.ChartConfig.ChartType
                Case ChartConfigure.eChartType.BarChart : Return ChartUserConfig.ChartType.Bar
                Case ChartConfigure.eChartType.BarChartStack : Return ChartUserConfig.ChartType.StackedBar
                Case ChartConfigure.eChartType.ColumnChart : Return ChartUserConfig.ChartType.Column
                Case ChartConfigure.eChartType.ColumnChartStack : Return ChartUserConfig.ChartType.StackedColumn
                Case ChartConfigure.eChartType.LineChart : Return ChartUserConfig.ChartType.Line
            End Select
            ' Any chart kind not listed above, including PieChart, falls through to here. It reads
            ' as Doughnut only if Doughnut was the kind last set; otherwise it reads as Pie.
            Return If(meChartType = ChartUserConfig.ChartType.Doughnut__Standard_, meChartType, ChartUserConfig.ChartType.Pie)
        End Get
        Set(ByVal value As ChartUserConfig.ChartType)
            meChartType = value
            ' A value with no case here, such as None, is still stored in meChartType but leaves
            ' the chart's kind unchanged.
            Select Case value
                Case ChartUserConfig.ChartType.Bar : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.BarChart
                Case ChartUserConfig.ChartType.StackedBar : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.BarChartStack
                Case ChartUserConfig.ChartType.Column : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.ColumnChart
                Case ChartUserConfig.ChartType.StackedColumn : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.ColumnChartStack
                Case ChartUserConfig.ChartType.Line : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.LineChart
                Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut__Standard_ : ChartControl1.ChartConfig.ChartType = ChartConfigure.eChartType.PieChart
            End Select
        End Set
    End Property

    Public Property DataFormat As ChartUserConfig.ChartDataFormat
        Get
            Return meDataFormat
        End Get
        Set(ByVal value As ChartUserConfig.ChartDataFormat)
            meDataFormat = value
        End Set
    End Property

    Public Property GroupingPeriod As ChartUserConfig.DateGroupingPeriod
        Get
            ' The period the chart's own list may have changed; eDateGroupingPeriod counts from eDay = 0.
            Return CType(ChartControl1.DateGroupingPeriod + 1, ChartUserConfig.DateGroupingPeriod)
        End Get
        Set(ByVal value As ChartUserConfig.DateGroupingPeriod)
            ' A period with no case here leaves the chart's period unchanged.
            Select Case value
                Case ChartUserConfig.DateGroupingPeriod.Day : ChartControl1.DateGroupingPeriod = CimeraCommonFunctions.eDateGroupingPeriod.eDay
                Case ChartUserConfig.DateGroupingPeriod.Week : ChartControl1.DateGroupingPeriod = CimeraCommonFunctions.eDateGroupingPeriod.eWeek
                Case ChartUserConfig.DateGroupingPeriod.Month : ChartControl1.DateGroupingPeriod = CimeraCommonFunctions.eDateGroupingPeriod.eMonth
                Case ChartUserConfig.DateGroupingPeriod.Year : ChartControl1.DateGroupingPeriod = CimeraCommonFunctions.eDateGroupingPeriod.eYear
            End Select
        End Set
    End Property

    Public Property GroupBy_Field1 As String
        Get
            Return ChartControl1.GroupBy_Field1
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as "", so the getter returns "" rather than Nothing for an unset
            ' field.
            ChartControl1.GroupBy_Field1 = If(value, "")
        End Set
    End Property

    Public Property GroupBy_Field2 As String
        Get
            Return ChartControl1.GroupBy_Field2
        End Get
        Set(ByVal value As String)
            ChartControl1.GroupBy_Field2 = If(value, "")
        End Set
    End Property

    Public Property CIQuery As CIQuery
        Get
            ' CIQuery, LiveObjects, DataTable_Base and the Options_ members keep no state of their
            ' own. They read and write the chart directly.
            Return ChartControl1.CIQuery
        End Get
        Set(ByVal value As CIQuery)
            ChartControl1.CIQuery = value
        End Set
    End Property

    Public Property LiveObjects As LiveObjects
        Get
            Return ChartControl1.LiveObjects
        End Get
        Set(ByVal value As LiveObjects)
            ChartControl1.LiveObjects = value
        End Set
    End Property

    Public Property DataTable_Base As DataTable
        Get
            Return ChartControl1.DataTable_Base
        End Get
        Set(ByVal value As DataTable)
            ChartControl1.DataTable_Base = value
        End Set
    End Property

    Public Property Options_Visible As Boolean
        Get
            Return ChartControl1.Options_Visible
        End Get
        Set(ByVal value As Boolean)
            ChartControl1.Options_Visible = value
        End Set
    End Property

    Public Sub Options_Pin()
        ChartControl1.Options_Pin()
    End Sub

    Public Sub Options_UnPin()
        ChartControl1.Options_UnPin()
    End Sub

#End Region

End Class
