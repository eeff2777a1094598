' Holds the display settings for one chart control and converts them into the enum values the
' Infragistics UltraChart expects. Many getters return a stored value when it has been set
' (non-zero, non-empty or not NotSet). Otherwise they derive a default from the current ChartType
' and GroupingLevels, so those two should be set before derived values are read. Some derived
' values also read the owning UserControl_Chart: the bar/column item width measures label text on
' the chart surface, and tick intervals scale the DataTable's value range into round steps. The
' four fonts belong to this instance: replacing one disposes the old one, and Dispose releases the
' current ones.
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Utilities
Imports ZalvaRen.Weltavel.Common

Namespace Global.ZalvaRen.Weltavel.Controls
	''' <summary>
	''' Every derived getter that reads DataTable, Chart or UltraChart goes through the control
	''' passed to New, so that control must be non-null before any of them is called. Disposing this
	''' config does not dispose the control.
	''' </summary>
	Public Class ChartConfig
		Implements IDisposable

#Region " Type Defs "

		' 0 = Only one group/series
		' 1 = 2 levels of grouping
		Public Enum eGroupingLevels
			''' <summary>
			''' One is the field default. Most label, tooltip and legend getters switch on this
			''' value and throw UnexpectedEnumValueException for anything other than One or Two.
			''' </summary>
			One
			Two
		End Enum

		''' <summary>
		''' Kept in the same order and with the same names as UltraChart's ColorModels, because
		''' Convert_ColorModel_ModelStyle maps each member to its namesake one by one.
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

		' Like a Nullable(Boolean) without the off chance that .Value will be interpreted as boolean instead of integer !!! (that ASS hole function)
		Public Enum eBoolean3
			''' <summary>
			''' NotSet is what lets Legend_Visible and Data_SwapRowsAndColumns fall back to a
			''' per-chart-type default, while True and False force the answer. Their setters take a
			''' Boolean, so once set they can never return to NotSet through the property.
			''' </summary>
			[True]
			[False]
			NotSet
		End Enum

		' Should match infragistics equivalent ! (effectively public clone of infragistics but with different name. Namespace conflict fix)
		Public Enum eTickmark_Style
			''' <summary>
			''' Translated by Convert_TickmarkStyle, which throws ArgumentException for any value
			''' other than these two.
			''' </summary>
			DataInterval
			Percentage
		End Enum

#End Region

#Region " Member Vars - Interaction Stuff "

		''' <summary>
		''' Source of DataTable, Chart (for CreateGraphics and the X-axis label font) and UltraChart
		''' (for Width, Height and LabelHash) in the derived getters.
		''' </summary>
		Private mzChartControl As UserControl_Chart           ' Just a convenient fag for controls that need a lot of access

		' We don't initialise all to null to save time (on older machines)
		Private mzGroupingLevels As eGroupingLevels = eGroupingLevels.One
		''' <summary>
		''' Bar is the starting type, so before ChartType is assigned every derived default follows
		''' the Bar branches.
		''' </summary>
		Private mzChartType_Internal As ChartUserConfig.ChartType = ChartUserConfig.ChartType.Bar

#End Region

#Region " Member Vars - CHART (infragistics) "

		' Important Note: Don't add new vars for dims that relate to Data values (ValueAxis.*). Its currently working pretty much ok,
		'                 especially for big delta max-min data values.

#Region " Border "

		''' <summary>
		''' Stored and returned unchanged; nothing in this class reads it.
		''' </summary>
		Private mintBorder_Thickness As Integer = 0         'Default is zero

#End Region

#Region " HEADINGS "

		''' <summary>
		''' The trailing space is kept when TitleTopWithCount appends the count.
		''' </summary>
		Private mstrTitleTop As String = "Total "                 ' Initialised so its not blank
		''' <summary>
		''' Captured once, when the instance is constructed, as the general short date/time pattern
		''' of the current culture; it does not update later.
		''' </summary>
		Private mstrTitleBottom As String = Now.ToString("g")     ' Initialised so its not blank
		''' <summary>
		''' NegativeInfinity marks "no total". TitleTopWithCount appends the number only when the
		''' value is greater than this.
		''' </summary>
		Private mdblHeaderTotal As Double = Double.NegativeInfinity

		Private mblnTitleTop_Visible As Boolean = True
		Private mblnTitleBottom_Visible As Boolean = True
		''' <summary>
		''' Created here and owned by this instance, so the font setters and Dispose are responsible
		''' for disposing it.
		''' </summary>
		Private mzTitleTop_Font As Font = New Font("Segoe UI", 9, FontStyle.Bold)
		Private mzTitleBottom_Font As Font = New Font("Segoe UI", 7)

		Private mintTitleTop_Height As Integer                     ' If this isn't set then we derive it's height from the font/style
		Private mintTitleBottom_Height As Integer                 ' If this isn't set then we derive it's height from the font/style

#End Region

#Region " CHART - Displayed "

		''' <summary>
		''' Plain stored dimensions; no getter here derives them.
		''' </summary>
		Private mintHeight_Chart As Integer
		Private mintWidth_Chart As Integer

#End Region

#Region " CHART - General "

		''' <summary>
		''' NotSet lets Legend_Visible pick a default from ChartType.
		''' </summary>
		Private mblnLegend_Visible As eBoolean3 = eBoolean3.NotSet
		''' <summary>
		''' Default 35; stored and returned unchanged.
		''' </summary>
		Private mintLegend_SpanPercentage As Integer = 35
		Private mblnValueOnChart As Boolean = False

		Private mblnValueOnAChart As Boolean = False

#End Region

#Region " Chart - Chart type specific "

		' BarChart
		Private mintBarChart_BarSpacing As Integer = 0
		''' <summary>
		''' Defaults only; BarChart_BarSpacing and BarChart_SeriesSpacing return them as stored.
		''' </summary>
		Private mintBarChart_SeriesSpacing As Integer = 1

		' PieChart
		Private mstrPieChart_Labels_FormatString As String = "<DATA_VALUE>"
		''' <summary>
		''' Zero by default, for both pie and doughnut; stored only.
		''' </summary>
		Private mintPieChart_OthersCategoryPercent As Integer = 0
		' DoughnutChart
		Private mstrDoughnutChart_Labels_FormatString As String = "<DATA_VALUE>"
		Private mintDoughnutChart_OthersCategoryPercent As Integer = 0

#End Region

