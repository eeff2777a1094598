' Stands in for the printing side of Infragistics.Win.UltraWinGrid (LogicalPageLayoutInfo,
' PrintPreviewSettings and the grid's print engine): lays the shown rows and the print layout's
' visible columns out on PrintDocument pages, fitted to the requested number of pages wide.
Imports System.Drawing.Printing

Namespace Win.UltraWinGrid

    Public Class LogicalPageLayoutInfo
        Public Property FitWidthToPages As Integer
        Public Property PageHeader As String = ""
        Public Property PageHeaderHeight As Integer
        Public Property PageHeaderAppearance As New Appearance
        Public Property PageHeaderBorderStyle As UIElementBorderStyle
        ''' <summary>"&lt;#&gt;" in the footer or header is replaced with the page number.</summary>
        Public Property PageFooter As String = ""
        Public Property PageFooterHeight As Integer
        Public Property PageFooterAppearance As New Appearance
        Public Property PageFooterBorderStyle As UIElementBorderStyle
        Public Property ClippingOverride As ClippingOverride
    End Class

    Public Class PrintPreviewSettings
        Public Property Zoom As Double = 1.0
        Public Property DialogIcon As Icon
        Public Property DialogLeft As Integer = -1
        Public Property DialogTop As Integer = -1
        Public Property DialogWidth As Integer
        Public Property DialogHeight As Integer

        Friend Sub ApplyTo(ByVal rzDialog As PrintPreviewDialog)
            rzDialog.PrintPreviewControl.Zoom = Zoom
            If DialogIcon IsNot Nothing Then rzDialog.Icon = DialogIcon
            If DialogWidth > 0 AndAlso DialogHeight > 0 Then
                rzDialog.StartPosition = FormStartPosition.Manual
                rzDialog.Bounds = New Rectangle(Math.Max(DialogLeft, 0), Math.Max(DialogTop, 0), DialogWidth, DialogHeight)
            End If
        End Sub
    End Class

    Friend Class GridPrinter
        Private ReadOnly mzGrid As UltraGrid
        Private ReadOnly mzArgs As CancelablePrintEventArgs
        Private ReadOnly mzDocument As PrintDocument
        Private mzColumns As List(Of UltraGridColumn)
        Private mzRows As List(Of UltraGridRow)
        Private mzSlices As List(Of List(Of UltraGridColumn))
        Private mdblScale As Double
        Private mintPage As Integer
        Private mintRow As Integer
        Private mintSlice As Integer
        Private mintBlockStart As Integer
        Private mblnPrinter As Boolean
        Private mzSettings As PageSettings
        Private ReadOnly mzMeasure As Graphics = Graphics.FromImage(New Bitmap(1, 1))

        Public Sub New(ByVal rzGrid As UltraGrid, ByVal rzArgs As CancelablePrintEventArgs)
            mzGrid = rzGrid
            mzArgs = rzArgs
            mzDocument = rzArgs.PrintDocument
            AddHandler mzDocument.BeginPrint, AddressOf Document_BeginPrint
            AddHandler mzDocument.PrintPage, AddressOf Document_PrintPage
            AddHandler mzDocument.EndPrint, AddressOf Document_EndPrint
        End Sub

        Public Sub Detach()
            RemoveHandler mzDocument.BeginPrint, AddressOf Document_BeginPrint
            RemoveHandler mzDocument.PrintPage, AddressOf Document_PrintPage
            RemoveHandler mzDocument.EndPrint, AddressOf Document_EndPrint
            mzMeasure.Dispose()
        End Sub

        Private Sub Document_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
            mblnPrinter = Not mzDocument.PrintController.IsPreview
            If mblnPrinter AndAlso Not mzGrid.RaiseBeforePrint(New CancelablePrintEventArgs(mzArgs.PrintLayout, mzDocument)) Then
                e.Cancel = True
                Return
            End If
            ' Mono sizes a preview's pages from the paper unturned, and its print options have CUPS turn landscape pages after
            ' the first: while printing, the document holds the paper turned and upright, and gets its own settings back at the end.
            mzSettings = mzDocument.DefaultPageSettings
            If mzSettings.Landscape Then
                mzDocument.DefaultPageSettings = CType(mzSettings.Clone, PageSettings)
                mzDocument.DefaultPageSettings.PaperSize = New PaperSize("Custom", mzSettings.PaperSize.Height, mzSettings.PaperSize.Width)
                mzDocument.DefaultPageSettings.Landscape = False
            End If
            Prepare()
        End Sub

        Private Sub Document_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
            mzDocument.DefaultPageSettings = mzSettings
        End Sub

        Private Sub Prepare()
            mzColumns = New List(Of UltraGridColumn)
            ' Only band 0's columns that aren't hidden are printed, with the grid's rows that
            ' aren't filtered out. Infragistics also prints child bands' rows under their parents.
            For Each lzColumn As UltraGridColumn In mzArgs.PrintLayout.Bands(0).Columns
                If Not lzColumn.Hidden Then mzColumns.Add(lzColumn)
            Next
            mzColumns.Sort(Function(a, b) a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition))
            mzRows = New List(Of UltraGridRow)
            For Each lzRow As UltraGridRow In mzGrid.Rows
                If Not lzRow.IsFilteredOut Then mzRows.Add(lzRow)
            Next
            mintPage = 0
            mintRow = 0
            mintSlice = 0
            mintBlockStart = 0
            mzSlices = Nothing
        End Sub

        ''' <summary>The pages drawn on bitmaps (100 per inch), for a preview where no printer is installed.</summary>
        Public Function RenderPages() As List(Of Bitmap)
            Dim lzPage As New Rectangle(0, 0, 850, 1100)
            Dim lzMargins As New Margins(100, 100, 100, 100)
            Try
                Dim lzSettings As PageSettings = mzDocument.DefaultPageSettings
                lzMargins = lzSettings.Margins
                lzPage = New Rectangle(0, 0, lzSettings.PaperSize.Width, lzSettings.PaperSize.Height)
                If lzSettings.Landscape Then lzPage = New Rectangle(0, 0, lzPage.Height, lzPage.Width)
            Catch ex As Exception
                ' No printer: US Letter with one inch margins.
            End Try
            Dim lzMarginBounds As New Rectangle(lzMargins.Left, lzMargins.Top, lzPage.Width - lzMargins.Left - lzMargins.Right, lzPage.Height - lzMargins.Top - lzMargins.Bottom)
            Dim lzPages As New List(Of Bitmap)
            Prepare()
            Dim lzArgs As PrintPageEventArgs
            Do
                Dim lzBitmap As New Bitmap(lzPage.Width, lzPage.Height)
                Using lzGraphics As Graphics = Graphics.FromImage(lzBitmap)
                    lzGraphics.Clear(Color.White)
                    lzArgs = New PrintPageEventArgs(lzGraphics, lzMarginBounds, lzPage, Nothing)
                    Document_PrintPage(Me, lzArgs)
                End Using
                lzPages.Add(lzBitmap)
            Loop While lzArgs.HasMorePages AndAlso lzPages.Count < 500
            Return lzPages
        End Function

        ''' <summary>Shows rendered pages in a scrolling window laid out by the preview settings.</summary>
        Public Sub ShowImagePreview(ByVal rzOwner As IWin32Window, ByVal rzSettings As PrintPreviewSettings)
            Using lzForm As New Form With {.Text = "Print Preview", .Width = 900, .Height = 700, .StartPosition = FormStartPosition.CenterParent}
                Dim lzPanel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = SystemColors.AppWorkspace}
                lzForm.Controls.Add(lzPanel)
                For Each lzBitmap As Bitmap In RenderPages()
                    lzPanel.Controls.Add(New PictureBox With {.Image = lzBitmap, .SizeMode = PictureBoxSizeMode.Zoom, .Margin = New Padding(10),
                        .Size = New Size(CInt(lzBitmap.Width * rzSettings.Zoom), CInt(lzBitmap.Height * rzSettings.Zoom))})
                Next
                If rzSettings.DialogIcon IsNot Nothing Then lzForm.Icon = rzSettings.DialogIcon
                If rzSettings.DialogWidth > 0 AndAlso rzSettings.DialogHeight > 0 Then
                    lzForm.StartPosition = FormStartPosition.Manual
                    lzForm.Bounds = New Rectangle(Math.Max(rzSettings.DialogLeft, 0), Math.Max(rzSettings.DialogTop, 0), rzSettings.DialogWidth, rzSettings.DialogHeight)
                End If
                lzForm.ShowDialog(rzOwner)
            End Using
        End Sub

        ''' <summary>Splits the columns over the pages wide, shrinking them so they fit FitWidthToPages pages.</summary>
        Private Sub PlanSlices(ByVal rintPageWidth As Integer)
            Dim lintTotal As Integer = Math.Max(1, mzColumns.Sum(Function(c) c.Width))
            Dim lintPages As Integer = mzArgs.DefaultLogicalPageLayoutInfo.FitWidthToPages
            mdblScale = If(lintPages > 0, Math.Min(1.0, lintPages * rintPageWidth / lintTotal), 1.0)
            ' Whole columns packed page by page can need more pages than their total width, and one column can be wider than a page: they shrink until they fit.
            Do
                mzSlices = New List(Of List(Of UltraGridColumn)) From {New List(Of UltraGridColumn)}
                Dim lintUsed As Integer = 0
                For Each lzColumn As UltraGridColumn In mzColumns
                    Dim lintWidth As Integer = CInt(lzColumn.Width * mdblScale)
                    If lintUsed + lintWidth > rintPageWidth + 1 AndAlso mzSlices.Last.Count > 0 Then
                        mzSlices.Add(New List(Of UltraGridColumn))
                        lintUsed = 0
                    End If
                    mzSlices.Last.Add(lzColumn)
                    lintUsed += lintWidth
                Next
                If lintPages = 0 OrElse (mzSlices.Count <= lintPages AndAlso mzColumns.All(Function(c) CInt(c.Width * mdblScale) <= rintPageWidth + 1)) Then Exit Do
                mdblScale *= 0.98
            Loop
        End Sub

        Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim lzInfo As LogicalPageLayoutInfo = mzArgs.DefaultLogicalPageLayoutInfo
            Dim lzBounds As Rectangle = e.MarginBounds
            ' Mono's printer graphics put shapes in the page unit but text at world coordinates read as points, in a font
            ' sized in hundredths of an inch: in points scaled by 72/100, both land where the page's hundredths put them
            ' (and line heights are taken at 100 per inch, as the graphics' own unit is now the point). Rows are measured
            ' on a bitmap's graphics, as the preview's page is, so the printed pages break where the preview's do.
            If mblnPrinter Then e.Graphics.PageUnit = GraphicsUnit.Point : e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
            If mzSlices Is Nothing Then PlanSlices(lzBounds.Width)
            mintPage += 1
            Dim lintTop As Integer = lzBounds.Top
            If lzInfo.PageHeader <> "" Then
                DrawBand(e.Graphics, lzInfo.PageHeader, lzInfo.PageHeaderAppearance, New Rectangle(lzBounds.Left, lintTop, lzBounds.Width, Math.Max(lzInfo.PageHeaderHeight, 20)), lzInfo.PageHeaderBorderStyle)
                lintTop += Math.Max(lzInfo.PageHeaderHeight, 20)
            End If
            Dim lintFooter As Integer = If(lzInfo.PageFooter <> "", Math.Max(lzInfo.PageFooterHeight, 20), 0)
            Dim lintBottom As Integer = lzBounds.Bottom - lintFooter
            Using lzFont As New Font(mzGrid.Font.FontFamily, CSng(Math.Max(4, mzGrid.Font.SizeInPoints * mdblScale)))
                Using lzBold As New Font(lzFont, FontStyle.Bold)
                    Dim lzColumns As List(Of UltraGridColumn) = mzSlices(mintSlice)
                    Dim lintHeader As Integer = CInt(lzBold.GetHeight(100)) + 6
                    DrawRow(e.Graphics, lzColumns, Function(c) c.Header.Caption, lzBold, lzBounds.Left, lintTop, lintHeader, True)
                    lintTop += lintHeader
                    mintRow = mintBlockStart
                    Do While mintRow < mzRows.Count
                        Dim lzRow As UltraGridRow = mzRows(mintRow)
                        Dim lintHeight As Integer = RowHeight(If(mblnPrinter, mzMeasure, e.Graphics), lzRow, mzColumns, lzFont)
                        If lintTop + lintHeight > lintBottom AndAlso mintRow > mintBlockStart Then Exit Do
                        DrawRow(e.Graphics, lzColumns, Function(c) lzRow.Cells(c.Key).Text, lzFont, lzBounds.Left, lintTop, lintHeight, False)
                        lintTop += lintHeight
                        mintRow += 1
                    Loop
                End Using
            End Using
            If lintFooter > 0 Then DrawBand(e.Graphics, lzInfo.PageFooter, lzInfo.PageFooterAppearance, New Rectangle(lzBounds.Left, lintBottom, lzBounds.Width, lintFooter), lzInfo.PageFooterBorderStyle)
            If mintSlice < mzSlices.Count - 1 Then
                mintSlice += 1
            Else
                mintSlice = 0
                mintBlockStart = mintRow
            End If
            e.HasMorePages = mintSlice > 0 OrElse mintBlockStart < mzRows.Count
        End Sub

        Private Function RowHeight(ByVal rzGraphics As Graphics, ByVal rzRow As UltraGridRow, ByVal rzColumns As List(Of UltraGridColumn), ByVal rzFont As Font) As Integer
            Dim lintHeight As Integer = CInt(rzFont.GetHeight(100)) + 4
            For Each lzColumn As UltraGridColumn In rzColumns
                If lzColumn.CellMultiLine <> DefaultableBoolean.True Then Continue For
                Dim lzSize As SizeF = rzGraphics.MeasureString(rzRow.Cells(lzColumn.Key).Text, rzFont, Math.Max(1, CInt(lzColumn.Width * mdblScale) - 4))
                lintHeight = Math.Max(lintHeight, CInt(lzSize.Height) + 4)
            Next
            Return lintHeight
        End Function

        Private Sub DrawRow(ByVal rzGraphics As Graphics, ByVal rzColumns As List(Of UltraGridColumn), ByVal rzText As Func(Of UltraGridColumn, String), ByVal rzFont As Font, ByVal rintLeft As Integer, ByVal rintTop As Integer, ByVal rintHeight As Integer, ByVal rblnHeader As Boolean)
            Dim lintX As Integer = rintLeft
            For Each lzColumn As UltraGridColumn In rzColumns
                Dim lzRect As New Rectangle(lintX, rintTop, CInt(lzColumn.Width * mdblScale), rintHeight)
                ' Headers are filled gray and cells drawn in black inside gray borders, whatever
                ' the layout's cell, row and header appearances say. Infragistics prints these
                ' with the layout's appearances.
                If rblnHeader Then rzGraphics.FillRectangle(Brushes.Gainsboro, lzRect)
                rzGraphics.DrawRectangle(Pens.Gray, lzRect)
                Dim lzText As New RectangleF(lzRect.X + 2, lzRect.Y + 2, lzRect.Width - 4, lzRect.Height - 4)
                Using lzFormat As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoClip}
                    If lzColumn.CellMultiLine <> DefaultableBoolean.True AndAlso Not rblnHeader Then lzFormat.FormatFlags = lzFormat.FormatFlags Or StringFormatFlags.NoWrap
                    rzGraphics.DrawString(rzText(lzColumn), rzFont, Brushes.Black, lzText, lzFormat)
                End Using
                lintX += lzRect.Width
            Next
        End Sub

        Private Sub DrawBand(ByVal rzGraphics As Graphics, ByVal rstrText As String, ByVal rzAppearance As Appearance, ByVal rzRect As Rectangle, ByVal reBorder As UIElementBorderStyle)
            ' From the appearance, only the font name, size, bold, italic and horizontal alignment
            ' are used. The text is always black and no back color is filled, unlike Infragistics,
            ' which also applies the page header's and footer's colors.
            Dim lsngSize As Single = If(rzAppearance.FontData.SizeInPoints > 0, rzAppearance.FontData.SizeInPoints, mzGrid.Font.SizeInPoints)
            Dim leStyle As FontStyle = If(rzAppearance.FontData.Bold = DefaultableBoolean.True, FontStyle.Bold, FontStyle.Regular) Or If(rzAppearance.FontData.Italic = DefaultableBoolean.True, FontStyle.Italic, FontStyle.Regular)
            Using lzFont As New Font(If(String.IsNullOrEmpty(rzAppearance.FontData.Name), mzGrid.Font.FontFamily.Name, rzAppearance.FontData.Name), lsngSize, leStyle)
                Using lzFormat As New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoClip}
                    lzFormat.Alignment = If(rzAppearance.TextHAlign = HAlign.Center, StringAlignment.Center, If(rzAppearance.TextHAlign = HAlign.Right, StringAlignment.Far, StringAlignment.Near))
                    rzGraphics.DrawString(rstrText.Replace("<#>", CStr(mintPage)), lzFont, Brushes.Black, rzRect, lzFormat)
                End Using
            End Using
            ' Every border style other than None or Default gives the same thin black rectangle
            ' here, rather than the chosen style as in Infragistics.
            If reBorder <> UIElementBorderStyle.None AndAlso reBorder <> UIElementBorderStyle.Default Then rzGraphics.DrawRectangle(Pens.Black, rzRect)
        End Sub
    End Class

End Namespace
