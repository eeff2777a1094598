' Stands in for the Infragistics.UltraChart.* types the chart screens set: chart type and style
' enumerations, the data-click event arguments, the label renderer interface and the appearance
' objects (axes, labels, titles, legend, colours, data, pie and bar settings, chart text).
Imports System.ComponentModel
Imports Infragistics.UltraChart.Shared.Styles

Namespace UltraChart.Shared.Styles

    Public Enum ChartType
        ColumnChart = 0
        BarChart = 1
        AreaChart = 2
        LineChart = 3
        PieChart = 6
        DoughnutChart = 7
        StackBarChart = 8
        StackColumnChart = 9
        StackLineChart = 10
        ColumnChart3D = 11
        BarChart3D = 12
        PieChart3D = 14
        DoughnutChart3D = 15
        StackBarChart3D = 16
        StackColumnChart3D = 17
    End Enum

    Public Enum ColorModels
        LinearRange = 0
        CustomLinear = 1
        CustomRandom = 2
        PureRandom = 3
        LinearRandom = 4
        Wireframe = 5
        DataValueCustomLinear = 6
        DataValueLinearRange = 7
        CustomSkin = 8
    End Enum

    Public Enum AxisTickStyle
        Percentage = 0
        DataInterval = 1
        Smart = 2
    End Enum

    Public Enum TextOrientation
        Horizontal = 0
        VerticalLeftFacing = 1
        VerticalRightFacing = 2
        Custom = 3
    End Enum

    Public Enum AxisSeriesLabelFormat
        FormatString = 0
        ExtractLabelSpan = 1
    End Enum

    Public Enum TooltipStyle
        None = 0
        DataValue = 1
        DataDisplay = 2
        Custom = 3
    End Enum

End Namespace