#Region " DATA "

		''' <summary>
		''' When True, GetTickmarkInterval_MaxMinValues lowers the minimum to 0 before measuring the
		''' range, which can widen the tick step.
		''' </summary>
		Private mblnData_ZeroAligned As Boolean = True
		''' <summary>
		''' NotSet lets Data_SwapRowsAndColumns choose by chart type.
		''' </summary>
		Private mblnData_SwapRowsAndColumns As eBoolean3 = eBoolean3.NotSet

#End Region

#Region " COLOR MODEL "

		''' <summary>
		''' PureRandom until set; read through ColorModel_ModelStyleInfra for the chart.
		''' </summary>
		Private mzColorModel_ModelStyle_Internal As eColorModel_ModelStyle = eColorModel_ModelStyle.PureRandom
		''' <summary>
		''' 255 is a fully opaque alpha channel.
		''' </summary>
		Private mbytColorModel_AlphaLevel As Byte = 255
		''' <summary>
		''' Nothing until a palette is assigned.
		''' </summary>
		Private mzColorModel_CustomPalette() As Color
		''' <summary>
		''' Color is a structure, so begin and end start as Color.Empty until assigned.
		''' </summary>
		Private mzColorModel_ColorBegin As Color
		Private mzColorModel_ColorEnd As Color

#End Region

#Region " AXIS's "

#Region " - ALL "

		' Defaults...
		Private mintAxis_BarOrColumn_Data_Width As Integer = 40
		''' <summary>
		''' Zero means unset. The getter then measures label text on every read and does not store
		''' the result.
		''' </summary>
		Private mintAxis_BarOrColumn_Item_Width As Integer        'Dont set a default. Varies from 75-~500
		Private mblnAxis_BarOrColumn_DataValue_AfterItem As Boolean = False
		''' <summary>
		''' Upper bound on tick count handed to GetTickmarkInterval. A value of 10 or more
		''' guarantees a step of at most 10 times the scale factor.
		''' </summary>
		Private mintAxis_Tickmark_Divisions_Max As Integer = 10

#End Region

#Region " - X AXIS "

		''' <summary>
		''' No member of this class assigns this field, so it stays 0 and Axis_X_Width always takes
		''' its derived path.
		''' </summary>
		Private mintAxis_X_Width As Integer

		''' <summary>
		''' Stored for callers. Item-width measurement uses the chart's own X-axis label font
		''' instead of this one.
		''' </summary>
		Private mzAxis_X_Labels_Font As Font = New Font("Segoe UI", 8)
		Private mzAxis_X_Tickmark_Style As eTickmark_Style = eTickmark_Style.DataInterval
		''' <summary>
		''' Zero means "derive from ChartType and data" in Axis_X_Tickmark_Interval; a derived value
		''' is not written back here.
		''' </summary>
		Private mdblAxis_X_Tickmark_Interval As Double
		Private mstrAxis_X_Labels_ItemFormatString As String      ' Either set by user, or set by weltavel code when we 'DisplayDataValueOnLabel'

		' Empty for Default processing
		Private mstrAxis_X_Labels_SeriesFormatString As String = ""     ' If non-default used, then its generally just a token/string that cannot be changed by the user.
		Private mblnAxis_X_Labels_SeriesFormat As Boolean = True        ' Does format apply for series grouping or only item grouping
		''' <summary>
		''' Returned raw by its property; nothing in this class resolves NotSet to a Boolean.
		''' </summary>
		Private mblnAxis_X_Labels_Orientation_Horizontal As eBoolean3 = eBoolean3.NotSet


#End Region

#Region " - Y AXIS "

		''' <summary>
		''' Like the X field, never assigned inside this class, so Axis_Y_Width always derives.
		''' </summary>
		Private mintAxis_Y_Width As Integer

		''' <summary>
		''' Owned font with the same replacement and dispose rules as the X-axis font.
		''' </summary>
		Private mzAxis_Y_Labels_Font As Font = New Font("Segoe UI", 8)
		Private mzAxis_Y_Tickmark_Style As eTickmark_Style = eTickmark_Style.DataInterval
		''' <summary>
		''' Zero means derive in Axis_Y_Tickmark_Interval.
		''' </summary>
		Private mdblAxis_Y_Tickmark_Interval As Double
		Private mstrAxis_Y_Labels_ItemFormatString As String      ' Either set by user, or set by weltavel code when we 'DisplayDataValueOnLabel'

		' Empty for Default processing
		Private mstrAxis_Y_Labels_SeriesFormatString As String = ""       ' If non-default used, then its generally just a token/string that cannot be changed by the user.
		Private mblnAxis_Y_Labels_SeriesFormat As Boolean = True        ' Does format apply for series grouping or only item grouping
		''' <summary>
		''' Returned raw, NotSet included.
		''' </summary>
		Private mblnAxis_Y_Labels_Orientation_Horizontal As eBoolean3 = eBoolean3.NotSet

#End Region

#End Region

#Region " Tooltips "

		' NADA for velocity - Has to be a EXCEPTION (global) property

		' Empty for default processing. If we set to empty, then the NEW format string will begin with the last defined.
		Private mstrTooltips_FormatString As String = ""

#End Region

#End Region

#Region " Construction "

		''' <summary>
		''' Only the control reference is stored; every other field keeps its declared default until
		''' a setter changes it.
		''' </summary>
		Public Sub New(ByVal rzChartControl As UserControl_Chart)
			mzChartControl = rzChartControl
		End Sub

#End Region

#Region " Properties "

