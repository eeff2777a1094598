' Stands in for Infragistics.Win.UltraWinChart.UltraChart: draws column, bar, line and pie charts
' (stacked, doughnut and 3D types drawn flat) from its bound table with GDI+, with titles, legend,
' axes, tooltips, a data-click event, printing, saving and copying as a picture.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports Infragistics.UltraChart.Resources
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Events
Imports Infragistics.UltraChart.Shared.Styles

Namespace Win.UltraWinChart

    Public Class UltraChart
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly mzHits As New List(Of Hit)
        Private ReadOnly mzToolTip As New ToolTip
        Private mstrLastTip As String = ""
        Private mintInit As Integer

        Public Event ChartDataClicked As ChartDataClickedEventHandler

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
            Data = New DataAppearance(Me)
        End Sub

#Region "Properties"
        Public Property ChartType As ChartType = ChartType.ColumnChart
        Public ReadOnly Property Axis As New AxisAppearance
        Public ReadOnly Property BarChart As BarChartAppearance = New BarChart3DAppearance
        Public ReadOnly Property PieChart As New PieChartAppearance
        Public ReadOnly Property Border As New BorderAppearance
        Public ReadOnly Property ColorModel As New ColorAppearance
        Public ReadOnly Property Data As DataAppearance
        Public ReadOnly Property Legend As New LegendAppearance
        Public ReadOnly Property TitleTop As New TitleAppearance
        Public ReadOnly Property TitleBottom As New TitleAppearance With {.Visible = False}
        Public ReadOnly Property Tooltips As New TooltipsAppearance
        ''' <summary>Renderers of custom label tokens: key = token name, value = IRenderLabel.</summary>
        Public Property LabelHash As Hashtable

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mintInit += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mintInit = Math.Max(0, mintInit - 1)
            Invalidate()
        End Sub
#End Region

#Region "Data"
        ''' <summary>The bound table as categories (rows) by series (numeric columns), or swapped.</summary>
        Private Class ChartTable
            Public Categories As New List(Of String)
            Public Series As New List(Of String)
            Public Values As Double(,)
            Public TableRow As Func(Of Integer, Integer, Integer)
            Public TableColumn As Func(Of Integer, Integer, Integer)
            Public LabelColumn As Integer = -1
            Public NumericColumns As New List(Of Integer)
            Public Table As DataTable
        End Class

        Private Function SourceTable() As DataTable
            Dim loSource As Object = Data.DataSource
            If TypeOf loSource Is DataSet AndAlso DirectCast(loSource, DataSet).Tables.Count > 0 Then Return DirectCast(loSource, DataSet).Tables(0)
            If TypeOf loSource Is DataView Then Return DirectCast(loSource, DataView).ToTable
            Return TryCast(loSource, DataTable)
        End Function

        Private Shared Function IsNumericType(ByVal rzType As Type) As Boolean
            Select Case Type.GetTypeCode(rzType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>A numeric column, or one (not the first) whose every value reads as a number.</summary>
        Private Shared Function IsNumericColumn(ByVal rzTable As DataTable, ByVal rintColumn As Integer) As Boolean
            If IsNumericType(rzTable.Columns(rintColumn).DataType) Then Return True
            If rintColumn = 0 Then Return False
            Dim ldblValue As Double
            For Each lzRow As DataRow In rzTable.Rows
                If Not IsDBNull(lzRow(rintColumn)) AndAlso Not Double.TryParse(Convert.ToString(lzRow(rintColumn)), ldblValue) Then Return False
            Next
            Return True
        End Function

        Private Function BuildTable() As ChartTable
            Dim lzTable As DataTable = SourceTable()
            If lzTable Is Nothing OrElse lzTable.Rows.Count = 0 Then Return Nothing
            Dim lzData As New ChartTable With {.Table = lzTable}
            For lintColumn As Integer = 0 To lzTable.Columns.Count - 1
                If IsNumericColumn(lzTable, lintColumn) Then
                    lzData.NumericColumns.Add(lintColumn)
                ElseIf lzData.LabelColumn < 0 Then
                    lzData.LabelColumn = lintColumn
                End If
            Next
            If lzData.NumericColumns.Count = 0 Then Return Nothing
            Dim lzRowLabels As New List(Of String)
            For lintRow As Integer = 0 To lzTable.Rows.Count - 1
                lzRowLabels.Add(If(lzData.LabelColumn < 0, CStr(lintRow + 1), Convert.ToString(lzTable.Rows(lintRow)(lzData.LabelColumn))))
            Next
            Dim lzColumnLabels As List(Of String) = lzData.NumericColumns.ConvertAll(Function(c) lzTable.Columns(c).ColumnName)
            Dim lblnSwap As Boolean = Data.SwapRowsAndColumns
            lzData.Categories = If(lblnSwap, lzColumnLabels, lzRowLabels)
            lzData.Series = If(lblnSwap, lzRowLabels, lzColumnLabels)
            lzData.TableRow = Function(c, s) If(lblnSwap, s, c)
            lzData.TableColumn = Function(c, s) lzData.NumericColumns(If(lblnSwap, c, s))
            ReDim lzData.Values(lzData.Categories.Count - 1, lzData.Series.Count - 1)
            For lintCategory As Integer = 0 To lzData.Categories.Count - 1
                For lintSeries As Integer = 0 To lzData.Series.Count - 1
                    Dim loValue As Object = lzTable.Rows(lzData.TableRow(lintCategory, lintSeries))(lzData.TableColumn(lintCategory, lintSeries))
                    lzData.Values(lintCategory, lintSeries) = If(IsDBNull(loValue), 0.0, Convert.ToDouble(loValue))
                Next
            Next
            Return lzData
        End Function
#End Region

#Region "Labels and colours"
        Private Shared ReadOnly mzTokens As New Regex("<([A-Z_]+)(?::([^>]*))?>")

        ''' <summary>Replaces &lt;ITEM_LABEL&gt;, &lt;SERIES_LABEL&gt;, &lt;DATA_VALUE[:fmt]&gt;, &lt;PERCENT_VALUE[:fmt]&gt; and LabelHash tokens.</summary>
        Private Function FormatLabel(ByVal rstrFormat As String, ByVal rstrItem As String, ByVal rstrSeries As String, ByVal rdblValue As Double, ByVal rdblPercent As Double, ByVal rintRow As Integer, ByVal rintColumn As Integer) As String
            If String.IsNullOrEmpty(rstrFormat) Then Return ""
            Return mzTokens.Replace(rstrFormat,
                Function(m As Match) As String
                    Dim lstrFormat As String = m.Groups(2).Value
                    Select Case m.Groups(1).Value
                        Case "ITEM_LABEL" : Return rstrItem
                        Case "SERIES_LABEL" : Return rstrSeries
                        Case "DATA_VALUE" : Return rdblValue.ToString(If(lstrFormat = "", "0.##", lstrFormat))
                        Case "PERCENT_VALUE" : Return rdblPercent.ToString(If(lstrFormat = "", "0.##", lstrFormat))
                        Case "DATA_ROW" : Return CStr(rintRow)
                        Case "DATA_COLUMN" : Return CStr(rintColumn)
                    End Select
                    Dim lzRenderer As IRenderLabel = If(LabelHash Is Nothing, Nothing, TryCast(LabelHash(m.Groups(1).Value), IRenderLabel))
                    If lzRenderer Is Nothing Then Return m.Value
                    Dim lzContext As New Hashtable From {{"ITEM_LABEL", rstrItem}, {"SERIES_LABEL", rstrSeries}, {"DATA_VALUE", rdblValue}, {"DATA_ROW", rintRow}, {"DATA_COLUMN", rintColumn}}
                    Return lzRenderer.ToString(lzContext)
                End Function)
        End Function

        Private Shared ReadOnly mzDefaultPalette As Color() = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple, Color.Goldenrod,
            Color.LightSeaGreen, Color.Chocolate, Color.CornflowerBlue, Color.OliveDrab, Color.HotPink, Color.SlateGray}

        ''' <summary>Colour of entry i of n under the colour model; rdblShare (0..1) places data-value models.</summary>
        Private Function EntryColor(ByVal rintIndex As Integer, ByVal rintCount As Integer, ByVal rdblShare As Double) As Color
            Dim lzPalette As Color() = If(ColorModel.CustomPalette IsNot Nothing AndAlso ColorModel.CustomPalette.Length > 0, ColorModel.CustomPalette, mzDefaultPalette)
            Dim lzColor As Color
            Select Case ColorModel.ModelStyle
                Case ColorModels.LinearRange
                    lzColor = Blend(lzPalette(0), lzPalette(lzPalette.Length - 1), If(rintCount <= 1, 0, rintIndex / (rintCount - 1)))
                Case ColorModels.DataValueCustomLinear, ColorModels.DataValueLinearRange
                    lzColor = Blend(lzPalette(0), lzPalette(lzPalette.Length - 1), rdblShare)
                Case ColorModels.PureRandom, ColorModels.CustomRandom, ColorModels.LinearRandom
                    Dim lzRandom As New Random(rintIndex * 7919 + 17)
                    lzColor = If(ColorModel.ModelStyle = ColorModels.PureRandom, Color.FromArgb(lzRandom.Next(40, 220), lzRandom.Next(40, 220), lzRandom.Next(40, 220)), lzPalette(lzRandom.Next(lzPalette.Length)))
                Case Else
                    lzColor = lzPalette(rintIndex Mod lzPalette.Length)
            End Select
            Return Color.FromArgb(ColorModel.AlphaLevel, lzColor)
        End Function

        Private Shared Function Blend(ByVal rzFrom As Color, ByVal rzTo As Color, ByVal rdblShare As Double) As Color
            rdblShare = Math.Max(0, Math.Min(1, rdblShare))
            Return Color.FromArgb(CInt(rzFrom.R + (CInt(rzTo.R) - rzFrom.R) * rdblShare), CInt(rzFrom.G + (CInt(rzTo.G) - rzFrom.G) * rdblShare), CInt(rzFrom.B + (CInt(rzTo.B) - rzFrom.B) * rdblShare))
        End Function

        Private Sub FillShape(ByVal rzGraphics As Graphics, ByVal rzColor As Color, ByVal rzPath As GraphicsPath)
            If ColorModel.ModelStyle <> ColorModels.Wireframe Then
                Using lzBrush As New SolidBrush(rzColor)
                    rzGraphics.FillPath(lzBrush, rzPath)
                End Using
            End If
            Using lzPen As New Pen(If(ColorModel.ModelStyle = ColorModels.Wireframe, Color.FromArgb(255, rzColor), Color.FromArgb(120, Color.Black)))
                rzGraphics.DrawPath(lzPen, rzPath)
            End Using
        End Sub

        Private Shared Sub DrawText(ByVal rzGraphics As Graphics, ByVal rstrText As String, ByVal rzFont As Font, ByVal rzColor As Color, ByVal rzRect As RectangleF, ByVal reH As StringAlignment, ByVal reV As StringAlignment, ByVal rblnVertical As Boolean)
            Using lzBrush As New SolidBrush(rzColor), lzFormat As New StringFormat With {.Alignment = reH, .LineAlignment = reV, .Trimming = StringTrimming.EllipsisCharacter}
                If rblnVertical Then
                    Dim lzState As GraphicsState = rzGraphics.Save
                    rzGraphics.TranslateTransform(rzRect.Left, rzRect.Bottom)
                    rzGraphics.RotateTransform(-90)
                    rzGraphics.DrawString(rstrText, rzFont, lzBrush, New RectangleF(0, 0, rzRect.Height, rzRect.Width), lzFormat)
                    rzGraphics.Restore(lzState)
                Else
                    rzGraphics.DrawString(rstrText, rzFont, lzBrush, rzRect, lzFormat)
                End If
            End Using
        End Sub
#End Region

#Region "Drawing"
        Private Class Hit
            Public Path As GraphicsPath
            Public Row As Integer
            Public Column As Integer
            Public Value As Double
            Public Percent As Double
            Public Item As String
            Public Series As String
        End Class

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mintInit > 0 Then Return
            mzHits.Clear()
            Render(e.Graphics, ClientRectangle, True)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        Private Sub Render(ByVal rzGraphics As Graphics, ByVal rzBounds As Rectangle, ByVal rblnRecordHits As Boolean)
            rzGraphics.SmoothingMode = SmoothingMode.AntiAlias
            rzGraphics.Clear(BackColor)
            Dim lzArea As Rectangle = rzBounds
            If Border.Thickness > 0 Then
                Using lzPen As New Pen(Border.Color, Border.Thickness)
                    rzGraphics.DrawRectangle(lzPen, New Rectangle(lzArea.X, lzArea.Y, lzArea.Width - Border.Thickness, lzArea.Height - Border.Thickness))
                End Using
                lzArea.Inflate(-Border.Thickness - 2, -Border.Thickness - 2)
            End If
            lzArea = DrawTitle(rzGraphics, TitleTop, lzArea, True)
            lzArea = DrawTitle(rzGraphics, TitleBottom, lzArea, False)
            Dim lzData As ChartTable = BuildTable()
            If lzData Is Nothing OrElse lzArea.Width < 20 OrElse lzArea.Height < 20 Then Return
            Dim lzHits As List(Of Hit) = If(rblnRecordHits, mzHits, New List(Of Hit))
            Select Case ChartType
                ' PieChart3D and DoughnutChart3D are drawn as flat pies and rings in this stub,
                ' unlike Infragistics, which draws them in three dimensions.
                Case ChartType.PieChart, ChartType.PieChart3D, ChartType.DoughnutChart, ChartType.DoughnutChart3D
                    DrawPie(rzGraphics, lzData, lzArea, lzHits)
                Case Else
                    DrawAxisChart(rzGraphics, lzData, lzArea, lzHits)
            End Select
        End Sub

        Private Function DrawTitle(ByVal rzGraphics As Graphics, ByVal rzTitle As TitleAppearance, ByVal rzArea As Rectangle, ByVal rblnTop As Boolean) As Rectangle
            If Not rzTitle.Visible OrElse String.IsNullOrEmpty(rzTitle.Text) Then Return rzArea
            Dim lintHeight As Integer = Math.Max(rzTitle.Extent, CInt(rzTitle.Font.GetHeight(rzGraphics)) + 2)
            Dim lzRect As New Rectangle(rzArea.Left, If(rblnTop, rzArea.Top, rzArea.Bottom - lintHeight), rzArea.Width, lintHeight)
            DrawText(rzGraphics, rzTitle.Text, rzTitle.Font, rzTitle.FontColor, lzRect, rzTitle.HorizontalAlign, StringAlignment.Center, False)
            Dim lintUsed As Integer = lintHeight + If(rblnTop, rzTitle.Margins.Bottom, rzTitle.Margins.Top)
            Return New Rectangle(rzArea.Left, If(rblnTop, rzArea.Top + lintUsed, rzArea.Top), rzArea.Width, Math.Max(0, rzArea.Height - lintUsed))
        End Function

        ''' <summary>Draws the legend on the right and returns what is left of the area.</summary>
        Private Function DrawLegend(ByVal rzGraphics As Graphics, ByVal rzArea As Rectangle, ByVal rzLabels As List(Of String)) As Rectangle
            If Not Legend.Visible OrElse rzLabels.Count = 0 Then Return rzArea
            Dim lintWidth As Integer = rzArea.Width * Math.Max(5, Math.Min(80, Legend.SpanPercentage)) \ 100
            Dim lintLine As Integer = CInt(Legend.Font.GetHeight(rzGraphics)) + 4
            For lintIndex As Integer = 0 To rzLabels.Count - 1
                Dim lintTop As Integer = rzArea.Top + lintIndex * lintLine
                If lintTop + lintLine > rzArea.Bottom Then Exit For
                Dim lzBox As New Rectangle(rzArea.Right - lintWidth + 4, lintTop + 2, lintLine - 6, lintLine - 6)
                Using lzBrush As New SolidBrush(EntryColor(lintIndex, rzLabels.Count, If(rzLabels.Count <= 1, 0, lintIndex / (rzLabels.Count - 1))))
                    rzGraphics.FillRectangle(lzBrush, lzBox)
                End Using
                rzGraphics.DrawRectangle(Pens.Gray, lzBox)
                DrawText(rzGraphics, rzLabels(lintIndex), Legend.Font, Color.Black, New RectangleF(lzBox.Right + 4, lintTop, lintWidth - lzBox.Width - 10, lintLine), StringAlignment.Near, StringAlignment.Center, False)
            Next
            Return New Rectangle(rzArea.Left, rzArea.Top, rzArea.Width - lintWidth, rzArea.Height)
        End Function

        Private Sub DrawPie(ByVal rzGraphics As Graphics, ByVal rzData As ChartTable, ByVal rzArea As Rectangle, ByVal rzHits As List(Of Hit))
            Dim lzTable As DataTable = rzData.Table
            Dim lintColumn As Integer = PieChart.ColumnIndex
            If lintColumn < 0 OrElse lintColumn >= lzTable.Columns.Count OrElse Not rzData.NumericColumns.Contains(lintColumn) Then lintColumn = rzData.NumericColumns(0)
            Dim lzSlices As New List(Of Hit)
            Dim ldblTotal As Double = 0
            For lintRow As Integer = 0 To lzTable.Rows.Count - 1
                Dim loValue As Object = lzTable.Rows(lintRow)(lintColumn)
                Dim ldblValue As Double = If(IsDBNull(loValue), 0, Math.Abs(Convert.ToDouble(loValue)))
                ldblTotal += ldblValue
                Dim lstrLabel As String = If(rzData.LabelColumn < 0, CStr(lintRow + 1), Convert.ToString(lzTable.Rows(lintRow)(rzData.LabelColumn)))
                lzSlices.Add(New Hit With {.Row = lintRow, .Column = lintColumn, .Value = ldblValue, .Item = lstrLabel, .Series = lstrLabel})
            Next
            If ldblTotal <= 0 Then Return
            Dim lzOthers As New Hit With {.Row = -1, .Column = lintColumn, .Item = PieChart.OthersCategoryText, .Series = PieChart.OthersCategoryText}
            For Each lzSlice As Hit In lzSlices.ToArray
                lzSlice.Percent = lzSlice.Value * 100 / ldblTotal
                If lzSlice.Percent < PieChart.OthersCategoryPercent Then
                    lzOthers.Value += lzSlice.Value
                    lzSlices.Remove(lzSlice)
                End If
            Next
            If lzOthers.Value > 0 Then
                lzOthers.Percent = lzOthers.Value * 100 / ldblTotal
                lzSlices.Add(lzOthers)
            End If
            Dim lzArea As Rectangle = DrawLegend(rzGraphics, rzArea, lzSlices.ConvertAll(Function(s) s.Item))
            Dim lintLabelRoom As Integer = If(PieChart.Labels.Visible, 70, 10)
            Dim lintDiameter As Integer = CInt((Math.Min(lzArea.Width, lzArea.Height) - 2 * lintLabelRoom) * Math.Max(10, Math.Min(100, PieChart.RadiusFactor)) / 100)
            If lintDiameter < 10 Then lintDiameter = Math.Max(10, Math.Min(lzArea.Width, lzArea.Height) - 10)
            Dim lzPie As New Rectangle(lzArea.Left + (lzArea.Width - lintDiameter) \ 2, lzArea.Top + (lzArea.Height - lintDiameter) \ 2, lintDiameter, lintDiameter)
            Dim lblnDoughnut As Boolean = ChartType = ChartType.DoughnutChart OrElse ChartType = ChartType.DoughnutChart3D
            Dim lsngStart As Single = -90
            For lintIndex As Integer = 0 To lzSlices.Count - 1
                Dim lzSlice As Hit = lzSlices(lintIndex)
                Dim lsngSweep As Single = CSng(lzSlice.Value * 360 / ldblTotal)
                lzSlice.Path = New GraphicsPath
                If lsngSweep >= 359.99 Then lzSlice.Path.AddEllipse(lzPie) Else lzSlice.Path.AddPie(lzPie, lsngStart, lsngSweep)
                If lblnDoughnut Then
                    Dim lzHole As Rectangle = lzPie
                    lzHole.Inflate(-lintDiameter \ 4, -lintDiameter \ 4)
                    lzSlice.Path.AddEllipse(lzHole)
                    lzSlice.Path.FillMode = FillMode.Alternate
                End If
                FillShape(rzGraphics, EntryColor(lintIndex, lzSlices.Count, lzSlice.Percent / 100), lzSlice.Path)
                If PieChart.Labels.Visible Then
                    Dim ldblMiddle As Double = (lsngStart + lsngSweep / 2) * Math.PI / 180
                    Dim lsngRadius As Single = lintDiameter / 2.0F + 8
                    Dim lzCentre As New PointF(lzPie.Left + lintDiameter / 2.0F, lzPie.Top + lintDiameter / 2.0F)
                    Dim lzAt As New PointF(CSng(lzCentre.X + Math.Cos(ldblMiddle) * lsngRadius), CSng(lzCentre.Y + Math.Sin(ldblMiddle) * lsngRadius))
                    Dim lstrText As String = FormatLabel(PieChart.Labels.FormatString, lzSlice.Item, lzSlice.Series, lzSlice.Value, lzSlice.Percent, lzSlice.Row, lzSlice.Column)
                    Dim lzSize As SizeF = rzGraphics.MeasureString(lstrText, PieChart.Labels.Font)
                    Dim lsngX As Single = If(Math.Cos(ldblMiddle) >= 0, lzAt.X, lzAt.X - lzSize.Width)
                    DrawText(rzGraphics, lstrText, PieChart.Labels.Font, Color.Black, New RectangleF(lsngX, lzAt.Y - lzSize.Height / 2, lzSize.Width + 2, lzSize.Height), StringAlignment.Near, StringAlignment.Center, False)
                End If
                If lzSlice.Row >= 0 Then rzHits.Add(lzSlice)
                lsngStart += lsngSweep
            Next
        End Sub

        ''' <summary>Tick step for the value range: the axis's interval or percentage, else a round step.</summary>
        Private Shared Function TickStep(ByVal rzAxis As AxisItem, ByVal rdblRange As Double) As Double
            Dim ldblStep As Double = 0
            If rzAxis.TickmarkStyle = AxisTickStyle.DataInterval AndAlso rzAxis.TickmarkInterval > 0 Then ldblStep = rzAxis.TickmarkInterval
            If rzAxis.TickmarkStyle = AxisTickStyle.Percentage AndAlso rzAxis.TickmarkInterval > 0 Then ldblStep = rdblRange * rzAxis.TickmarkInterval / 100
            If ldblStep <= 0 OrElse rdblRange / ldblStep > 50 Then
                Dim ldblRaw As Double = rdblRange / 8
                Dim ldblPower As Double = Math.Pow(10, Math.Floor(Math.Log10(ldblRaw)))
                ldblStep = ldblPower * If(ldblRaw / ldblPower > 5, 10, If(ldblRaw / ldblPower > 2, 5, If(ldblRaw / ldblPower > 1, 2, 1)))
            End If
            Return ldblStep
        End Function

        Private Sub DrawAxisChart(ByVal rzGraphics As Graphics, ByVal rzData As ChartTable, ByVal rzArea As Rectangle, ByVal rzHits As List(Of Hit))
            ' The 3D bar and column types get the same flat rectangles as their 2D types in this
            ' stub, where Infragistics draws them as 3D solids.
            Dim lblnBar As Boolean = ChartType = ChartType.BarChart OrElse ChartType = ChartType.BarChart3D OrElse ChartType = ChartType.StackBarChart OrElse ChartType = ChartType.StackBarChart3D
            ' An area chart is drawn here as a line with point markers and no filled area, unlike
            ' Infragistics, which fills the area under the line.
            Dim lblnLine As Boolean = ChartType = ChartType.LineChart OrElse ChartType = ChartType.StackLineChart OrElse ChartType = ChartType.AreaChart
            Dim lblnStack As Boolean = ChartType = ChartType.StackBarChart OrElse ChartType = ChartType.StackBarChart3D OrElse ChartType = ChartType.StackColumnChart OrElse ChartType = ChartType.StackColumnChart3D OrElse ChartType = ChartType.StackLineChart
            Dim lintCategories As Integer = rzData.Categories.Count
            Dim lintSeries As Integer = rzData.Series.Count
            Dim lblnBySeries As Boolean = lintSeries > 1 OrElse lblnStack OrElse lblnLine
            Dim lblnEachBar As Boolean = lintSeries > 1 AndAlso Not lblnStack AndAlso Not lblnLine
            Dim lzArea As Rectangle = DrawLegend(rzGraphics, rzArea, If(lblnBySeries, rzData.Series, rzData.Categories))
            ' Value range
            Dim ldblMin As Double = Double.MaxValue, ldblMax As Double = Double.MinValue
            For lintCategory As Integer = 0 To lintCategories - 1
                Dim ldblPositive As Double = 0, ldblNegative As Double = 0
                For lintS As Integer = 0 To lintSeries - 1
                    Dim ldblValue As Double = rzData.Values(lintCategory, lintS)
                    If lblnStack Then
                        If ldblValue >= 0 Then ldblPositive += ldblValue Else ldblNegative += ldblValue
                    Else
                        ldblMin = Math.Min(ldblMin, ldblValue) : ldblMax = Math.Max(ldblMax, ldblValue)
                    End If
                Next
                If lblnStack Then ldblMin = Math.Min(ldblMin, ldblNegative) : ldblMax = Math.Max(ldblMax, ldblPositive)
            Next
            If Data.ZeroAligned OrElse lblnStack Then ldblMin = Math.Min(0, ldblMin) : ldblMax = Math.Max(0, ldblMax)
            If ldblMax - ldblMin < 0.000001 Then ldblMax = ldblMin + 1
            Dim lzValueAxis As AxisItem = If(lblnBar, Axis.X, Axis.Y)
            Dim lzItemAxis As AxisItem = If(lblnBar, Axis.Y, Axis.X)
            Dim ldblStep As Double = TickStep(lzValueAxis, ldblMax - ldblMin)
            ldblMax = Math.Ceiling(ldblMax / ldblStep - 0.000001) * ldblStep
            ldblMin = Math.Floor(ldblMin / ldblStep + 0.000001) * ldblStep
            ' Plot area: left axis band and bottom axis band
            Dim lintLeft As Integer = Math.Max(20, Math.Min(Axis.Y.Extent, lzArea.Width \ 2))
            Dim lintBottom As Integer = Math.Max(20, Math.Min(Axis.X.Extent, lzArea.Height \ 2))
            Dim lzPlot As New Rectangle(lzArea.Left + lintLeft, lzArea.Top + 4, lzArea.Width - lintLeft - 8, lzArea.Height - lintBottom - 4)
            If lzPlot.Width < 10 OrElse lzPlot.Height < 10 Then Return
            Dim lzToPixel As Func(Of Double, Single) =
                Function(v) If(lblnBar, CSng(lzPlot.Left + (v - ldblMin) / (ldblMax - ldblMin) * lzPlot.Width), CSng(lzPlot.Bottom - (v - ldblMin) / (ldblMax - ldblMin) * lzPlot.Height))
            ' Grid lines and value labels
            Dim lzValueLabels As AxisLabelAppearance = lzValueAxis.Labels
            Dim lintTicks As Integer = CInt(Math.Round((ldblMax - ldblMin) / ldblStep))
            For lintTick As Integer = 0 To lintTicks
                Dim ldblValue As Double = ldblMin + lintTick * ldblStep
                Dim lsngAt As Single = lzToPixel(ldblValue)
                Dim lstrText As String = FormatLabel(If(lzValueLabels.ItemFormatString.Contains("DATA_VALUE"), lzValueLabels.ItemFormatString, "<DATA_VALUE>"), "", "", ldblValue, 0, -1, -1)
                If lblnBar Then
                    rzGraphics.DrawLine(Pens.Gainsboro, lsngAt, lzPlot.Top, lsngAt, lzPlot.Bottom)
                    DrawText(rzGraphics, lstrText, lzValueLabels.Font, lzValueLabels.FontColor, New RectangleF(lsngAt - 40, lzPlot.Bottom + 2, 80, lintBottom - 4), StringAlignment.Center, StringAlignment.Near, lzValueLabels.Orientation = TextOrientation.VerticalLeftFacing)
                Else
                    rzGraphics.DrawLine(Pens.Gainsboro, lzPlot.Left, lsngAt, lzPlot.Right, lsngAt)
                    DrawText(rzGraphics, lstrText, lzValueLabels.Font, lzValueLabels.FontColor, New RectangleF(lzArea.Left, lsngAt - 8, lintLeft - 4, 16), StringAlignment.Far, StringAlignment.Center, False)
                End If
            Next
            ' Bars, columns or lines
            Dim lsngBand As Single = CSng(If(lblnBar, lzPlot.Height, lzPlot.Width) / lintCategories)
            Dim lintSpacing As Integer = If(TypeOf BarChart Is BarChart3DAppearance, DirectCast(BarChart, BarChart3DAppearance).BarSpacing, 0)
            Dim lsngGap As Single = Math.Min(lsngBand / 3, Math.Max(2, BarChart.SeriesSpacing * 4))
            Dim lzPrevious(lintSeries - 1) As PointF
            Dim lzItemLabels As AxisLabelAppearance = lzItemAxis.Labels
            For lintCategory As Integer = 0 To lintCategories - 1
                Dim lsngStart As Single = If(lblnBar, lzPlot.Top, lzPlot.Left) + lintCategory * lsngBand
                Dim ldblPositive As Double = 0, ldblNegative As Double = 0, ldblCategoryTotal As Double = 0
                For lintS As Integer = 0 To lintSeries - 1
                    Dim ldblValue As Double = rzData.Values(lintCategory, lintS)
                    ldblCategoryTotal += ldblValue
                    Dim ldblFrom As Double = If(ldblMin > 0, ldblMin, If(ldblMax < 0, ldblMax, 0))
                    Dim ldblTo As Double = ldblValue
                    If lblnStack Then
                        If ldblValue >= 0 Then ldblFrom = ldblPositive : ldblPositive += ldblValue : ldblTo = ldblPositive Else ldblFrom = ldblNegative : ldblNegative += ldblValue : ldblTo = ldblNegative
                    End If
                    Dim lzColor As Color = If(lblnBySeries, EntryColor(lintS, lintSeries, 0), EntryColor(lintCategory, lintCategories, 0))
                    Dim lzHit As New Hit With {.Row = rzData.TableRow(lintCategory, lintS), .Column = rzData.TableColumn(lintCategory, lintS), .Value = ldblValue,
                        .Item = rzData.Categories(lintCategory), .Series = rzData.Series(lintS), .Path = New GraphicsPath}
                    If lblnLine Then
                        Dim lsngCentre As Single = lsngStart + lsngBand / 2
                        Dim lzPoint As New PointF(lsngCentre, lzToPixel(ldblTo))
                        If lintCategory > 0 Then
                            Using lzPen As New Pen(Color.FromArgb(255, lzColor), 2)
                                rzGraphics.DrawLine(lzPen, lzPrevious(lintS), lzPoint)
                            End Using
                        End If
                        lzPrevious(lintS) = lzPoint
                        lzHit.Path.AddEllipse(lzPoint.X - 4, lzPoint.Y - 4, 8, 8)
                    Else
                        Dim lsngWidth As Single = If(lblnStack, lsngBand - 2 * lsngGap, (lsngBand - 2 * lsngGap) / lintSeries)
                        Dim lsngOffset As Single = lsngStart + lsngGap + If(lblnStack, 0, lintS * lsngWidth)
                        Dim lsngInset As Single = Math.Min(lsngWidth / 3, lintSpacing)
                        Dim lsngA As Single = lzToPixel(ldblFrom), lsngB As Single = lzToPixel(ldblTo)
                        Dim lzRect As RectangleF = If(lblnBar,
                            New RectangleF(Math.Min(lsngA, lsngB), lsngOffset + lsngInset / 2, Math.Abs(lsngB - lsngA), lsngWidth - lsngInset),
                            New RectangleF(lsngOffset + lsngInset / 2, Math.Min(lsngA, lsngB), lsngWidth - lsngInset, Math.Abs(lsngB - lsngA)))
                        lzHit.Path.AddRectangle(lzRect)
                        FillShape(rzGraphics, lzColor, lzHit.Path)
                        If lblnBar Then DrawChartText(rzGraphics, lzHit, lzRect)
                        ' Bars side by side are named one by one: a bar's item is its series, its series the category.
                        If lblnEachBar Then DrawText(rzGraphics, FormatLabel(lzItemLabels.ItemFormatString, rzData.Series(lintS), rzData.Categories(lintCategory), ldblValue, 0, lzHit.Row, lzHit.Column), lzItemLabels.Font, lzItemLabels.FontColor,
                            If(lblnBar, New RectangleF(lzArea.Left, lsngOffset, lintLeft - 4, lsngWidth), New RectangleF(lsngOffset, lzPlot.Bottom + 2, lsngWidth, lintBottom - 4)),
                            If(lblnBar OrElse lzItemLabels.Orientation = TextOrientation.VerticalLeftFacing, StringAlignment.Far, StringAlignment.Center), If(lblnBar, StringAlignment.Center, StringAlignment.Near), lzItemLabels.Orientation = TextOrientation.VerticalLeftFacing)
                    End If
                    If lblnLine Then FillShape(rzGraphics, lzColor, lzHit.Path)
                    rzHits.Add(lzHit)
                Next
                ' Item label of the category (none where each bar has its own)
                Dim lstrItem As String = If(lblnEachBar, "", FormatLabel(lzItemLabels.ItemFormatString, rzData.Categories(lintCategory), If(lintSeries = 1, rzData.Series(0), ""), ldblCategoryTotal, 0, lintCategory, -1))
                Dim lblnVertical As Boolean = lzItemLabels.Orientation = TextOrientation.VerticalLeftFacing
                If lblnBar Then
                    DrawText(rzGraphics, lstrItem, lzItemLabels.Font, lzItemLabels.FontColor, New RectangleF(lzArea.Left, lsngStart, lintLeft - 4, lsngBand), StringAlignment.Far, StringAlignment.Center, lblnVertical)
                Else
                    DrawText(rzGraphics, lstrItem, lzItemLabels.Font, lzItemLabels.FontColor, New RectangleF(lsngStart, lzPlot.Bottom + 2, lsngBand, lintBottom - 4), If(lblnVertical, StringAlignment.Far, StringAlignment.Center), StringAlignment.Near, lblnVertical)
                End If
            Next
            ' Axis lines
            Using lzPen As New Pen(Axis.X.LineColor, Math.Max(1, Axis.X.LineThickness))
                If Axis.X.LineThickness > 0 Then rzGraphics.DrawLine(lzPen, lzPlot.Left, lzPlot.Bottom, lzPlot.Right, lzPlot.Bottom)
            End Using
            Using lzPen As New Pen(Axis.Y.LineColor, Math.Max(1, Axis.Y.LineThickness))
                If Axis.Y.LineThickness > 0 Then rzGraphics.DrawLine(lzPen, lzPlot.Left, lzPlot.Top, lzPlot.Left, lzPlot.Bottom)
            End Using
        End Sub

        Private Sub DrawChartText(ByVal rzGraphics As Graphics, ByVal rzHit As Hit, ByVal rzRect As RectangleF)
            For Each lzText As ChartTextAppearance In BarChart.ChartText
                If Not lzText.Applies(rzHit.Row, rzHit.Column) Then Continue For
                Dim lstrText As String = FormatLabel(lzText.ItemFormatString, rzHit.Item, rzHit.Series, rzHit.Value, 0, rzHit.Row, rzHit.Column).Trim
                If lzText.ClipTextLength > 0 AndAlso lstrText.Length > lzText.ClipTextLength Then lstrText = lstrText.Substring(0, lzText.ClipTextLength)
                DrawText(rzGraphics, lstrText, lzText.ChartTextFont, lzText.FontColor, rzRect, lzText.HorizontalAlign, lzText.VerticalAlign, False)
            Next
        End Sub
#End Region

#Region "Mouse, picture and printing"
        Private Function HitAt(ByVal rzPoint As Point) As Hit
            For lintIndex As Integer = mzHits.Count - 1 To 0 Step -1
                If mzHits(lintIndex).Path.IsVisible(rzPoint) Then Return mzHits(lintIndex)
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim lzHit As Hit = HitAt(e.Location)
            If lzHit IsNot Nothing Then RaiseEvent ChartDataClicked(Me, New ChartDataEventArgs(lzHit.Row, lzHit.Column, lzHit.Value, lzHit.Item, lzHit.Series))
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim lzHit As Hit = HitAt(e.Location)
            Dim lstrTip As String = ""
            If lzHit IsNot Nothing AndAlso Tooltips.Format <> TooltipStyle.None Then
                lstrTip = FormatLabel(If(Tooltips.Format = TooltipStyle.DataValue, "<DATA_VALUE>", Tooltips.FormatString), lzHit.Item, lzHit.Series, lzHit.Value, lzHit.Percent, lzHit.Row, lzHit.Column)
            End If
            If lstrTip <> mstrLastTip Then
                mstrLastTip = lstrTip
                mzToolTip.SetToolTip(Me, lstrTip)
            End If
        End Sub

        Private Function ToBitmap() As Bitmap
            Dim lzBitmap As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using lzGraphics As Graphics = Graphics.FromImage(lzBitmap)
                Render(lzGraphics, New Rectangle(0, 0, lzBitmap.Width, lzBitmap.Height), False)
            End Using
            Return lzBitmap
        End Function

        Public Sub SaveTo(ByVal rstrFileName As String, ByVal rzFormat As System.Drawing.Imaging.ImageFormat)
            Using lzBitmap As Bitmap = ToBitmap()
                lzBitmap.Save(rstrFileName, rzFormat)
            End Using
        End Sub

        Public Sub CopyToClipboard()
            Using lzBitmap As Bitmap = ToBitmap()
                Clipboard.SetImage(lzBitmap)
            End Using
        End Sub

        ''' <summary>Prints the chart on one page, scaled to fit inside the margins.</summary>
        Public Sub PrintChart(ByVal rzPrinter As PrinterSettings, ByVal rzPage As PageSettings)
            Using lzDocument As New PrintDocument, lzBitmap As Bitmap = ToBitmap()
                If rzPrinter IsNot Nothing Then lzDocument.PrinterSettings = rzPrinter
                If rzPage IsNot Nothing Then lzDocument.DefaultPageSettings = rzPage
                AddHandler lzDocument.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Dim ldblScale As Double = Math.Min(e.MarginBounds.Width / lzBitmap.Width, e.MarginBounds.Height / lzBitmap.Height)
                        e.Graphics.DrawImage(lzBitmap, e.MarginBounds.Left, e.MarginBounds.Top, CInt(lzBitmap.Width * ldblScale), CInt(lzBitmap.Height * ldblScale))
                    End Sub
                lzDocument.Print()
            End Using
        End Sub
#End Region

    End Class

End Namespace
