Namespace Global.ZalvaRen.Cimera.Common

    ''' <summary>
    ''' How a user wants a chart of items: the one or two fields to group by, the kind of chart,
    ''' what the values count, how dates are grouped and four spacing settings (0 leaves the chart's
    ''' own default). A saved query keeps it as text (see the String conversion).
    ''' </summary>
    <Serializable()>
    Public Class ChartUserConfig

#Region " Type Defs "

        Public Enum ChartType
            None = 0
            Bar = 1
            StackedBar = 2
            Column = 3
            StackedColumn = 4
            Line = 5
            Pie = 6
            Doughnut__Standard_ = 7
        End Enum

        ''' <summary>NumCIs counts the items in each group; Absolute shows the values as they are.</summary>
        Public Enum ChartDataFormat
            NumCIs = 0
            Absolute = 1
        End Enum

        Public Enum DateGroupingPeriod
            None = 0
            Day = 1
            Week = 2
            Month = 3
            Year = 4
        End Enum

#End Region

#Region " Construction "

        Public Sub New(ByVal rstrGroupByField1 As String, ByVal rstrGroupByField2 As String, ByVal reChartType As ChartType,
                       ByVal reDataFormat As ChartDataFormat, ByVal reGroupingPeriod As DateGroupingPeriod,
                       ByVal rintOthersCategoryPercent As Integer, ByVal rintBarSpacing As Integer,
                       ByVal rintSeriesSpacing As Integer, ByVal rintLegendSpanPercentage As Integer)
            GroupByField1 = If(rstrGroupByField1, "")
            GroupByField2 = If(rstrGroupByField2, "")
            Type = reChartType
            DataFormat = reDataFormat
            GroupingPeriod = reGroupingPeriod
            OthersCategoryPercent = rintOthersCategoryPercent
            BarSpacing = rintBarSpacing
            SeriesSpacing = rintSeriesSpacing
            LegendSpanPercentage = rintLegendSpanPercentage
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property GroupByField1 As String
        Public ReadOnly Property GroupByField2 As String
        Public ReadOnly Property Type As ChartType
        Public ReadOnly Property DataFormat As ChartDataFormat
        Public ReadOnly Property GroupingPeriod As DateGroupingPeriod
        Public ReadOnly Property OthersCategoryPercent As Integer
        Public ReadOnly Property BarSpacing As Integer
        Public ReadOnly Property SeriesSpacing As Integer
        Public ReadOnly Property LegendSpanPercentage As Integer

#End Region

#Region " Text form "

        ''' <summary>
        ''' The text a saved query holds: the settings in constructor order in Common's serialized
        ''' form.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal rzConfig As ChartUserConfig) As String
            If rzConfig Is Nothing Then Return ""
            Return New SerializedObject(GetType(ChartUserConfig).Name, Nothing, rzConfig.GroupByField1, rzConfig.GroupByField2,
                                        CInt(rzConfig.Type), CInt(rzConfig.DataFormat), CInt(rzConfig.GroupingPeriod),
                                        rzConfig.OthersCategoryPercent, rzConfig.BarSpacing, rzConfig.SeriesSpacing,
                                        rzConfig.LegendSpanPercentage).ToString
        End Operator

#End Region

    End Class

End Namespace