#Region " Visible config - TYPE "

		' Just the best way to build chart config (re: removing 'old' crap over the years), is top down analysis/design.
		'
		Public Property ChartType() As ChartUserConfig.ChartType
			Get
				Return mzChartType_Internal
			End Get
			Set(ByVal value As ChartUserConfig.ChartType)
				mzChartType_Internal = value
			End Set
		End Property

		''' <summary>
		''' Recomputed on each read, so it always tracks the current ChartType.
		''' </summary>
		Public ReadOnly Property ChartTypeInfra() As Infragistics.UltraChart.Shared.Styles.ChartType
			Get
				Return Convert_ChartType(mzChartType_Internal)
			End Get
		End Property

		''' <summary>
		''' Maps fourteen chart types one to one onto UltraChart types. Any other value throws
		''' ArgumentException, and the message carries the enum's numeric value.
		''' </summary>
		Private Function Convert_ChartType(ByVal rzChartType As ChartUserConfig.ChartType) As Infragistics.UltraChart.Shared.Styles.ChartType
			Select Case rzChartType
				Case ChartUserConfig.ChartType.Bar
					Return Infragistics.UltraChart.Shared.Styles.ChartType.BarChart
				Case ChartUserConfig.ChartType.Bar3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.BarChart3D
				Case ChartUserConfig.ChartType.Column
					Return Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart
				Case ChartUserConfig.ChartType.Column3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart3D
				Case ChartUserConfig.ChartType.Pie
					Return Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
				Case ChartUserConfig.ChartType.Line
					Return Infragistics.UltraChart.Shared.Styles.ChartType.LineChart
				Case ChartUserConfig.ChartType.Pie3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
				Case ChartUserConfig.ChartType.BarStacked
					Return Infragistics.UltraChart.Shared.Styles.ChartType.StackBarChart
				Case ChartUserConfig.ChartType.BarStacked3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.StackBarChart3D
				Case ChartUserConfig.ChartType.ColumnStacked
					Return Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart
				Case ChartUserConfig.ChartType.ColumnStacked3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart3D
				Case ChartUserConfig.ChartType.Doughnut
					Return Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
				Case ChartUserConfig.ChartType.LineStacked
					Return Infragistics.UltraChart.Shared.Styles.ChartType.StackLineChart
				Case ChartUserConfig.ChartType.Doughnut3D
					Return Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
				Case Else
					Throw New ArgumentException("Invalid argument value: " & rzChartType, "rzChartType")
			End Select
		End Function

#End Region

#Region " Visible config - DIMS "

#Region " Titles / Headings "

		''' <summary>
		''' Changing this alters the default X/Y item formats, the series format, the tooltips, the
		''' line-chart legend and the grouped item width.
		''' </summary>
		Public Property GroupingLevels() As eGroupingLevels
			Get
				Return mzGroupingLevels
			End Get
			Set(ByVal value As eGroupingLevels)
				mzGroupingLevels = value
			End Set
		End Property

		''' <summary>
		''' Stored only.
		''' </summary>
		Public Property Border_Thickness() As Integer
			Get
				Return mintBorder_Thickness
			End Get
			Set(ByVal value As Integer)
				mintBorder_Thickness = value
			End Set
		End Property

		Public Property TitleTop() As String
			Get
				Return mstrTitleTop
			End Get
			Set(ByVal value As String)
				mstrTitleTop = value
			End Set
		End Property

		''' <summary>
		''' Example: TitleTop "Total " with HeaderTotal 42 gives "Total   (42)". The number is
		''' converted with the current culture. NaN fails the greater-than test, so it is treated
		''' like "no total".
		''' </summary>
		Public ReadOnly Property TitleTopWithCount() As String
			Get
				If HeaderTotal > Double.NegativeInfinity Then
					Return TitleTop & "  (" & HeaderTotal & ")"
				Else
					Return TitleTop
				End If
			End Get
		End Property

		Public Property HeaderTotal() As Double
			Get
				Return mdblHeaderTotal
			End Get
			Set(ByVal value As Double)
				mdblHeaderTotal = value
			End Set
		End Property

		''' <summary>
		''' The getter hands out the owned instance. That font becomes unusable once it is replaced
		''' here or this config is disposed.
		''' </summary>
		Public Property TitleTop_Font() As Font
			Get
				Return mzTitleTop_Font
			End Get
			Set(ByVal value As Font)
				' Assigning the font already held does nothing, so a caller re-assigning the same
				' instance does not dispose the font it is keeping. Assigning Nothing disposes the
				' current font and stores Nothing.
				If Not mzTitleTop_Font Is value Then
					If Not mzTitleTop_Font Is Nothing Then
						mzTitleTop_Font.Dispose()
					End If
					mzTitleTop_Font = value
				End If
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
			Set(ByVal value As String)
				mstrTitleBottom = value
			End Set
		End Property

		''' <summary>
		''' Same ownership rule as TitleTop_Font: a different instance disposes the previous font,
		''' and the new one is disposed later by this class.
		''' </summary>
		Public Property TitleBottom_Font() As Font
			Get
				Return mzTitleBottom_Font
			End Get
			Set(ByVal value As Font)
				If Not mzTitleBottom_Font Is value Then
					If Not mzTitleBottom_Font Is Nothing Then
						mzTitleBottom_Font.Dispose()
					End If
					mzTitleBottom_Font = value
				End If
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

#End Region

#Region " Chart "

		''' <summary>
		''' Stored width and height with no derivation here.
		''' </summary>
		Public Property Height_Chart() As Integer
			Get
				Return mintHeight_Chart
			End Get
			Set(ByVal value As Integer)
				mintHeight_Chart = value
			End Set
		End Property

		''' <summary>
		''' Zero until assigned; returned exactly as stored.
		''' </summary>
		Public Property TitleTop_Height() As Integer
			Get
				Return mintTitleTop_Height
			End Get
			Set(ByVal value As Integer)
				mintTitleTop_Height = value
			End Set
		End Property

		Public Property TitleBottom_Height() As Integer
			Get
				Return mintTitleBottom_Height
			End Get
			Set(ByVal value As Integer)
				mintTitleBottom_Height = value
			End Set
		End Property

		Public Property Width_Chart() As Integer
			Get
				Return mintWidth_Chart
			End Get
			Set(ByVal value As Integer)
				mintWidth_Chart = value
			End Set
		End Property


		''' <summary>
		''' Read by GetTickmarkInterval_MaxMinValues only; column-total intervals ignore it.
		''' </summary>
		Public Property Data_ZeroAligned() As Boolean
			Get
				Return mblnData_ZeroAligned
			End Get
			Set(ByVal value As Boolean)
				mblnData_ZeroAligned = value
			End Set
		End Property

		''' <summary>
		''' An explicit setting wins. Otherwise pie and doughnut types default to not swapping, and
		''' every other type, including unknown ones, defaults to swapping.
		''' </summary>
		Public Property Data_SwapRowsAndColumns() As Boolean
			Get
				If mblnData_SwapRowsAndColumns = eBoolean3.True Then Return True
				If mblnData_SwapRowsAndColumns = eBoolean3.False Then Return False

				' Use defaults
				Select Case ChartType
					Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
						Return True
					Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
						Return True
					Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
						Return False
					Case Else ' i.e. default
						Return True
				End Select
			End Get

			Set(ByVal value As Boolean)
				' A Boolean is always True or False, so every assignment makes the value explicit
				' and later ChartType changes no longer affect it.
				If value = True Then
					mblnData_SwapRowsAndColumns = eBoolean3.True
				End If
				If value = False Then
					mblnData_SwapRowsAndColumns = eBoolean3.False
				End If
			End Set
		End Property

#End Region

