' Holds the settings for one chart and copies them onto an Infragistics UltraChart control. A
' caller hands over the control with LoadChart, binds a DataTable with LoadData, and then calls
' DrawChart, which reads every property and writes the result onto the control. LoadChart must
' come first, because LoadData binds to whichever control is held at that moment. Many getters
' return a stored value when one was given and otherwise derive a default from ChartType and
' GroupingLevels, where eBoolean3.NotSet, zero or an empty string means "not given". When axis
' extents and tickmark intervals are not set explicitly, they are measured or computed from the
' bound table.
Imports System.Data


Public Class ChartConfigure
  ''' <summary>
  ''' Helper that measures label text and supplies the min, max and column-total figures from the
  ''' bound table, which the width and tickmark calculations use.
  ''' </summary>
  Private mzDSHelper As New ZalvaRen.Utilities.DataSetHelper

  ''' <summary>
  ''' Placeholder so the field is never Nothing. LoadChart replaces it with the caller's control,
  ''' and everything DrawChart sets lands on whichever instance is held.
  ''' </summary>
  Private mzUltraChart As New Infragistics.Win.UltraWinChart.UltraChart

  ''' <summary>
  ''' Number of grouping levels in the data. Together with ChartType it picks the default label and
  ''' tooltip formats, the legend default and the measured item-axis width.
  ''' </summary>
  Private mzGroupingLevels As eGroupingLevels = eGroupingLevels.One
  Public Enum eGroupingLevels
    One
    Two
  End Enum

  ''' <summary>
  ''' Kept in the class's own enum and converted to the library's ChartType only when DrawChart
  ''' reads ChartTypeInfra.
  ''' </summary>
  Private mzChartType_Internal As eChartType = eChartType.BarChart
  Public Enum eChartType
    BarChart = 10
    BarChartStack = 20

    ColumnChart = 30
    ColumnChartStack = 40

    PieChart = 50
    LineChart = 60
  End Enum

  Private ReadOnly Property ChartTypeInfra() As Infragistics.UltraChart.Shared.Styles.ChartType
    Get
      Return Convert_ChartType(mzChartType_Internal)
    End Get
  End Property

  ''' <summary>
  ''' Maps each member of eChartType to its library counterpart one to one. A value outside the six
  ''' members reaches End Function and yields the default of the library enum.
  ''' </summary>
  Private Function Convert_ChartType(ByVal rzChartType As eChartType) As Infragistics.UltraChart.Shared.Styles.ChartType
    Select Case rzChartType
      Case eChartType.BarChart
        Return Infragistics.UltraChart.Shared.Styles.ChartType.BarChart
      Case eChartType.BarChartStack
        Return Infragistics.UltraChart.Shared.Styles.ChartType.StackBarChart
      Case eChartType.ColumnChart
        Return Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart
      Case eChartType.ColumnChartStack
        Return Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart
      Case eChartType.PieChart
        Return Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
      Case eChartType.LineChart
        Return Infragistics.UltraChart.Shared.Styles.ChartType.LineChart
    End Select
  End Function

  Private mintBorder_Thickness As Integer = 0

  Private mstrTitleTop As String = "Cimera Chart "
  ''' <summary>
  ''' Evaluated once when the object is created, so the bottom title shows the construction time
  ''' rather than the time DrawChart runs, unless TitleBottom is set.
  ''' </summary>
  Private mstrTitleBottom As String = Format(Now(), "dd/MM/yyyy HH:mm")
  ''' <summary>
  ''' -1 means "no count". TitleTopWithCount appends the count only for values of zero or more.
  ''' </summary>
  Private mintTotalRecordCount As Integer = -1
  Private mblnTitleTop_Visible As Boolean = True
  Private mblnTitleBottom_Visible As Boolean = True
  Private mzTitleTop_Font As New Font("Arial", 9, FontStyle.Bold)
  Private mzTitleBottom_Font As New Font("Arial", 7)

  ''' <summary>
  ''' Zero in any of these four size fields makes DrawChart leave the control's own height, width or
  ''' title extent untouched.
  ''' </summary>
  Private mintHeight_Chart As Integer
  Private mintWidth_Chart As Integer
  Private mintTitleTop_Height As Integer
  Private mintTitleBottom_Height As Integer

  ''' <summary>
  ''' NotSet lets Legend_Visible choose a default per chart type. The setter only stores True or
  ''' False, so once set, the flag cannot return to NotSet through the property.
  ''' </summary>
  Private mblnLegend_Visible As eBoolean3 = eBoolean3.NotSet


  ''' <summary>
  ''' Tri-state used where a setting has a per-chart-type default: True and False force a value, and
  ''' NotSet defers to the getter's Select Case.
  ''' </summary>
  Public Enum eBoolean3
    [True]
    [False]
    NotSet
  End Enum


  Private mintLegend_SpanPercentage As Integer = 35

  Private mblnValueOnChart As Boolean = False
  Private mblnValueOnAChart As Boolean = False


  Private mblnData_ZeroAligned As Boolean = True

  ''' <summary>
  ''' NotSet lets Data_SwapRowsAndColumns choose from ChartType.
  ''' </summary>
  Private mblnData_SwapRowsAndColumns As eBoolean3 = eBoolean3.NotSet

  Private mzColorModel_ModelStyle_Internal As eColorModel_ModelStyle = eColorModel_ModelStyle.PureRandom
  Private mbytColorModel_AlphaLevel As Byte = 255
  ''' <summary>
  ''' Nothing makes DrawChart keep whatever custom palette the control already has.
  ''' </summary>
  Private mzColorModel_CustomPalette() As System.Drawing.Color
  Private mzColorModel_ColorBegin As System.Drawing.Color
  Private mzColorModel_ColorEnd As System.Drawing.Color

  ''' <summary>
  ''' Pixels reserved for the axis that carries data values. The getter caps the value at 500.
  ''' </summary>
  Private mintAxis_BarOrColumn_Data_Width As Integer = 40
  ''' <summary>
  ''' Zero makes Axis_BarOrColumn_Item_Width measure the labels in the bound table instead of
  ''' returning a stored value.
  ''' </summary>
  Private mintAxis_BarOrColumn_Item_Width As Integer
  Private mblnAxis_BarOrColumn_DataValue_AfterItem As Boolean = False
  ''' <summary>
  ''' Upper bound on the number of tick divisions when an interval is computed automatically.
  ''' </summary>
  Private mintAxis_Tickmark_Divisions_Max As Integer = 10

  ''' <summary>
  ''' Zero makes Axis_X_Width derive the extent from the bar/column widths according to chart type.
  ''' </summary>
  Private mintAxis_X_Width As Integer
  Private mzAxis_X_Labels_Font As Font = New Font("Arial", 8)
  Private mzAxis_X_Tickmark_Style As eTickmark_Style = eTickmark_Style.DataInterval
  ''' <summary>
  ''' Zero makes Axis_X_Tickmark_Interval compute an interval from the data.
  ''' </summary>
  Private mdblAxis_X_Tickmark_Interval As Double
  ''' <summary>
  ''' Nothing or empty makes the getter return a default per chart type and grouping level.
  ''' </summary>
  Private mstrAxis_X_Labels_ItemFormatString As String
  Private mstrAxis_X_Labels_SeriesFormatString As String = ""
  Private mblnAxis_X_Labels_SeriesFormat As Boolean = True
  ''' <summary>
  ''' NotSet lets DrawChart pick the X label orientation from the chart type.
  ''' </summary>
  Private mblnAxis_X_Labels_Orientation_Horizontal As eBoolean3 = eBoolean3.NotSet


  Private mintAxis_Y_Width As Integer
  Private mzAxis_Y_Labels_Font As Font = New Font("Arial", 8)
  Private mzAxis_Y_Tickmark_Style As eTickmark_Style = eTickmark_Style.DataInterval
  Private mdblAxis_Y_Tickmark_Interval As Double
  Private mstrAxis_Y_Labels_ItemFormatString As String
  Private mstrAxis_Y_Labels_SeriesFormatString As String = ""
  Private mblnAxis_Y_Labels_SeriesFormat As Boolean = True
  Private mblnAxis_Y_Labels_Orientation_Horizontal As eBoolean3 = eBoolean3.NotSet

  ''' <summary>
  ''' Empty makes Tooltips_FormatString return a default per chart type.
  ''' </summary>
  Private mstrTooltips_FormatString As String = ""

  ''' <summary>
  ''' Converted to the library's AxisTickStyle by Convert_TickmarkStyle when DrawChart reads the
  ''' *_StyleInfra properties.
  ''' </summary>
  Public Enum eTickmark_Style
    DataInterval
    Percentage
  End Enum

  ''' <summary>
  ''' Stores the caller's control. Call this before LoadData and DrawChart so that binding and
  ''' configuration go to the visible control rather than to the placeholder.
  ''' </summary>
  Friend Sub LoadChart(ByRef rzUltraChart As Infragistics.Win.UltraWinChart.UltraChart)
    mzUltraChart = rzUltraChart
  End Sub

  ''' <summary>
  ''' Keeps the table for the width and interval calculations and binds it to the chart at once. The
  ''' getters read the same table again during DrawChart.
  ''' </summary>
  Friend Sub LoadData(ByRef rzdtDataTable As DataTable)
    mzdtDataTable = rzdtDataTable
    mzUltraChart.Data.DataSource = rzdtDataTable
    mzUltraChart.Data.DataBind()

  End Sub

  ''' <summary>
  ''' Copies every setting onto the control in one pass. Most right-hand sides are property getters,
  ''' so defaults are resolved here, and some of them measure text or scan the table. Any exception
  ''' is shown in a message box and the remaining steps are skipped, which leaves the chart partly
  ''' configured.
  ''' </summary>
  Friend Sub DrawChart()
    Try
      ' Without a bound table nothing is drawn, and several getters below read the table.
      If Me.DataTable Is Nothing Then Return

      ' The pie chart takes its values from column index 1, the second column of the table.
      mzUltraChart.PieChart.ColumnIndex = 1

      mzUltraChart.ChartType = Me.ChartTypeInfra

      mzUltraChart.Border.Thickness = Me.Border_Thickness

      ' Legend_Visible resolves NotSet per chart type at this point.
      mzUltraChart.Legend.Visible = Me.Legend_Visible
      mzUltraChart.Legend.SpanPercentage = Me.Legend_SpanPercentage
      mzUltraChart.TitleTop.Font = Me.TitleTop_Font
      mzUltraChart.TitleBottom.Font = Me.TitleBottom_Font

      mzUltraChart.TitleTop.Text = Me.TitleTopWithCount
      mzUltraChart.TitleTop.Visible = Me.TitleTop_Visible

      mzUltraChart.TitleBottom.Text = Me.TitleBottom
      mzUltraChart.TitleBottom.Visible = Me.TitleBottom_Visible

      mzUltraChart.TitleTop.Margins.Top = 0
      mzUltraChart.TitleTop.Margins.Bottom = 0

      ' Zero counts as "not given", so these four sizes are pushed only when a caller has set
      ' them.
      If Me.Height_Chart <> 0 Then
        mzUltraChart.Height = Me.Height_Chart
      End If
      If Me.TitleTop_Height <> 0 Then
        mzUltraChart.TitleTop.Extent = Me.TitleTop_Height
      End If
      If Me.TitleBottom_Height <> 0 Then
        mzUltraChart.TitleBottom.Extent = Me.TitleBottom_Height
      End If
      If Me.Width_Chart <> 0 Then
        mzUltraChart.Width = Me.Width_Chart
      End If

      mzUltraChart.PieChart.Labels.FormatString = Me.mstrPieChart_Labels_FormatString
      mzUltraChart.PieChart.RadiusFactor = 90
      mzUltraChart.PieChart.OthersCategoryPercent = PieChart_OthersCategoryPercent

      ' BarSpacing is reached through the 3D bar appearance type. CType throws if the object is of
      ' an unrelated type, and the Catch below would then report it.
      CType(mzUltraChart.BarChart, Infragistics.UltraChart.Resources.Appearance.BarChart3DAppearance).BarSpacing = mintBarChart_BarSpacing
      mzUltraChart.BarChart.SeriesSpacing = mintBarChart_SeriesSpacing


      ' A thickness of zero and a transparent colour hide the Y axis line itself. The labels are
      ' configured further down.
      mzUltraChart.Axis.Y.LineThickness = 0
      mzUltraChart.Axis.Y.LineColor = Color.Transparent

      ' This flag also feeds the automatic tick interval for bar, column and line charts through
      ' GetTickmarkInterval_MaxMinValues.
      mzUltraChart.Data.ZeroAligned = Me.Data_ZeroAligned

      ' For line charts with NotSet, this resolves to True through the getter's final Return.
      mzUltraChart.Data.SwapRowsAndColumns = Me.Data_SwapRowsAndColumns

      mzUltraChart.ColorModel.ModelStyle = Me.ColorModel_ModelStyleInfra
      mzUltraChart.ColorModel.AlphaLevel = Me.ColorModel_AlphaLevel
      If Not Me.ColorModel_CustomPalette Is Nothing Then
        mzUltraChart.ColorModel.CustomPalette = Me.ColorModel_CustomPalette
      End If

      ' Axis_X_Width may call Axis_BarOrColumn_Item_Width, which measures text with the X label
      ' font currently on the control. That font is assigned on the next line, so a changed
      ' Axis_X_Labels_Font reaches the measurement only from the following DrawChart.
      mzUltraChart.Axis.X.Extent = Me.Axis_X_Width
      mzUltraChart.Axis.X.Labels.Font = Me.Axis_X_Labels_Font
      mzUltraChart.Axis.X.TickmarkStyle = Me.Axis_X_Tickmark_StyleInfra
      mzUltraChart.Axis.X.TickmarkInterval = Me.Axis_X_Tickmark_Interval

      ' The base format is written first and then replaced with the suffixed form when needed,
      ' e.g. "<ITEM_LABEL>" becomes "<ITEM_LABEL> (<DATA_VALUE>)".
      mzUltraChart.Axis.X.Labels.ItemFormatString = Me.Axis_X_Labels_ItemFormatString
      If Me.Axis_X_Labels_DataValueOnLabel Then
        mzUltraChart.Axis.X.Labels.ItemFormatString = Me.Axis_X_Labels_ItemFormatString & " (<DATA_VALUE>)"
      End If
      ' True maps to VerticalLeftFacing and False to Horizontal. With NotSet, bar charts get
      ' VerticalLeftFacing and column and line charts get Horizontal, while a pie chart matches no
      ' Case and keeps its current orientation.
      If Me.Axis_X_Labels_Orientation_Horizontal = eBoolean3.True Then
        mzUltraChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
      ElseIf Me.Axis_X_Labels_Orientation_Horizontal = eBoolean3.False Then
        mzUltraChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
      Else
        Select Case Me.ChartType
          Case eChartType.BarChart, eChartType.BarChartStack
            mzUltraChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
          Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
            mzUltraChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        End Select
      End If

      ' The format string is always assigned. SeriesFormat only decides whether the chart uses
      ' ExtractLabelSpan or that FormatString. For stacked two-level charts, reading the string
      ' also replaces the control's LabelHash.
      mzUltraChart.Axis.X.Labels.SeriesLabels.FormatString = Me.Axis_X_Labels_SeriesFormatString
      If Me.Axis_X_Labels_SeriesFormat Then
        mzUltraChart.Axis.X.Labels.SeriesLabels.Format = Infragistics.UltraChart.Shared.Styles.AxisSeriesLabelFormat.ExtractLabelSpan
      Else
        mzUltraChart.Axis.X.Labels.SeriesLabels.Format = Infragistics.UltraChart.Shared.Styles.AxisSeriesLabelFormat.FormatString
      End If

      mzUltraChart.Axis.Y.Extent = Me.Axis_Y_Width
      mzUltraChart.Axis.Y.Labels.Font = Me.Axis_Y_Labels_Font
      mzUltraChart.Axis.Y.TickmarkStyle = Me.Axis_Y_Tickmark_StyleInfra
      mzUltraChart.Axis.Y.TickmarkInterval = Me.Axis_Y_Tickmark_Interval

      mzUltraChart.Axis.Y.Labels.ItemFormatString = Me.Axis_Y_Labels_ItemFormatString
      If Me.Axis_Y_Labels_DataValueOnLabel Then
        mzUltraChart.Axis.Y.Labels.ItemFormatString = Me.Axis_Y_Labels_ItemFormatString & " (<DATA_VALUE>)"
      End If
      ' Unlike the X axis, NotSet gives VerticalLeftFacing for bar, column and line charts alike.
      ' A pie chart keeps its current orientation.
      If Me.Axis_Y_Labels_Orientation_Horizontal = eBoolean3.True Then
        mzUltraChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
      ElseIf Me.Axis_Y_Labels_Orientation_Horizontal = eBoolean3.False Then
        mzUltraChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
      Else
        Select Case Me.ChartType
          Case eChartType.BarChart, eChartType.BarChartStack
            mzUltraChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
          Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
            mzUltraChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        End Select
      End If

      mzUltraChart.Axis.Y.Labels.SeriesLabels.FormatString = Me.Axis_Y_Labels_SeriesFormatString
      If Me.Axis_Y_Labels_SeriesFormat Then
        mzUltraChart.Axis.Y.Labels.SeriesLabels.Format = Infragistics.UltraChart.Shared.Styles.AxisSeriesLabelFormat.ExtractLabelSpan
      Else
        mzUltraChart.Axis.Y.Labels.SeriesLabels.Format = Infragistics.UltraChart.Shared.Styles.AxisSeriesLabelFormat.FormatString
      End If

      ' DataDisplay shows tooltips built from the FormatString set next.
      mzUltraChart.Tooltips.Format = Infragistics.UltraChart.Shared.Styles.TooltipStyle.DataDisplay
      mzUltraChart.Tooltips.FormatString = Me.Tooltips_FormatString

      ' Each DrawChart call with ValueOnChart set adds one more text appearance to the bar-chart
      ' collection. Nothing in this class removes the earlier ones.
      If mblnValueOnChart Then
        ' Shows each data value in 7-point white Arial, centred both ways. Row and column are
        ' given as -2 here and again through the properties below.
        Dim lzChartText As New Infragistics.UltraChart.Resources.Appearance.ChartTextAppearance(mzUltraChart, -2, -2, True, New Font("Arial", 7), Color.White, "<DATA_VALUE>    ", StringAlignment.Center, StringAlignment.Center, 20)

        lzChartText.ChartTextFont = New Font("Arial", 7)

        lzChartText.Column = -2
        lzChartText.Row = -2

        lzChartText.Visible = True


        mzUltraChart.BarChart.ChartText.Add(lzChartText)
      End If
    Catch ex As Exception
      ' Reports the full exception text to the user instead of rethrowing, so a caller never sees
      ' DrawChart fail.
      MsgBox("Error in ChartClasses:DrawChart" & ControlChars.NewLine & ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Used by the width getters for CreateGraphics and for the control's width and height, so it
  ''' must hold the loaded control before those are read.
  ''' </summary>
  Friend ReadOnly Property UltraChart() As Infragistics.Win.UltraWinChart.UltraChart
    Get
      Return mzUltraChart
    End Get
  End Property

  ''' <summary>
  ''' Most derived getters branch on this value, so changing it changes many defaults at once on the
  ''' next DrawChart.
  ''' </summary>
  Public Property ChartType() As eChartType
    Get
      Return mzChartType_Internal
    End Get
    Set(ByVal Value As eChartType)
      mzChartType_Internal = Value
    End Set
  End Property

  Public Property GroupingLevels() As eGroupingLevels
    Get
      Return mzGroupingLevels
    End Get
    Set(ByVal Value As eGroupingLevels)
      mzGroupingLevels = Value
    End Set
  End Property



  Public Property Border_Thickness() As Integer
    Get
      Return mintBorder_Thickness
    End Get
    Set(ByVal Value As Integer)
      mintBorder_Thickness = Value
    End Set
  End Property


  Public Property TitleTop() As String
    Get
      Return mstrTitleTop
    End Get
    Set(ByVal Value As String)
      mstrTitleTop = Value
    End Set
  End Property

  ''' <summary>
  ''' Two spaces separate the title from the bracketed count. Title "Sales" with count 12 gives
  ''' "Sales  (12)". The default of -1 leaves the title bare, while 0 shows "(0)".
  ''' </summary>
  Public ReadOnly Property TitleTopWithCount() As String
    Get
      If Me.TotalRecordCount >= 0 Then
        Return Me.TitleTop & "  (" & CStr(Me.TotalRecordCount) & ")"
      Else
        Return Me.TitleTop
      End If
    End Get
  End Property

  Public Property TotalRecordCount() As Integer
    Get
      Return mintTotalRecordCount
    End Get
    Set(ByVal Value As Integer)
      mintTotalRecordCount = Value
    End Set
  End Property

  Public Property TitleTop_Font() As Font
    Get
      Return mzTitleTop_Font
    End Get
    Set(ByVal Value As Font)
      mzTitleTop_Font = Value
    End Set
  End Property

  Public Property TitleTop_Visible() As Boolean
    Get
      Return mblnTitleTop_Visible
    End Get
    Set(ByVal Value As Boolean)
      mblnTitleTop_Visible = Value
    End Set
  End Property

  Public Property TitleBottom() As String
    Get
      Return mstrTitleBottom
    End Get
    Set(ByVal Value As String)
      mstrTitleBottom = Value
    End Set
  End Property

  Public Property TitleBottom_Font() As Font
    Get
      Return mzTitleBottom_Font
    End Get
    Set(ByVal Value As Font)
      mzTitleBottom_Font = Value
    End Set
  End Property

  Public Property TitleBottom_Visible() As Boolean
    Get
      Return mblnTitleBottom_Visible
    End Get
    Set(ByVal Value As Boolean)
      mblnTitleBottom_Visible = Value
    End Set
  End Property

  Public Property Height_Chart() As Integer
    Get
      Return mintHeight_Chart
    End Get
    Set(ByVal Value As Integer)
      mintHeight_Chart = Value
    End Set
  End Property

  Public Property TitleTop_Height() As Integer
    Get
      Return mintTitleTop_Height
    End Get
    Set(ByVal Value As Integer)
      mintTitleTop_Height = Value
    End Set
  End Property

  Public Property TitleBottom_Height() As Integer
    Get
      Return mintTitleBottom_Height
    End Get
    Set(ByVal Value As Integer)
      mintTitleBottom_Height = Value
    End Set
  End Property

  Public Property Width_Chart() As Integer
    Get
      Return mintWidth_Chart
    End Get
    Set(ByVal Value As Integer)
      mintWidth_Chart = Value
    End Set
  End Property

  Private mzdtDataTable As DataTable

  ''' <summary>
  ''' Setting this only replaces the field and does not rebind the chart; only LoadData binds. The
  ''' measurements and intervals therefore follow whichever table was set last.
  ''' </summary>
  Public Property DataTable() As DataTable
    Get
      Return mzdtDataTable
    End Get
    Set(ByVal Value As DataTable)
      mzdtDataTable = Value
    End Set
  End Property

  Public Property Data_ZeroAligned() As Boolean
    Get
      Return mblnData_ZeroAligned
    End Get
    Set(ByVal Value As Boolean)
      mblnData_ZeroAligned = Value
    End Set
  End Property

  ''' <summary>
  ''' NotSet resolves to True for bar and column charts and to False for pie. Line charts match no
  ''' Case and reach the final Return True.
  ''' </summary>
  Public Property Data_SwapRowsAndColumns() As Boolean
    Get
      If mblnData_SwapRowsAndColumns = eBoolean3.True Then
        Return True
      ElseIf mblnData_SwapRowsAndColumns = eBoolean3.False Then
        Return False
      Else
        Select Case Me.ChartType
          Case eChartType.BarChart, eChartType.BarChartStack
            Return True
          Case eChartType.ColumnChart, eChartType.ColumnChartStack
            Return True
          Case eChartType.PieChart
            Return False
        End Select
      End If
      Return True
    End Get
    Set(ByVal rblnValue As Boolean)
      ' The two Ifs store True or False, never NotSet.
      If rblnValue = True Then mblnData_SwapRowsAndColumns = eBoolean3.True
      If rblnValue = False Then mblnData_SwapRowsAndColumns = eBoolean3.False
    End Set
  End Property


  Public Property ColorModel_AlphaLevel() As Byte
    Get
      Return mbytColorModel_AlphaLevel
    End Get
    Set(ByVal Value As Byte)
      mbytColorModel_AlphaLevel = Value
    End Set
  End Property

  Public Property ColorModel_CustomPalette() As System.Drawing.Color()
    Get
      Return mzColorModel_CustomPalette
    End Get
    Set(ByVal Value() As System.Drawing.Color)
      mzColorModel_CustomPalette = Value
    End Set
  End Property

  Public Property ColorModel_ColorBegin() As System.Drawing.Color
    Get
      Return mzColorModel_ColorBegin
    End Get
    Set(ByVal Value As System.Drawing.Color)
      mzColorModel_ColorBegin = Value
    End Set
  End Property

  Public Property ColorModel_ColorEnd() As System.Drawing.Color
    Get
      Return mzColorModel_ColorEnd
    End Get
    Set(ByVal Value As System.Drawing.Color)
      mzColorModel_ColorEnd = Value
    End Set
  End Property

  ''' <summary>
  ''' Mirrors the library's ColorModels name for name. Convert_ColorModel_ModelStyle does the
  ''' mapping.
  ''' </summary>
  Public Enum eColorModel_ModelStyle
    CustomLinear
    CustomRandom
    CustomSkin
    DataValueCustomLinear
    DataValueLinearRange
    LinearRandom
    LinearRange
    PureRandom
    Wireframe
  End Enum

  Public Property ColorModel_ModelStyle() As eColorModel_ModelStyle
    Get
      Return mzColorModel_ModelStyle_Internal
    End Get
    Set(ByVal Value As eColorModel_ModelStyle)
      mzColorModel_ModelStyle_Internal = Value
    End Set
  End Property

  Private ReadOnly Property ColorModel_ModelStyleInfra() As Infragistics.UltraChart.Shared.Styles.ColorModels
    Get
      Return Convert_ColorModel_ModelStyle(mzColorModel_ModelStyle_Internal)
    End Get
  End Property

  ''' <summary>
  ''' One-to-one mapping. A value outside the nine members reaches End Function and yields the
  ''' default of the library enum.
  ''' </summary>
  Private Function Convert_ColorModel_ModelStyle(ByVal rzColorModelStyle As eColorModel_ModelStyle) As Infragistics.UltraChart.Shared.Styles.ColorModels
    Select Case rzColorModelStyle
      Case eColorModel_ModelStyle.CustomLinear
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
      Case eColorModel_ModelStyle.CustomRandom
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.CustomRandom
      Case eColorModel_ModelStyle.CustomSkin
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.CustomSkin
      Case eColorModel_ModelStyle.DataValueCustomLinear
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.DataValueCustomLinear
      Case eColorModel_ModelStyle.DataValueLinearRange
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.DataValueLinearRange
      Case eColorModel_ModelStyle.LinearRandom
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.LinearRandom
      Case eColorModel_ModelStyle.LinearRange
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.LinearRange
      Case eColorModel_ModelStyle.PureRandom
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.PureRandom
      Case eColorModel_ModelStyle.Wireframe
        Return Infragistics.UltraChart.Shared.Styles.ColorModels.Wireframe
    End Select
  End Function

  ''' <summary>
  ''' Pixel extent for the axis that carries item labels. A non-zero stored value wins. Otherwise
  ''' the table's labels are measured, then: 20 is added when the value follows the item, two-level
  ''' charts get extra room or a fixed width, the result is capped at 80% of the control's width
  ''' (bar) or height (column, line), and finally it is limited to 500.
  ''' </summary>
  Public Property Axis_BarOrColumn_Item_Width() As Integer
    Get
      If mintAxis_BarOrColumn_Item_Width <> 0 Then Return mintAxis_BarOrColumn_Item_Width

      Dim lintLongestEntryInColumn As Integer
      Dim lintLongestDataValue As Integer
      Dim lintLongestSeriesLabel As Integer
      Dim lintLongestItemLabel As Integer
      ' Needs a loaded control and a non-null DataTable. The four lengths come back through the
      ' ByRef locals, and Using disposes the Graphics once measuring is done.
      Using lzGraphics As Graphics = Me.UltraChart.CreateGraphics
        mzDSHelper.FindLongestEntryInColumn(DataTable, "", 0, mzUltraChart.Axis.X.Labels.Font, lzGraphics, lintLongestEntryInColumn, lintLongestDataValue, lintLongestSeriesLabel, lintLongestItemLabel, True)
      End Using

      ' Room for the " (value)" suffix that DrawChart appends to item labels when the value
      ' follows the item.
      If Me.Axis_BarOrColumn_DataValue_AfterItem Then lintLongestEntryInColumn += 20


      Select Case Me.GroupingLevels
        Case eGroupingLevels.One

          lintLongestEntryInColumn += 0

        Case Else
          Select Case Me.ChartType
            Case eChartType.BarChart
              ' Adds the series-label width only when the item format actually shows the series
              ' label, which the default two-level bar format does. For example, a measured 120
              ' and a series label of 60 give 190.
              If Me.Axis_Y_Labels_ItemFormatString.IndexOf("<SERIES_LABEL>") > -1 Then
                lintLongestEntryInColumn += (lintLongestSeriesLabel + 10)
              End If
            Case eChartType.BarChartStack
              ' Stacked charts replace the measured width with a fixed value instead of adding to
              ' it.
              lintLongestEntryInColumn = 75
            Case eChartType.ColumnChart
              If Me.Axis_X_Labels_ItemFormatString.IndexOf("<SERIES_LABEL>") > -1 Then
                lintLongestEntryInColumn += (lintLongestSeriesLabel + 10)
              End If
            Case eChartType.ColumnChartStack
              lintLongestEntryInColumn = 80
            Case eChartType.LineChart
              'Nothing (unless we do +Rotated)
            Case eChartType.PieChart
              'Nothing
          End Select
      End Select

      ' Example: a bar chart 200 pixels wide caps at 160, so a measured 190 becomes 160. Pie
      ' charts are not capped here.
      Select Case Me.ChartType
        Case eChartType.BarChart, eChartType.BarChartStack
          If lintLongestEntryInColumn > (Me.UltraChart.Width * 0.8) Then
            lintLongestEntryInColumn = CInt(Me.UltraChart.Width * 0.8)
          End If
        Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          If lintLongestEntryInColumn > (Me.UltraChart.Height * 0.8) Then
            lintLongestEntryInColumn = CInt(Me.UltraChart.Height * 0.8)
          End If
        Case eChartType.PieChart

      End Select

      Return Math.Min(lintLongestEntryInColumn, 500)
    End Get
    Set(ByVal Value As Integer)
      mintAxis_BarOrColumn_Item_Width = Value
    End Set
  End Property

  ''' <summary>
  ''' Reading clamps to 500, but the stored value is kept as given.
  ''' </summary>
  Public Property Axis_BarOrColumn_Data_Width() As Integer
    Get
      Return Math.Min(mintAxis_BarOrColumn_Data_Width, 500)
    End Get
    Set(ByVal Value As Integer)
      mintAxis_BarOrColumn_Data_Width = Value
    End Set
  End Property

  Public Property Axis_BarOrColumn_DataValue_AfterItem() As Boolean
    Get
      Return mblnAxis_BarOrColumn_DataValue_AfterItem
    End Get
    Set(ByVal Value As Boolean)
      mblnAxis_BarOrColumn_DataValue_AfterItem = Value
    End Set
  End Property

  ''' <summary>
  ''' Read by both interval getters. A smaller value pushes GetTickmarkInterval to larger steps.
  ''' </summary>
  Public Property Axis_Tickmark_Divisions_Max() As Integer
    Get
      Return mintAxis_Tickmark_Divisions_Max
    End Get
    Set(ByVal Value As Integer)
      mintAxis_Tickmark_Divisions_Max = Value
    End Set
  End Property

  ''' <summary>
  ''' For bar charts, X takes the data width and Y takes the measured item width; column and line
  ''' charts swap the two. A pie chart matches a Case with no Return and gets 0, the Integer
  ''' default.
  ''' </summary>
  Public ReadOnly Property Axis_X_Width() As Integer
    Get
      If mintAxis_X_Width <> 0 Then Return mintAxis_X_Width

      Select Case Me.ChartType
        Case eChartType.BarChart, eChartType.BarChartStack
          Return Me.Axis_BarOrColumn_Data_Width
        Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          Return Me.Axis_BarOrColumn_Item_Width
        Case eChartType.PieChart
          'Nothing.

      End Select

    End Get
  End Property

  Public Property Axis_X_Labels_Font() As Font
    Get
      Return mzAxis_X_Labels_Font
    End Get
    Set(ByVal Value As Font)
      mzAxis_X_Labels_Font = Value
    End Set
  End Property

  Public Property Axis_X_Tickmark_Style() As eTickmark_Style
    Get
      Return mzAxis_X_Tickmark_Style
    End Get
    Set(ByVal Value As eTickmark_Style)
      mzAxis_X_Tickmark_Style = Value
    End Set
  End Property

  Private ReadOnly Property Axis_X_Tickmark_StyleInfra() As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
    Get
      Return Convert_TickmarkStyle(mzAxis_X_Tickmark_Style)
    End Get
  End Property

  ''' <summary>
  ''' A non-zero stored value wins. Column and line charts get 1 on X, one tick per item. Bar charts
  ''' compute from the value range, stacked bar charts from the largest column total, and a pie
  ''' chart returns 0.
  ''' </summary>
  Public Property Axis_X_Tickmark_Interval() As Double
    Get
      If mdblAxis_X_Tickmark_Interval <> 0 Then Return mdblAxis_X_Tickmark_Interval

      If Me.ChartType = eChartType.ColumnChart Then
        Return 1
      End If
      If Me.ChartType = eChartType.ColumnChartStack Then
        Return 1
      End If
      If Me.ChartType = eChartType.LineChart Then
        Return 1
      End If

      Dim ldblAutoChoose As Double
      If Me.ChartType = eChartType.BarChartStack Then
        ldblAutoChoose = GetTickmarkInterval_MaxMinColumn(Me.DataTable, Axis_Tickmark_Divisions_Max)
      End If
      If Me.ChartType = eChartType.BarChart Then
        ldblAutoChoose = GetTickmarkInterval_MaxMinValues(Me.DataTable, Me.Data_ZeroAligned, Axis_Tickmark_Divisions_Max)
      End If
      Return ldblAutoChoose
    End Get
    Set(ByVal Value As Double)
      mdblAxis_X_Tickmark_Interval = Value
    End Set
  End Property

  ''' <summary>
  ''' An empty stored value means "automatic", so setting "" restores the defaults below. The
  ''' default shows values on X for bar charts, items for column and line charts, and "series -
  ''' item" for two-level column charts.
  ''' </summary>
  Public Property Axis_X_Labels_ItemFormatString() As String
    Get
      If mstrAxis_X_Labels_ItemFormatString <> "" Then Return mstrAxis_X_Labels_ItemFormatString


      If Me.GroupingLevels = eGroupingLevels.One Then
        Select Case Me.ChartType
          Case eChartType.BarChart, eChartType.BarChartStack
            Return "<DATA_VALUE>"
          Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
            Return "<ITEM_LABEL>"
          Case eChartType.PieChart
            Return "<ITEM_LABEL>"
        End Select
      End If
      If Me.GroupingLevels = eGroupingLevels.Two Then
        Select Case Me.ChartType

          Case eChartType.BarChart
            Return "<DATA_VALUE>"
          Case eChartType.BarChartStack
            Return "<DATA_VALUE>"
          Case eChartType.ColumnChart
            Return "<SERIES_LABEL> - <ITEM_LABEL>"
          Case eChartType.ColumnChartStack
            Return "<SERIES_LABEL> - <ITEM_LABEL>"
          Case eChartType.PieChart
            Return "<ITEM_LABEL>"
          Case eChartType.LineChart
            Return "<ITEM_LABEL>"
        End Select
      End If

    End Get
    Set(ByVal Value As String)
      mstrAxis_X_Labels_ItemFormatString = Value
    End Set
  End Property

  ''' <summary>
  ''' An empty stored value falls back to Axis_XY_Labels_SeriesFormatString.
  ''' </summary>
  Public Property Axis_X_Labels_SeriesFormatString() As String
    Get
      If mstrAxis_X_Labels_SeriesFormatString <> "" Then Return mstrAxis_X_Labels_SeriesFormatString
      Return Me.Axis_XY_Labels_SeriesFormatString
    End Get
    Set(ByVal Value As String)
      mstrAxis_X_Labels_SeriesFormatString = Value
    End Set
  End Property

  Public Property Axis_X_Labels_SeriesFormat() As Boolean
    Get
      Return mblnAxis_X_Labels_SeriesFormat
    End Get
    Set(ByVal Value As Boolean)
      mblnAxis_X_Labels_SeriesFormat = Value
    End Set
  End Property
  Public Property Axis_X_Labels_Orientation_Horizontal() As eBoolean3
    Get
      Return mblnAxis_X_Labels_Orientation_Horizontal
    End Get
    Set(ByVal Value As eBoolean3)
      mblnAxis_X_Labels_Orientation_Horizontal = Value
    End Set
  End Property

  ''' <summary>
  ''' Only the item axis gets the value suffix: X for column and line charts, Y for bar charts. A
  ''' pie chart reaches End Get and returns False.
  ''' </summary>
  Public ReadOnly Property Axis_X_Labels_DataValueOnLabel() As Boolean
    Get
      Select Case Me.ChartType
        Case eChartType.BarChart, eChartType.BarChartStack
          Return False
        Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          Return Me.Axis_BarOrColumn_DataValue_AfterItem
        Case eChartType.PieChart
          'Nothing
      End Select
    End Get
  End Property


  ''' <summary>
  ''' Mirror of Axis_X_Width, with the bar and column roles swapped.
  ''' </summary>
  Public ReadOnly Property Axis_Y_Width() As Integer
    Get
      If mintAxis_Y_Width <> 0 Then Return mintAxis_Y_Width

      Select Case Me.ChartType
        Case eChartType.BarChart, eChartType.BarChartStack
          Return Me.Axis_BarOrColumn_Item_Width
        Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          Return Me.Axis_BarOrColumn_Data_Width

        Case eChartType.PieChart
          'Nothing.

      End Select

    End Get
  End Property

  Public Property Axis_Y_Labels_Font() As Font
    Get
      Return mzAxis_Y_Labels_Font
    End Get
    Set(ByVal Value As Font)
      mzAxis_Y_Labels_Font = Value
    End Set
  End Property

  Public Property Axis_Y_Tickmark_Style() As eTickmark_Style
    Get
      Return mzAxis_Y_Tickmark_Style
    End Get
    Set(ByVal Value As eTickmark_Style)
      mzAxis_Y_Tickmark_Style = Value
    End Set
  End Property

  Private ReadOnly Property Axis_Y_Tickmark_StyleInfra() As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
    Get
      Return Convert_TickmarkStyle(mzAxis_Y_Tickmark_Style)
    End Get
  End Property

  ''' <summary>
  ''' Mirror of the X interval. Bar charts get 1 per item on Y, column and line charts scale by the
  ''' value range, and stacked column charts scale by the largest column total.
  ''' </summary>
  Public Property Axis_Y_Tickmark_Interval() As Double
    Get
      If mdblAxis_Y_Tickmark_Interval <> 0 Then Return mdblAxis_Y_Tickmark_Interval

      If Me.ChartType = eChartType.BarChart Then
        Return 1
      End If
      If Me.ChartType = eChartType.BarChartStack Then
        Return 1
      End If
      Dim ldblAutoChoose As Double
      If Me.ChartType = eChartType.ColumnChart Or Me.ChartType = eChartType.LineChart Then
        ldblAutoChoose = GetTickmarkInterval_MaxMinValues(Me.DataTable, Me.Data_ZeroAligned, Axis_Tickmark_Divisions_Max)
      End If
      If Me.ChartType = eChartType.ColumnChartStack Then
        ldblAutoChoose = GetTickmarkInterval_MaxMinColumn(Me.DataTable, Axis_Tickmark_Divisions_Max)
      End If
      Return ldblAutoChoose
    End Get
    Set(ByVal Value As Double)
      mdblAxis_Y_Tickmark_Interval = Value
    End Set
  End Property

  ''' <summary>
  ''' For two levels, bar charts show "&lt;SERIES_LABEL&gt; - &lt;ITEM_LABEL&gt;" on Y, which is
  ''' what triggers the extra series-label width in Axis_BarOrColumn_Item_Width.
  ''' </summary>
  Public Property Axis_Y_Labels_ItemFormatString() As String
    Get
      If mstrAxis_Y_Labels_ItemFormatString <> "" Then Return mstrAxis_Y_Labels_ItemFormatString


      If Me.GroupingLevels = eGroupingLevels.One Then
        Select Case Me.ChartType
          Case eChartType.BarChart
            Return "<ITEM_LABEL>"
          Case eChartType.BarChartStack
            Return "<SERIES_LABEL>"
          Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
            Return "<DATA_VALUE>"
          Case eChartType.PieChart
            Return "<ITEM_LABEL>"
        End Select
      End If
      If Me.GroupingLevels = eGroupingLevels.Two Then
        Select Case Me.ChartType

          Case eChartType.BarChart
            Return "<SERIES_LABEL> - <ITEM_LABEL>"
          Case eChartType.BarChartStack
            Return "<SERIES_LABEL> - <ITEM_LABEL>"
          Case eChartType.ColumnChart
            Return "<DATA_VALUE>"
          Case eChartType.ColumnChartStack
            Return "<DATA_VALUE>"
          Case eChartType.PieChart
            Return "<ITEM_LABEL>"
          Case eChartType.LineChart
            Return "<DATA_VALUE>"
        End Select
      End If

    End Get
    Set(ByVal Value As String)
      mstrAxis_Y_Labels_ItemFormatString = Value
    End Set
  End Property

  Public Property Axis_Y_Labels_SeriesFormatString() As String
    Get
      If mstrAxis_Y_Labels_SeriesFormatString <> "" Then Return mstrAxis_Y_Labels_SeriesFormatString
      Return Me.Axis_XY_Labels_SeriesFormatString
    End Get
    Set(ByVal Value As String)
      mstrAxis_Y_Labels_SeriesFormatString = Value
    End Set
  End Property

  Public Property Axis_Y_Labels_SeriesFormat() As Boolean
    Get
      Return mblnAxis_Y_Labels_SeriesFormat
    End Get
    Set(ByVal Value As Boolean)
      mblnAxis_Y_Labels_SeriesFormat = Value
    End Set
  End Property
  Public Property Axis_Y_Labels_Orientation_Horizontal() As eBoolean3
    Get
      Return mblnAxis_Y_Labels_Orientation_Horizontal
    End Get
    Set(ByVal Value As eBoolean3)
      mblnAxis_Y_Labels_Orientation_Horizontal = Value
    End Set
  End Property

  Public ReadOnly Property Axis_Y_Labels_DataValueOnLabel() As Boolean
    Get
      Select Case Me.ChartType
        Case eChartType.BarChart, eChartType.BarChartStack
          Return Me.Axis_BarOrColumn_DataValue_AfterItem
        Case eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          Return False
        Case eChartType.PieChart
          'Nothing
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Shared default for both axes' series format strings. Only stacked charts get a non-empty
  ''' result. With one level it is the first column's name, empty if the table has no columns (the
  ''' table must not be Nothing). With two levels it registers a StackSeriesRenderer and returns the
  ''' matching custom token.
  ''' </summary>
  Public Function Axis_XY_Labels_SeriesFormatString() As String
    Select Case Me.ChartType
      Case eChartType.BarChart
        Return ""

      Case eChartType.ColumnChart
        Return ""

      Case eChartType.PieChart
        Return ""

      Case eChartType.ColumnChartStack, eChartType.BarChartStack
        If Me.GroupingLevels = eGroupingLevels.One Then
          If Me.DataTable.Columns.Count > 0 Then
            Return Me.DataTable.Columns(0).ColumnName
          Else
            Return ""
          End If

        ElseIf Me.GroupingLevels = eGroupingLevels.Two Then
          ' A new hashtable on every call replaces any LabelHash the control held, so entries
          ' registered there by other code are dropped.
          Dim lobjHash As New System.Collections.Hashtable
          lobjHash.Add("CUSTOM_SERIES_LABEL", New StackSeriesRenderer())
          UltraChart.LabelHash = lobjHash
          Return "<CUSTOM_SERIES_LABEL>"
        End If
      Case eChartType.LineChart
        Return ""
    End Select

  End Function

  Public Property PieChart_Labels_FormatString() As String
    Get
      Return mstrPieChart_Labels_FormatString
    End Get
    Set(ByVal Value As String)
      mstrPieChart_Labels_FormatString = Value
    End Set
  End Property

  ''' <summary>
  ''' Passed straight to the pie chart's OthersCategoryPercent in DrawChart.
  ''' </summary>
  Private mintPieChart_OthersCategoryPercent As Integer = 0

  Public Property PieChart_OthersCategoryPercent() As Integer
    Get
      Return mintPieChart_OthersCategoryPercent
    End Get
    Set(ByVal Value As Integer)
      mintPieChart_OthersCategoryPercent = Value
    End Set
  End Property


  ''' <summary>
  ''' An empty stored value means "automatic". One level gives "series : value", and more levels put
  ''' the item label in front. A pie chart shows the percent to one decimal plus the raw value, e.g.
  ''' "North 25.0%  (40)".
  ''' </summary>
  Public Property Tooltips_FormatString() As String
    Get
      If mstrTooltips_FormatString <> "" Then Return mstrTooltips_FormatString


      Select Case Me.ChartType

        Case eChartType.BarChart, eChartType.BarChartStack, eChartType.ColumnChart, eChartType.ColumnChartStack, eChartType.LineChart
          If Me.GroupingLevels = eGroupingLevels.One Then
            Return "<SERIES_LABEL> : <DATA_VALUE>"
          Else
            Return "<ITEM_LABEL>, <SERIES_LABEL> : <DATA_VALUE>"
          End If
        Case eChartType.PieChart
          Return "<SERIES_LABEL> <PERCENT_VALUE:0.0>%  (<DATA_VALUE>)"

      End Select

    End Get
    Set(ByVal Value As String)
      mstrTooltips_FormatString = Value
    End Set
  End Property


  ''' <summary>
  ''' Spacing defaults read by DrawChart when configuring the bar chart.
  ''' </summary>
  Private mintBarChart_BarSpacing As Integer = 0
  Private mintBarChart_SeriesSpacing As Integer = 1
  ''' <summary>
  ''' Default pie label shows the raw data value.
  ''' </summary>
  Private mstrPieChart_Labels_FormatString As String = "<DATA_VALUE>"

  Public Property BarChart_BarSpacing() As Integer
    Get
      Return mintBarChart_BarSpacing
    End Get
    Set(ByVal Value As Integer)
      mintBarChart_BarSpacing = Value
    End Set
  End Property

  Public Property BarChart_SeriesSpacing() As Integer
    Get
      Return mintBarChart_SeriesSpacing
    End Get
    Set(ByVal Value As Integer)
      mintBarChart_SeriesSpacing = Value
    End Set
  End Property

  ''' <summary>
  ''' With NotSet, plain bar and column charts hide the legend, pie and stacked charts show it, and
  ''' line charts show it only with two grouping levels.
  ''' </summary>
  Public Property Legend_Visible() As Boolean
    Get
      If mblnLegend_Visible = eBoolean3.True Then
        Return True
      ElseIf mblnLegend_Visible = eBoolean3.False Then
        Return False
      Else
        Select Case Me.ChartType
          Case eChartType.BarChart, eChartType.ColumnChart
            Return False
          Case eChartType.PieChart
            Return True
          Case eChartType.BarChartStack, eChartType.ColumnChartStack
            Return True
          Case eChartType.LineChart
            If Me.GroupingLevels = eGroupingLevels.One Then
              Return False
            ElseIf Me.GroupingLevels = eGroupingLevels.Two Then
              Return True
            End If
        End Select
      End If
    End Get
    Set(ByVal blnValue As Boolean)
      If blnValue = True Then mblnLegend_Visible = eBoolean3.True
      If blnValue = False Then mblnLegend_Visible = eBoolean3.False
    End Set
  End Property

  Public Property Legend_SpanPercentage() As Integer
    Get
      Return mintLegend_SpanPercentage
    End Get
    Set(ByVal Value As Integer)
      mintLegend_SpanPercentage = Value
    End Set
  End Property

  Public Property ValueOnChart() As Boolean
    Get
      Return mblnValueOnChart
    End Get
    Set(ByVal Value As Boolean)
      mblnValueOnChart = Value
    End Set
  End Property


  ''' <summary>
  ''' Maps the two tick styles one to one. Any other value yields the default of the library enum.
  ''' </summary>
  Private Function Convert_TickmarkStyle(ByVal rzTickmarkStyleInfra As eTickmark_Style) As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
    Select Case rzTickmarkStyleInfra
      Case eTickmark_Style.DataInterval
        Return Infragistics.UltraChart.Shared.Styles.AxisTickStyle.DataInterval
      Case eTickmark_Style.Percentage
        Return Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Percentage
    End Select
  End Function

  ''' <summary>
  ''' Interval for a value axis that spans the smallest to the largest cell value. For example, min
  ''' -20 and max 180 give a range of 200, which becomes an interval of 20 with 10 divisions.
  ''' </summary>
  Private Function GetTickmarkInterval_MaxMinValues(ByVal rzdtSourceDataTable As DataTable, ByVal rblnData_ZeroAligned As Boolean, ByVal rintMaxDivisions As Integer) As Double
    Dim llngMin As Long
    Dim llngMax As Long

    mzDSHelper.FindMinAndMaxValues(rzdtSourceDataTable, llngMin, llngMax)

    ' Zero alignment pulls the minimum down to 0 so the range includes the origin. Min 40 and max
    ' 180 give a range of 180 instead of 140.
    If rblnData_ZeroAligned = True Then llngMin = Math.Min(llngMin, 0)

    Dim llngRange As Long = llngMax - llngMin

    Return GetTickmarkInterval(llngRange, rintMaxDivisions)
  End Function

  ''' <summary>
  ''' Interval for stacked charts: the largest column total alone is used as the range, as if the
  ''' axis starts at zero.
  ''' </summary>
  Private Function GetTickmarkInterval_MaxMinColumn(ByVal rzdtSourceDataTable As DataTable, ByVal rintMaxDivisions As Integer) As Double
    Dim llngMin As Long
    Dim llngMax As Long

    mzDSHelper.FindMinAndMaxColumnTotal(rzdtSourceDataTable, llngMin, llngMax)

    Return GetTickmarkInterval(llngMax, rintMaxDivisions)
  End Function

  ''' <summary>
  ''' Picks the first of 1, 2, 5, 10, 25, 50 or 100, scaled by a power of ten, that splits the range
  ''' into at most rintMaxDivisions steps. If none fits, 100 is used.
  ''' </summary>
  Private Function GetTickmarkInterval(ByVal rlngRange As Long, ByVal rintMaxDivisions As Integer) As Double
    Dim lintPowerMultiple As Double = 0

    Dim ldblRange As Double = rlngRange
    ' Divides by 10 until the range is at most 100, counting the powers. For example, 3456 becomes
    ' 34.56 with power 2, while exactly 100 stays unscaled.
    While ldblRange > 100
      ldblRange = ldblRange / 10
      lintPowerMultiple += 1
    End While

    ' Math.Ceiling counts a partial step as a whole one. The Double result is narrowed to Integer
    ' implicitly.
    Dim lintRange_DivideToGet1 As Integer = Math.Ceiling(ldblRange / 1)
    Dim lintRange_DivideToGet2 As Integer = Math.Ceiling(ldblRange / 2)
    Dim lintRange_DivideToGet5 As Integer = Math.Ceiling(ldblRange / 5)

    Dim lintRange_DivideToGet10 As Integer = Math.Ceiling(ldblRange / 10)
    Dim lintRange_DivideToGet25 As Integer = Math.Ceiling(ldblRange / 25)
    Dim lintRange_DivideToGet50 As Integer = Math.Ceiling(ldblRange / 50)


    Dim ldblAutoValue As Double
    ' The first test that passes wins. For 34.56 and 10 divisions, 35 and 18 fail and 7 passes, so
    ' 5 is chosen. A range of 0 or less passes the first test and gives 1.
    Select Case True
      Case lintRange_DivideToGet1 <= rintMaxDivisions
        ldblAutoValue = 1
      Case lintRange_DivideToGet2 <= rintMaxDivisions
        ldblAutoValue = 2
      Case lintRange_DivideToGet5 <= rintMaxDivisions
        ldblAutoValue = 5
      Case lintRange_DivideToGet10 <= rintMaxDivisions
        ldblAutoValue = 10
      Case lintRange_DivideToGet25 <= rintMaxDivisions
        ldblAutoValue = 25
      Case lintRange_DivideToGet50 <= rintMaxDivisions
        ldblAutoValue = 50
      Case Else
        ldblAutoValue = 100
    End Select

    ' Scales back up: 5 × 10^2 = 500, which gives about seven ticks over 3456.
    ldblAutoValue = ldblAutoValue * 10 ^ (lintPowerMultiple)

    Return ldblAutoValue
  End Function

End Class