Namespace UltraChart.Shared.Events

    Public Delegate Sub ChartDataClickedEventHandler(ByVal sender As Object, ByVal e As ChartDataEventArgs)

    ''' <summary>The clicked data point: row and column index in the bound table, its value and labels.</summary>
    Public Class ChartDataEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rintRow As Integer, ByVal rintColumn As Integer, ByVal rdblValue As Double, ByVal rstrRowLabel As String, ByVal rstrColumnLabel As String)
            DataRow = rintRow
            DataColumn = rintColumn
            DataValue = rdblValue
            RowLabel = rstrRowLabel
            ColumnLabel = rstrColumnLabel
        End Sub

        Public ReadOnly Property DataRow As Integer
        Public ReadOnly Property DataColumn As Integer
        Public ReadOnly Property DataValue As Double
        Public ReadOnly Property RowLabel As String
        Public ReadOnly Property ColumnLabel As String
    End Class

End Namespace

Namespace UltraChart.Resources

    ''' <summary>Renders a custom label token (&lt;KEY&gt; in a format string, KEY in the chart's LabelHash).</summary>
    Public Interface IRenderLabel
        ''' <summary>The context holds ITEM_LABEL, SERIES_LABEL, DATA_VALUE, DATA_ROW and DATA_COLUMN.</summary>
        Function ToString(ByVal context As Hashtable) As String
    End Interface

End Namespace

Namespace UltraChart.Resources.Appearance

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AxisAppearance
        Public ReadOnly Property X As New AxisItem
        Public ReadOnly Property X2 As New AxisItem
        Public ReadOnly Property Y As New AxisItem
        Public ReadOnly Property Y2 As New AxisItem
        Public ReadOnly Property Z As New AxisItem
        Public ReadOnly Property Z2 As New AxisItem
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AxisItem
        Public ReadOnly Property Labels As New AxisLabelAppearance
        Public ReadOnly Property ScrollScale As New ScrollScaleAppearance
        Public Property TickmarkInterval As Double
        Public Property TickmarkStyle As AxisTickStyle = AxisTickStyle.Smart
        ''' <summary>Pixels kept beside the plot for this axis's labels.</summary>
        Public Property Extent As Integer = 60
        Public Property LineThickness As Integer = 1
        Public Property LineColor As Color = Color.Black
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AxisLabelAppearance
        Public Property Flip As Boolean
        Public Property HorizontalAlign As StringAlignment
        Public Property VerticalAlign As StringAlignment
        Public Property ItemFormatString As String = "<ITEM_LABEL>"
        Public Property OrientationAngle As Integer
        Public Property Orientation As TextOrientation
        Public Property Font As Font = New Font("Verdana", 7)
        Public Property FontColor As Color = Color.DimGray
        Public ReadOnly Property SeriesLabels As New SeriesLabelAppearance
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class SeriesLabelAppearance
        Public Property FormatString As String = ""
        Public Property Format As AxisSeriesLabelFormat
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ScrollScaleAppearance
        Public Property Height As Integer
        Public Property Width As Integer
        Public Property Visible As Boolean
    End Class

    Public Class BorderAppearance
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Black
    End Class

    Public Class LegendAppearance
        Public Property Visible As Boolean
        ''' <summary>Share of the chart's width, in percent, given to the legend on the right.</summary>
        Public Property SpanPercentage As Integer = 25
        Public Property Font As Font = New Font("Verdana", 8)
    End Class

    Public Class MarginsAppearance
        Public Property Top As Integer = 5
        Public Property Bottom As Integer = 5
        Public Property Left As Integer = 5
        Public Property Right As Integer = 5
    End Class

    Public Class TitleAppearance
        Public Property Text As String = ""
        Public Property Font As Font = New Font("Verdana", 10)
        Public Property FontColor As Color = Color.Black
        Public Property Visible As Boolean = True
        ''' <summary>Height in pixels of the title band.</summary>
        Public Property Extent As Integer = 26
        Public Property HorizontalAlign As StringAlignment = StringAlignment.Center
        Public ReadOnly Property Margins As New MarginsAppearance
    End Class

    Public Class ColorAppearance
        Public Property ModelStyle As ColorModels = ColorModels.CustomLinear
        Public Property AlphaLevel As Byte = 255
        Public Property CustomPalette As Color()
    End Class

    Public Class DataAppearance
        Private ReadOnly mzChart As Control
        Private moDataSource As Object

        Friend Sub New(ByVal rzChart As Control)
            mzChart = rzChart
        End Sub

        Public Property DataSource As Object
            Get
                Return moDataSource
            End Get
            Set(ByVal value As Object)
                moDataSource = value
            End Set
        End Property

        ''' <summary>Values start at zero on the value axis instead of at the smallest value.</summary>
        Public Property ZeroAligned As Boolean

        ''' <summary>Draws the table's numeric columns as the categories and its rows as the series.</summary>
        Public Property SwapRowsAndColumns As Boolean

        Public Sub DataBind()
            mzChart.Invalidate()
        End Sub
    End Class

    Public Class PieLabelAppearance
        Public Property FormatString As String = "<ITEM_LABEL>"
        Public Property Font As Font = New Font("Verdana", 7)
        Public Property Visible As Boolean = True
    End Class

    Public Class PieChartAppearance
        ''' <summary>Index of the table column whose values make the slices.</summary>
        Public Property ColumnIndex As Integer = -1
        Public Property RadiusFactor As Integer = 90
        ''' <summary>Slices under this percentage of the total are drawn together as "Others".</summary>
        Public Property OthersCategoryPercent As Double = 3
        Public Property OthersCategoryText As String = "Others"
        Public ReadOnly Property Labels As New PieLabelAppearance
    End Class

    Public Class BarChartAppearance
        Public Property SeriesSpacing As Integer = 1
        Public ReadOnly Property ChartText As New ChartTextCollection
    End Class

    Public Class BarChart3DAppearance
        Inherits BarChartAppearance

        ''' <summary>Gap between neighbouring bars of one category, in bar widths tenths.</summary>
        Public Property BarSpacing As Integer
    End Class

    Public Class ChartTextCollection
        Inherits List(Of ChartTextAppearance)
    End Class

    ''' <summary>Text drawn on the data points of a row and column (-2 means every row or column).</summary>
    Public Class ChartTextAppearance
        Public Sub New(ByVal rzChart As Object, ByVal rintColumn As Integer, ByVal rintRow As Integer, ByVal rblnVisible As Boolean, ByVal rzFont As Font, ByVal rzColor As Color,
                       ByVal rstrItemFormatString As String, ByVal reHorizontal As StringAlignment, ByVal reVertical As StringAlignment, ByVal rintClipTextLength As Integer)
            Column = rintColumn
            Row = rintRow
            Visible = rblnVisible
            ChartTextFont = rzFont
            FontColor = rzColor
            ItemFormatString = rstrItemFormatString
            HorizontalAlign = reHorizontal
            VerticalAlign = reVertical
            ClipTextLength = rintClipTextLength
        End Sub

        Public Property Column As Integer = -2
        Public Property Row As Integer = -2
        Public Property Visible As Boolean
        Public Property ChartTextFont As Font = New Font("Arial", 7)
        Public Property FontColor As Color = Color.Black
        Public Property ItemFormatString As String = "<DATA_VALUE>"
        Public Property HorizontalAlign As StringAlignment = StringAlignment.Center
        Public Property VerticalAlign As StringAlignment = StringAlignment.Center
        ''' <summary>Longest text, in characters, drawn before it is cut short.</summary>
        Public Property ClipTextLength As Integer

        Friend Function Applies(ByVal rintRow As Integer, ByVal rintColumn As Integer) As Boolean
            Return Visible AndAlso (Row = -2 OrElse Row = rintRow) AndAlso (Column = -2 OrElse Column = rintColumn)
        End Function
    End Class

    Public Class TooltipsAppearance
        Public Property Format As TooltipStyle = TooltipStyle.DataValue
        Public Property FormatString As String = "<DATA_VALUE>"
    End Class

End Namespace