#Region " Colors "

		''' <summary>
		''' Stored only; 0 is fully transparent and 255 fully opaque.
		''' </summary>
		Public Property ColorModel_AlphaLevel() As Byte
			Get
				Return mbytColorModel_AlphaLevel
			End Get
			Set(ByVal Value As Byte)
				mbytColorModel_AlphaLevel = Value
			End Set
		End Property

		''' <summary>
		''' Arrays are reference types, so the getter returns the stored array itself. Changes the
		''' caller makes to its elements change this config.
		''' </summary>
		Public Property ColorModel_CustomPalette() As Color()
			Get
				Return mzColorModel_CustomPalette
			End Get
			Set(ByVal value As Color())
				mzColorModel_CustomPalette = value
			End Set
		End Property

		Public Property ColorModel_ColorBegin() As Color
			Get
				Return mzColorModel_ColorBegin
			End Get
			Set(ByVal value As Color)
				mzColorModel_ColorBegin = value
			End Set
		End Property

		Public Property ColorModel_ColorEnd() As Color
			Get
				Return mzColorModel_ColorEnd
			End Get
			Set(ByVal value As Color)
				mzColorModel_ColorEnd = value
			End Set
		End Property

		''' <summary>
		''' Stored as the local enum; ColorModel_ModelStyleInfra converts it when read.
		''' </summary>
		Public Property ColorModel_ModelStyle() As eColorModel_ModelStyle
			Get
				Return mzColorModel_ModelStyle_Internal
			End Get
			Set(ByVal value As eColorModel_ModelStyle)
				mzColorModel_ModelStyle_Internal = value
			End Set
		End Property

		Public ReadOnly Property ColorModel_ModelStyleInfra() As Infragistics.UltraChart.Shared.Styles.ColorModels
			Get
				Return Convert_ColorModel_ModelStyle(mzColorModel_ModelStyle_Internal)
			End Get
		End Property

		''' <summary>
		''' Each of the nine styles maps to the UltraChart member of the same name. Anything else
		''' throws ArgumentException naming rzColorModelStyle.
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
				Case Else
					Throw New ArgumentException("Invalid argument value: " & rzColorModelStyle, "rzColorModelStyle")
			End Select
		End Function

#End Region

#Region " X Axis "

#Region " BarChart / OR COLUMN "

		' BarChart / OR COLUMN = where groups of BARS in BarChart / Columns in ColumnChart relate to the DATA items (X-axis in ColumnChart)
		'
		' **Re: a question of which dimension is longer so we can change the scale (one2one or Xbars2Yaxis).
		Public Property Axis_BarOrColumn_Item_Width() As Integer
			Get
				' Comparing an Integer with Nothing compares it with 0, so any non-zero stored
				' width is returned unchanged. A zero width triggers measurement, starting from
				' the label sizes taken below.
				If Not mintAxis_BarOrColumn_Item_Width = Nothing Then
					' Manually set (or previously automatically set)
					Return mintAxis_BarOrColumn_Item_Width
				Else
					' These locals are read afterwards as the pixel widths of the longest item
					' label and the longest series label.
					Dim intItemMaxPixelSize As Integer
					Dim intSeriesMaxPixelSize As Integer
					' Without data there is nothing to measure, and returning before
					' CreateGraphics avoids creating a drawing surface for nothing.
					If mzChartControl.DataTable Is Nothing Then
						Return 0
					End If

					' Get length of item strings
					Using zGraphics As Graphics = mzChartControl.Chart.CreateGraphics
						' Measurement uses the chart's current X-axis label font, not
						' Axis_X_Labels_Font from this config. The Using block disposes the
						' Graphics right after.
						DataSetHelper.FindLongestEntryInColumn(mzChartControl.DataTable, "", 0, mzChartControl.Chart.Axis.X.Labels.Font, zGraphics, intItemMaxPixelSize, 0, intSeriesMaxPixelSize, 0, True)
					End Using

					' The extra 20 pixels leave room for the data value shown after the item
					' label.
					If Axis_BarOrColumn_DataValue_AfterItem Then
						' foo-E Frame in base of a bar.... + 4, How big is the gap between a PRO-bar and its CON-bar + 10
						intItemMaxPixelSize = intItemMaxPixelSize + 20
					End If


					' ----------------------------------------------------------------------------
					If GroupingLevels = eGroupingLevels.One Then

						' every ITEM (BAR/COLUMN) conforms to exactly the one SERIES style !!!
						' And so is ONE FRAME of reference (not many SERIES on a common data item (group))
						intItemMaxPixelSize = intItemMaxPixelSize + 0

					Else

						' every ITEM (BAR/COLUMN) can encompass MANY series (each of which conform to a different style, to show different bits of info).
						' Each ITEM (could be considered an examination group) can host many series, but this gets complicated
						Select Case ChartType
							' Pie, doughnut and line types keep the measured width unchanged.
							Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D

							Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked
								' For two-level horizontal bars the series label joins the item
								' label on the Y axis. Example: item 120 and series 60 gives 120 +
								' 60 + 10 = 190. The default two-level Bar Y format contains this
								' token, so this normally applies.
								If Axis_Y_Labels_ItemFormatString.IndexOf("<SERIES_LABEL>", StringComparison.OrdinalIgnoreCase) > -1 Then
									' replacing the item label for each series with the series label
									intItemMaxPixelSize = intItemMaxPixelSize + (intSeriesMaxPixelSize + 10)
								End If

							' 3D bars use a fixed 75, replacing the measured width and any +20
							' added above.
							Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
								intItemMaxPixelSize = 75

							Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked
								' Columns check the X-axis format because their item labels run
								' along X. The default two-level Column X format contains the
								' series token.
								If Axis_X_Labels_ItemFormatString.IndexOf("<SERIES_LABEL>", StringComparison.OrdinalIgnoreCase) > -1 Then
									' replacing the item label for each series with the series label
									intItemMaxPixelSize = intItemMaxPixelSize + (intSeriesMaxPixelSize + 10)
								End If

							' 3D columns use a fixed 80 regardless of text length.
							Case ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
								intItemMaxPixelSize = 80

						End Select

					End If
					' ----------------------------------------------------------------------------


					' DONT LET EXCESSIVE DIMS KEEP US FROM READING ALL DATA !
					Select Case ChartType
						' Bar labels lie across the chart's width, so they are capped at 80% of
						' it. Example: a 400-pixel-wide chart caps a 390 width at 320.
						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							If intItemMaxPixelSize > mzChartControl.UltraChart.Width * 0.8 Then
								intItemMaxPixelSize = CInt(mzChartControl.UltraChart.Width * 0.8)
							End If

						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							' Column and line labels are capped against height instead. Example: a
							' height of 700 caps at 560, and the final Math.Min then reduces that
							' to 500.
							If intItemMaxPixelSize > mzChartControl.UltraChart.Height * 0.8 Then
								intItemMaxPixelSize = CInt(mzChartControl.UltraChart.Height * 0.8)
							End If

						' Pie and doughnut have no cap here; only the 500 limit below applies.
						Case ChartUserConfig.ChartType.Pie

						Case ChartUserConfig.ChartType.Doughnut

						Case ChartUserConfig.ChartType.Pie3D

						Case ChartUserConfig.ChartType.Doughnut3D

					End Select


					' 500 is the hard ceiling on every derived width, applied after the chart-size
					' cap.
					Return Math.Min(intItemMaxPixelSize, 500) '   maxItemPixelSize

				End If

			End Get
			Set(ByVal value As Integer)
				mintAxis_BarOrColumn_Item_Width = value
			End Set
		End Property

		Public Property Axis_BarOrColumn_Data_Width() As Integer
			Get
				' The raw value is stored as given; only the read is capped. Setting 800 returns
				' 500, and the default returns 40.
				Return Math.Min(mintAxis_BarOrColumn_Data_Width, 500)
			End Get
			Set(ByVal value As Integer)
				mintAxis_BarOrColumn_Data_Width = value
			End Set
		End Property

		''' <summary>
		''' Besides adding 20 pixels to the measured item width, this feeds
		''' Axis_X_Labels_DataValueOnLabel for columns and lines and Axis_Y_Labels_DataValueOnLabel
		''' for bars.
		''' </summary>
		Public Property Axis_BarOrColumn_DataValue_AfterItem() As Boolean
			Get
				Return mblnAxis_BarOrColumn_DataValue_AfterItem
			End Get
			Set(ByVal value As Boolean)
				mblnAxis_BarOrColumn_DataValue_AfterItem = value
			End Set
		End Property


		''' <summary>
		''' Only the tick interval calculation reads this.
		''' </summary>
		Public Property Axis_Tickmark_Divisions_Max() As Integer
			Get
				Return mintAxis_Tickmark_Divisions_Max
			End Get
			Set(ByVal value As Integer)
				mintAxis_Tickmark_Divisions_Max = value
			End Set

		End Property

#End Region

#Region " X AXIS (Overrides) "

		' X AXIS (Overrides)

		Public ReadOnly Property Axis_X_Width() As Integer
			Get
				' For bar types X is the value axis, so its width is the data width. For column
				' and line types X carries the items, so it is the item width.
				If Not mintAxis_X_Width = Nothing Then
					Return mintAxis_X_Width
				Else
					' Get width of bar
					Select Case ChartType
						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							Return Axis_BarOrColumn_Data_Width
						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							Return Axis_BarOrColumn_Item_Width

						' Pie and doughnut, like any unlisted type, fall through to return 0;
						' unlike Axis_Y_Width there is no throw here.
						Case ChartUserConfig.ChartType.Pie

						Case ChartUserConfig.ChartType.Doughnut

						Case ChartUserConfig.ChartType.Pie3D

						Case ChartUserConfig.ChartType.Doughnut3D
					End Select

					Return Nothing
				End If
			End Get

		End Property

		''' <summary>
		''' Same ownership rule as the title fonts: a different instance disposes the previous one.
		''' </summary>
		Public Property Axis_X_Labels_Font() As Font
			Get
				Return mzAxis_X_Labels_Font
			End Get
			Set(ByVal Value As Font)
				If Not mzAxis_X_Labels_Font Is Value Then
					If Not mzAxis_X_Labels_Font Is Nothing Then
						mzAxis_X_Labels_Font.Dispose()
					End If
					mzAxis_X_Labels_Font = Value
				End If
			End Set
		End Property

		Public Property Axis_X_Tickmark_Style() As eTickmark_Style
			Get
				Return mzAxis_X_Tickmark_Style
			End Get
			Set(ByVal value As eTickmark_Style)
				mzAxis_X_Tickmark_Style = value
			End Set
		End Property

		''' <summary>
		''' Converted on every read from the stored local enum.
		''' </summary>
		Public ReadOnly Property Axis_X_Tickmark_StyleInfra() As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
			Get
				Return Convert_TickmarkStyle(mzAxis_X_Tickmark_Style)
			End Get
		End Property

		Public Property Axis_X_Tickmark_Interval() As Double
			Get
				' A Double compared with Nothing compares with 0.0, so only a non-zero interval
				' counts as set.
				If Not mdblAxis_X_Tickmark_Interval = Nothing Then
					' Has been calculated/manually set
					Return mdblAxis_X_Tickmark_Interval

				Else
					' Gotta be calcd. from scratch
					Select Case ChartType
						' Columns and lines list items along X, so one tick per item.
						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked
							Return 1.0#
						Case ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
							Return 1.0#
						Case ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							Return 1.0#
						Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							' Without data the interval is 0.0, before any helper is called on a
							' Nothing table.
							If mzChartControl.DataTable Is Nothing Then
								Return 0.0#
							End If
							' Stacked 3D bars scale X by the largest column total, measured from
							' zero.
							Return GetTickmarkInterval_MaxMinColumn()
						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked
							If mzChartControl.DataTable Is Nothing Then
								Return 0.0#
							End If
							' 2D bars scale X by the spread of individual values, with
							' Data_ZeroAligned applied.
							Return GetTickmarkInterval_MaxMinValues()

					End Select

					' Reached by pie and doughnut types, and returns 0.0.
					Return Nothing
				End If
			End Get
			Set(ByVal value As Double)
				mdblAxis_X_Tickmark_Interval = value
			End Set
		End Property

		Public Property Axis_X_Labels_ItemFormatString() As String
			Get
				' In VB, a Nothing string compares equal to "", so both an unset field and an
				' assigned empty string fall back to the defaults below.
				If Not mstrAxis_X_Labels_ItemFormatString = "" Then
					' Manually set (or previously automatically set)
					Return mstrAxis_X_Labels_ItemFormatString
				Else
					' Calc. best fit for labels and ticksmarks
					Select Case GroupingLevels
						Case eGroupingLevels.One
							Select Case ChartType
								' Horizontal bars put values on X, so with one grouping level the
								' X labels show the data value.
								Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
									Return "<DATA_VALUE>"
								' Columns and lines put items on X.
								Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
									Return "<ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
									Return "<ITEM_LABEL>"

								Case Else
									Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)

							End Select

						Case eGroupingLevels.Two
							Select Case ChartType
								Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked
									Return "<DATA_VALUE>"
								Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
									Return "<DATA_VALUE>"
								Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked
									' Two-level columns label each X entry with series and item.
									' Axis_BarOrColumn_Item_Width looks for the series token to
									' widen the item.
									Return "<SERIES_LABEL> - <ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
									Return "<SERIES_LABEL> - <ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
									Return "<ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
									Return "<ITEM_LABEL>"

								Case Else
									Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
							End Select

						Case Else
							Throw New UnexpectedEnumValueException(Of eGroupingLevels)(GroupingLevels)

					End Select


				End If
			End Get
			Set(ByVal value As String)
				mstrAxis_X_Labels_ItemFormatString = value
			End Set
		End Property

		''' <summary>
		''' Falls back to GetAxis_XY_Labels_SeriesFormatString, which for two-level 3D types also
		''' replaces the chart's LabelHash as a side effect of this read.
		''' </summary>
		Public Property Axis_X_Labels_SeriesFormatString() As String
			Get
				If Not mstrAxis_X_Labels_SeriesFormatString = "" Then
					Return mstrAxis_X_Labels_SeriesFormatString
				Else
					Return GetAxis_XY_Labels_SeriesFormatString()
				End If
			End Get
			Set(ByVal value As String)
				mstrAxis_X_Labels_SeriesFormatString = value
			End Set
		End Property

		''' <summary>
		''' Stored only.
		''' </summary>
		Public Property Axis_X_Labels_SeriesFormat() As Boolean
			Get
				Return mblnAxis_X_Labels_SeriesFormat
			End Get
			Set(ByVal value As Boolean)
				mblnAxis_X_Labels_SeriesFormat = value
			End Set
		End Property

		Public Property Axis_X_Labels_Orientation_Horizontal() As eBoolean3
			Get
				Return mblnAxis_X_Labels_Orientation_Horizontal
			End Get
			Set(ByVal value As eBoolean3)
				mblnAxis_X_Labels_Orientation_Horizontal = value
			End Set
		End Property

		''' <summary>
		''' Only column and line charts can show the value beside an X label, and only when
		''' Axis_BarOrColumn_DataValue_AfterItem is set.
		''' </summary>
		Public ReadOnly Property Axis_X_Labels_DataValueOnLabel() As Boolean
			Get
				Select Case ChartType
					Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
						Return False
					Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
						Return Axis_BarOrColumn_DataValue_AfterItem
					Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
						Return False
					Case Else
						Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
				End Select

			End Get

		End Property
#End Region

#Region " Y AXIS "

		' Y AXIS

		Public ReadOnly Property Axis_Y_Width() As Integer
			Get
				' Mirror of Axis_X_Width: bars carry items on Y, and columns and lines carry
				' values on Y.
				If Not mintAxis_Y_Width = Nothing Then
					Return mintAxis_Y_Width
				Else
					'Get width of bar
					Select Case ChartType
						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							Return Axis_BarOrColumn_Item_Width
						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							Return Axis_BarOrColumn_Data_Width
						' Pie and doughnut return Nothing, which for Integer is 0.
						Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
							Return Nothing
						' Unlike Axis_X_Width, an unknown chart type throws here instead of
						' returning 0.
						Case Else
							Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
					End Select
				End If
			End Get

		End Property

		''' <summary>
		''' Same ownership rule as the other fonts.
		''' </summary>
		Public Property Axis_Y_Labels_Font() As Font
			Get
				Return mzAxis_Y_Labels_Font
			End Get
			Set(ByVal Value As Font)
				If Not mzAxis_Y_Labels_Font Is Value Then
					If Not mzAxis_Y_Labels_Font Is Nothing Then
						mzAxis_Y_Labels_Font.Dispose()
					End If
					mzAxis_Y_Labels_Font = Value
				End If
			End Set
		End Property

		Public Property Axis_Y_Tickmark_Style() As eTickmark_Style
			Get
				Return mzAxis_Y_Tickmark_Style
			End Get
			Set(ByVal value As eTickmark_Style)
				mzAxis_Y_Tickmark_Style = value
			End Set
		End Property

		Public ReadOnly Property Axis_Y_Tickmark_StyleInfra() As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
			Get
				Return Convert_TickmarkStyle(mzAxis_Y_Tickmark_Style)
			End Get
		End Property

		Public Property Axis_Y_Tickmark_Interval() As Double
			Get
				' Zero means derive; the derived value is returned but not stored.
				If Not mdblAxis_Y_Tickmark_Interval = Nothing Then
					' Has been calculated/manually set
					Return mdblAxis_Y_Tickmark_Interval

				Else
					' Gotta be calcd. from scratch
					Select Case ChartType
						' Bars list items along Y, so one tick per item.
						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							Return 1.0#
						' 2D columns and lines scale Y by the spread of individual values, with
						' zero alignment applied.
						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							If mzChartControl.DataTable Is Nothing Then
								Return 0.0#
							End If
							Return Me.GetTickmarkInterval_MaxMinValues()
						' Stacked 3D columns scale Y by the largest column total.
						Case ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
							If mzChartControl.DataTable Is Nothing Then
								Return 0.0#
							End If
							Return Me.GetTickmarkInterval_MaxMinColumn()

					End Select

					' Pie and doughnut reach this and get 0.0.
					Return Nothing
				End If
			End Get
			Set(ByVal value As Double)
				mdblAxis_Y_Tickmark_Interval = value
			End Set
		End Property

		Public Property Axis_Y_Labels_ItemFormatString() As String
			Get
				' Nothing and "" both select the defaults, as on the X axis.
				If Not mstrAxis_Y_Labels_ItemFormatString = "" Then
					' Manually set (or previously automatically set)
					Return mstrAxis_Y_Labels_ItemFormatString
				Else
					' Calc. best fit for labels and ticksmarks
					Select Case GroupingLevels
						Case eGroupingLevels.One
							Select Case ChartType
								Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked
									Return "<ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
									' One-level 3D bars label Y with the series instead of the
									' item.
									Return "<SERIES_LABEL>"
								Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
									Return "<DATA_VALUE>"
								Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
									Return "<ITEM_LABEL>"

								Case Else
									Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)

							End Select
						Case eGroupingLevels.Two
							Select Case ChartType
								Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked
									' Two-level bars show series and item on Y.
									' Axis_BarOrColumn_Item_Width detects the series token and
									' widens the bar labels.
									Return "<SERIES_LABEL> - <ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
									Return "<SERIES_LABEL> - <ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked
									Return "<DATA_VALUE>"
								Case ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
									Return "<DATA_VALUE>"
								Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
									Return "<ITEM_LABEL>"
								Case ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
									Return "<DATA_VALUE>"

								Case Else
									Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
							End Select

						Case Else
							Throw New UnexpectedEnumValueException(Of eGroupingLevels)(GroupingLevels)

					End Select

				End If
			End Get
			Set(ByVal value As String)
				mstrAxis_Y_Labels_ItemFormatString = value
			End Set

		End Property

		''' <summary>
		''' Shares its default with the X axis, so reading either one can reset LabelHash for
		''' two-level 3D types.
		''' </summary>
		Public Property Axis_Y_Labels_SeriesFormatString() As String
			Get
				If Not mstrAxis_Y_Labels_SeriesFormatString = "" Then
					Return mstrAxis_Y_Labels_SeriesFormatString
				Else
					Return GetAxis_XY_Labels_SeriesFormatString()
				End If
			End Get
			Set(ByVal value As String)
				mstrAxis_Y_Labels_SeriesFormatString = value
			End Set
		End Property

		''' <summary>
		''' Stored only.
		''' </summary>
		Public Property Axis_Y_Labels_SeriesFormat() As Boolean
			Get
				Return mblnAxis_Y_Labels_SeriesFormat
			End Get
			Set(ByVal value As Boolean)
				mblnAxis_Y_Labels_SeriesFormat = value
			End Set
		End Property

		Public Property Axis_Y_Labels_Orientation_Horizontal() As eBoolean3
			Get
				Return mblnAxis_Y_Labels_Orientation_Horizontal
			End Get
			Set(ByVal value As eBoolean3)
				mblnAxis_Y_Labels_Orientation_Horizontal = value
			End Set
		End Property

		''' <summary>
		''' Only bar charts can show the value beside a Y label, and only when
		''' Axis_BarOrColumn_DataValue_AfterItem is set.
		''' </summary>
		Public ReadOnly Property Axis_Y_Labels_DataValueOnLabel() As Boolean
			Get
				Select Case ChartType
					Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
						Return Axis_BarOrColumn_DataValue_AfterItem
					Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D, ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
						Return False
					Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
						Return False
					Case Else
						Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
				End Select

			End Get
		End Property

#End Region

		''' <summary>
		''' 2D, line, pie and doughnut types return "", which the callers pass on as the default
		''' format. Only the four 3D bar/column types reach the category-list logic below.
		''' </summary>
		Public Function GetAxis_XY_Labels_SeriesFormatString() As String
			Select Case ChartType
				Case ChartUserConfig.ChartType.Bar
					Return ""
				Case ChartUserConfig.ChartType.BarStacked
					Return ""
				Case ChartUserConfig.ChartType.Bar3D
					' Jumps past End Select, because the 3D format depends on GroupingLevels
					' instead of ChartType.
					GoTo GetFormat_CatList
				Case ChartUserConfig.ChartType.BarStacked3D
					GoTo GetFormat_CatList

				Case ChartUserConfig.ChartType.Column
					Return ""
				Case ChartUserConfig.ChartType.ColumnStacked
					Return ""
				Case ChartUserConfig.ChartType.Column3D
					GoTo GetFormat_CatList
				Case ChartUserConfig.ChartType.ColumnStacked3D
					GoTo GetFormat_CatList

				Case ChartUserConfig.ChartType.Pie
					Return ""
				Case ChartUserConfig.ChartType.Doughnut
					Return ""

				Case ChartUserConfig.ChartType.Line
					Return ""
				Case ChartUserConfig.ChartType.LineStacked
					Return ""

				Case ChartUserConfig.ChartType.Pie3D
					Return ""
				Case ChartUserConfig.ChartType.Doughnut3D
					Return ""
				Case Else
					Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)

			End Select

' Reachable only by GoTo, since every other case above returns or throws.
GetFormat_CatList:
			Select Case GroupingLevels
				Case eGroupingLevels.One
					' AndAlso stops Columns from being read on a Nothing table. With one level,
					' the series label is the first column's name, or "" when the table has no
					' columns.
					If mzChartControl.DataTable IsNot Nothing AndAlso mzChartControl.DataTable.Columns.Count > 0 Then
						Return mzChartControl.DataTable.Columns(0).ColumnName
					Else
						Return ""
					End If

				Case eGroupingLevels.Two
					' Each call builds a new Hashtable and StackSeriesRenderer and replaces the
					' chart's LabelHash. The returned token's name matches the key added here.
					Dim zHash As New Collections.Hashtable
					zHash.Add("CUSTOM_SERIES_LABEL", New StackSeriesRenderer)
					mzChartControl.UltraChart.LabelHash = zHash
					Return "<CUSTOM_SERIES_LABEL>"

				Case Else
					Throw New UnexpectedEnumValueException(Of eGroupingLevels)(GroupingLevels)
			End Select

		End Function

#End Region

#End Region

#Region " Chart TYPE specific properties "

#Region " PIE / DOUGHNUT Specific "

		''' <summary>
		''' The pie and doughnut label formats and Others thresholds are stored values only, with no
		''' derived default.
		''' </summary>
		Public Property PieChart_Labels_FormatString() As String
			Get
				Return mstrPieChart_Labels_FormatString
			End Get
			Set(ByVal Value As String)
				mstrPieChart_Labels_FormatString = Value
			End Set
		End Property

		Public Property PieChart_OthersCategoryPercent() As Integer
			Get
				Return mintPieChart_OthersCategoryPercent
			End Get
			Set(ByVal Value As Integer)
				mintPieChart_OthersCategoryPercent = Value
			End Set
		End Property

		Public Property DoughnutChart_Labels_FormatString() As String
			Get
				Return mstrDoughnutChart_Labels_FormatString
			End Get
			Set(ByVal Value As String)
				mstrDoughnutChart_Labels_FormatString = Value
			End Set
		End Property

		Public Property DoughnutChart_OthersCategoryPercent() As Integer
			Get
				Return mintDoughnutChart_OthersCategoryPercent
			End Get
			Set(ByVal Value As Integer)
				mintDoughnutChart_OthersCategoryPercent = Value
			End Set
		End Property

#End Region

#End Region

#Region " Tooltips "

		Public Property Tooltips_FormatString() As String
			Get
				' Nothing or "" both select the per-type default below.
				If Not mstrTooltips_FormatString = "" Then
					Return mstrTooltips_FormatString
				Else
					Select Case ChartType

						Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D
							' Bar, column and line types share one default, so they jump to the
							' common block.
							GoTo TooltipsAll

						Case ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
							GoTo TooltipsAll

						Case ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
							GoTo TooltipsAll


						Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
							GoTo TooltipsPie

						Case Else
							Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
					End Select

				End If

' Reached only by GoTo. Both branches return, so execution never falls through into TooltipsPie.
TooltipsAll:
				Select Case GroupingLevels
					Case eGroupingLevels.One
						Return "<SERIES_LABEL> : <DATA_VALUE>"
					Case Else
						' Two-level charts add the item label, because several series share each
						' item.
						Return "<ITEM_LABEL>, <SERIES_LABEL> : <DATA_VALUE>"
				End Select

TooltipsPie:
				' Percent is formatted to one decimal. Example: series "North", 12.34% and value
				' 50 reads "North 12.3%  (50)".
				Return "<SERIES_LABEL> <PERCENT_VALUE:0.0>%  (<DATA_VALUE>)"

			End Get
			Set(ByVal Value As String)
				mstrTooltips_FormatString = Value
			End Set
		End Property

#End Region

#Region " Chart type specific configuration "

		''' <summary>
		''' Both spacing values are stored only.
		''' </summary>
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

#End Region

#Region " Legend "

		Public Property Legend_Visible() As Boolean
			Get
				' Forced
				If mblnLegend_Visible = eBoolean3.True Then Return True
				' An explicit setting wins over the type-based defaults that follow.
				If mblnLegend_Visible = eBoolean3.False Then Return False

				' Use defaults
				Select Case ChartType
					' 2D bars and columns hide the legend by default, while pie, doughnut and 3D
					' bar/column types show it.
					Case ChartUserConfig.ChartType.Bar, ChartUserConfig.ChartType.BarStacked, ChartUserConfig.ChartType.Column, ChartUserConfig.ChartType.ColumnStacked
						Return False
					Case ChartUserConfig.ChartType.Pie, ChartUserConfig.ChartType.Doughnut, ChartUserConfig.ChartType.Pie3D, ChartUserConfig.ChartType.Doughnut3D
						Return True
					Case ChartUserConfig.ChartType.Bar3D, ChartUserConfig.ChartType.BarStacked3D, ChartUserConfig.ChartType.Column3D, ChartUserConfig.ChartType.ColumnStacked3D
						Return True
					Case ChartUserConfig.ChartType.Line, ChartUserConfig.ChartType.LineStacked
						' Lines show a legend only when several series share the items.
						Return GroupingLevels = eGroupingLevels.Two

					Case Else
						Throw New UnexpectedEnumValueException(Of ChartUserConfig.ChartType)(ChartType)
				End Select
			End Get

			Set(ByVal value As Boolean)
				' After any assignment the legend ignores ChartType and GroupingLevels.
				If value = True Then
					mblnLegend_Visible = eBoolean3.True
				Else
					mblnLegend_Visible = eBoolean3.False
				End If
			End Set
		End Property

		''' <summary>
		''' Stored only.
		''' </summary>
		Public Property Legend_SpanPercentage() As Integer
			Get
				Return mintLegend_SpanPercentage
			End Get
			Set(ByVal value As Integer)
				mintLegend_SpanPercentage = value
			End Set
		End Property

#End Region

#Region " Value Label "

		''' <summary>
		''' Stored only.
		''' </summary>
		Public Property ValueOnChart() As Boolean
			Get
				Return mblnValueOnChart
			End Get
			Set(ByVal value As Boolean)
				mblnValueOnChart = value
			End Set
		End Property

#End Region

#End Region

#Region " Tickmark Style Conversion "

		''' <summary>
		''' Maps the two local tick styles onto UltraChart's AxisTickStyle. Anything else throws
		''' ArgumentException.
		''' </summary>
		Private Function Convert_TickmarkStyle(ByVal rzTickmarkStyleInfra As eTickmark_Style) As Infragistics.UltraChart.Shared.Styles.AxisTickStyle
			Select Case rzTickmarkStyleInfra
				Case eTickmark_Style.DataInterval
					Return Infragistics.UltraChart.Shared.Styles.AxisTickStyle.DataInterval
				Case eTickmark_Style.Percentage
					Return Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Percentage
				Case Else
					Throw New ArgumentException("Invalid argument value: " & rzTickmarkStyleInfra, "rzTickmarkStyleInfra")
			End Select
		End Function

#End Region

#Region " Tickmark / Axis Interval calc "

#Region " MaxMinValues "

		''' <summary>
		''' The data's min and max give the range. Example: min 300, max 480 with zero alignment
		''' gives range 480 and interval 50; without zero alignment the range is 180 and the
		''' interval 20.
		''' </summary>
		Private Function GetTickmarkInterval_MaxMinValues() As Double
			' Long holds whole values, so the range and the interval are computed on integers.
			Dim lngMin As Long
			Dim lngMax As Long

			' Get range data
			DataSetHelper.FindMinAndMaxValues(mzChartControl.DataTable, lngMin, lngMax)

			'Stacked graps must include zero in the scale
			If Data_ZeroAligned = True Then lngMin = Math.Min(lngMin, 0)

			' Get maximum data range
			Dim lngRange As Long = lngMax - lngMin

			' A negative minimum is kept as is, so the range spans both signs.
			Return GetTickmarkInterval(lngRange, Axis_Tickmark_Divisions_Max)
		End Function

		''' <summary>
		''' Only the maximum column total is passed on, so the range always runs from zero to the
		''' largest total.
		''' </summary>
		Private Function GetTickmarkInterval_MaxMinColumn() As Double
			Dim lngMin As Long
			Dim lngMax As Long

			' Get range data
			DataSetHelper.FindMinAndMaxColumnTotal(mzChartControl.DataTable, lngMin, lngMax)

			' Get maximum data range
			Return GetTickmarkInterval(lngMax, Axis_Tickmark_Divisions_Max)
		End Function

		''' <summary>
		''' Scales the range down by ten until it is at most 100, then picks the smallest step among
		''' 1, 2, 5, 10, 25 and 50 whose tick count fits, otherwise 100. The step is then scaled
		''' back up.
		''' </summary>
		Private Function GetTickmarkInterval(ByVal rlngRange As Long, ByVal rintMaxDivisions As Integer) As Double
			' Assumed: 100 is OK as it's using width of bars
			Dim zIncFactor As Double
			' Working copy of the range that the loop divides while zIncFactor counts the powers
			' of ten removed.
			Dim dblRange As Double

			' Get the maximum range
			dblRange = rlngRange

			' Get resulting multiplier
			' - For ranges greater than 100 make this possible.
			Do While dblRange > 100
				' Example: 2350 becomes 235 and then 23.5, with zIncFactor 2.
				dblRange /= 10
				zIncFactor += 1
			Loop

			' Get available divisions
			Dim intDevisions_Every1 As Integer = CInt(Math.Ceiling(dblRange / 1))
			' Ceiling counts a partial final division as a full tick. Example: 23.5 / 2 = 11.75
			' gives 12.
			Dim intDevisions_Every2 As Integer = CInt(Math.Ceiling(dblRange / 2))
			Dim intDevisions_Every5 As Integer = CInt(Math.Ceiling(dblRange / 5))
			Dim intDevisions_Every10 As Integer = CInt(Math.Ceiling(dblRange / 10))
			Dim intDevisions_Every25 As Integer = CInt(Math.Ceiling(dblRange / 25))
			Dim intDevisions_Every50 As Integer = CInt(Math.Ceiling(dblRange / 50))

			Dim dblResult As Double
			' The first case that holds wins, so the finest step within the limit is chosen. For
			' 23.5 with limit 10, step 1 needs 24 ticks and step 2 needs 12, while step 5 needs 5,
			' so the step is 5, giving 5 × 100 = 500.
			Select Case True
				Case intDevisions_Every1 <= rintMaxDivisions
					' A range of zero or less gives 0 or a negative count, which always fits, so
					' the result is 1.
					dblResult = 1
				Case intDevisions_Every2 <= rintMaxDivisions
					dblResult = 2
				Case intDevisions_Every5 <= rintMaxDivisions
					dblResult = 5
				Case intDevisions_Every10 <= rintMaxDivisions
					dblResult = 10
				Case intDevisions_Every25 <= rintMaxDivisions
					dblResult = 25
				Case intDevisions_Every50 <= rintMaxDivisions
					dblResult = 50
				Case Else
					' Reached only when the limit is below every count. After scaling, step 10
					' needs at most 10 ticks, so this needs a limit under 10.
					dblResult = 100
			End Select

			' Get interval value
			dblResult = dblResult * (10 ^ zIncFactor)

			' Example: a range of 80 with limit 10 keeps zIncFactor at 0, and step 10 gives 8
			' ticks, so the result is 10.
			Return dblResult

		End Function

#End Region ' MaxMinValues
#End Region ' Tickmark / Axis Interval calc

#Region "IDisposable Support"

		''' <summary>
		''' Set after the first Dispose call, so a second call does not dispose the fonts again.
		''' </summary>
		Private disposedValue As Boolean ' To detect redundant calls

		' IDisposable
		Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
			' The fonts are released only on the first call with disposing True. The chart control
			' is left alone, because this class does not own it.
			If Not Me.disposedValue Then
				If disposing Then
					If mzTitleTop_Font IsNot Nothing Then
						mzTitleTop_Font.Dispose()
					End If
					If mzTitleBottom_Font IsNot Nothing Then
						mzTitleBottom_Font.Dispose()
					End If
					If mzAxis_X_Labels_Font IsNot Nothing Then
						mzAxis_X_Labels_Font.Dispose()
					End If
					If mzAxis_Y_Labels_Font IsNot Nothing Then
						mzAxis_Y_Labels_Font.Dispose()
					End If
				End If

			End If
			' Set even when disposing is False, so a later Dispose(True) will not release the
			' fonts.
			Me.disposedValue = True
		End Sub

		' This code added by Visual Basic to correctly implement the disposable pattern.
		Public Overloads Sub Dispose() Implements IDisposable.Dispose
			' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
			Dispose(True)
		End Sub

#End Region

	End Class

End Namespace
