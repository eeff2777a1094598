' Lets the user choose margins, orientation, printer, report title and page width for printing an
' Infragistics grid, then opens that grid's print preview. Display reuses an open instance when
' one exists. Either way it runs Initialise, which loads the session's PrintDocument and the grid
' definition's defaults into the controls. Margins are kept in the text boxes in millimetres and
' written back to the PrintDocument in hundredths of an inch before the printer dialog and before
' printing. PrintUltraGrid previews a cloned, widened layout, and InitializePrintPreview adds the
' header, footer and fit-to-width settings. BeforePrint sets a flag so the form closes only after
' something is actually printed.
Imports System.Drawing.Printing
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid


Public Class Form_GridPrint
    ''' <summary>
    ''' WithEvents lets this form handle the grid's BeforePrint and InitializePrintPreview events.
    ''' Assigning another grid moves those handlers to the new grid.
    ''' </summary>
    Private WithEvents mzUltraGrid As UltraGrid
    Private mzGridDefinition As Grid.GridDefinition
    ''' <summary>
    ''' Taken from the session in Initialise, and stored back on the session after the printer
    ''' dialog is accepted.
    ''' </summary>
    Private mzPrintDocument As PrintDocument
    ''' <summary>
    ''' Cleared just before the preview and set by BeforePrint; PrintUltraGrid reads it to decide
    ''' whether to close the form.
    ''' </summary>
    Private mblnHasThisBeenPrinted As Boolean


    Public Shared Function Display(ByVal rzUltraGrid As UltraGrid, ByVal rzGridDefinition As Grid.GridDefinition) As Form_GridPrint
        Try
            ' If a print form is already open, it is restored and re-initialised with the new grid
            ' instead of a second one being created.
            Dim lzForm As Form_GridPrint = CType(CimeraGlobal.GetFormIfAlreadyOpen(GetType(Form_GridPrint)), Form_GridPrint)
            If lzForm Is Nothing Then
                lzForm = New Form_GridPrint
                lzForm.Initialise(rzUltraGrid, rzGridDefinition)
                lzForm.Show()
            Else
                If lzForm.WindowState = FormWindowState.Minimized Then lzForm.Restore()
                lzForm.Initialise(rzUltraGrid, rzGridDefinition)
                lzForm.Activate()
            End If
            Return lzForm
        Catch ex As Exception
            ' On failure the error is shown and Nothing is returned, so callers must allow for
            ' Nothing.
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
            Return Nothing
        End Try
    End Function

#Region "Form Procedures"
    Private Sub Initialise(ByVal rzUltraGrid As UltraGrid, ByVal rzGridDefinition As Grid.GridDefinition)
        LoadLocationAndSize()
        mzGridDefinition = rzGridDefinition
        mzUltraGrid = rzUltraGrid
        mzPrintDocument = CimeraGlobal.gzSession.PrintDocument
        UserControl_Grid_HideColumns1.Dock = DockStyle.Fill
        UserControl_Grid_HideColumns1.Initialise(mzUltraGrid)
        If mzGridDefinition.Printing_Landscape <> -1 Then
            mzPrintDocument.DefaultPageSettings.Landscape = mzGridDefinition.Printing_Landscape
        End If
        ' This runs after the definition's orientation is applied, so the option control and
        ' summary label show it. Setting the option raises ValueChanged, which writes the same
        ' orientation back.
        PopulatePageSettingsControlsFromPrinterDoc(mzPrintDocument)
        txtFitToPagesWide.Text = mzGridDefinition.Printing_FitWidthToPages
        txtReportTitle.Text = mzGridDefinition.Title
    End Sub

    ''' <summary>
    ''' Page margins are in hundredths of an inch: 100 gives 100 * 25.4 / 100 = 25.4, which CInt
    ''' rounds to 25 mm.
    ''' </summary>
    Private Function Convert100InchToMM(ByVal rint100Inch As Integer) As String
        Return CStr(CInt(rint100Inch * 25.4 / 100))
    End Function

    ''' <summary>
    ''' This is the inverse, and a round trip can drift: 25 mm gives 2500 / 25.4 = 98.43, which
    ''' becomes 98, not the original 100.
    ''' </summary>
    Private Function ConvertMMTo100Inch(ByVal rintMM As Integer) As Integer
        Return CInt(rintMM * 100 / 25.4)
    End Function

    Private Sub PopulatePageSettingsControlsFromPrinterDoc(ByVal rzPrintDocument As PrintDocument)
        txtTop.Text = Convert100InchToMM(rzPrintDocument.DefaultPageSettings.Margins.Top)
        txtBottom.Text = Convert100InchToMM(rzPrintDocument.DefaultPageSettings.Margins.Bottom)
        txtLeft.Text = Convert100InchToMM(rzPrintDocument.DefaultPageSettings.Margins.Left)
        txtRight.Text = Convert100InchToMM(rzPrintDocument.DefaultPageSettings.Margins.Right)
        Dim lstrOrientation As String = ""
        If rzPrintDocument.DefaultPageSettings.Landscape Then
            OptPaperOrientation.Value = "LANDSCAPE"
            lstrOrientation = "Landscape"
        Else
            OptPaperOrientation.Value = "PORTRAIT"
            lstrOrientation = "Portrait"
        End If
        ' The paper name is read from the printer's default page settings, while the orientation
        ' comes from the document's own page settings.
        lblPageSettings_Data.Text = "Paper Size :  " & rzPrintDocument.PrinterSettings.DefaultPageSettings.PaperSize.PaperName & vbNewLine & _
                                    "Orientation :  " & lstrOrientation & vbNewLine & _
                                    "Printer :         " & rzPrintDocument.PrinterSettings.PrinterName
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            CloseForm()
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Nothing may touch the form's controls after this, since Dispose follows Close.
    ''' </summary>
    Private Sub CloseForm()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdChangePrinterSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChangePrinterSettings.Click
        Try
            ' Typed margins are saved first so the dialog's document carries them. Non-numeric
            ' margin text throws here, so the catch reports it and the dialog never opens.
            UpdatePrinterDocWithMargins(mzPrintDocument)
            Dim lzPrintDialog As New PrintDialog With _
                    {.AllowSelection = True, .AllowSomePages = True, .AllowPrintToFile = True, .ShowHelp = True, .ShowNetwork = True, .Document = mzPrintDocument}
            ' On Cancel the session and summary label are left as they were.
            If lzPrintDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            CimeraGlobal.gzSession.PrintDocument = mzPrintDocument
            PopulatePageSettingsControlsFromPrinterDoc(mzPrintDocument)
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try
            PrintUltraGrid()
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' CInt throws on blank or non-numeric text; each caller's Try block reports it.
    ''' </summary>
    Private Sub UpdatePrinterDocWithMargins(ByVal rzPrintDocument As PrintDocument)
        rzPrintDocument.DefaultPageSettings.Margins.Top = ConvertMMTo100Inch(CInt(txtTop.Text))
        rzPrintDocument.DefaultPageSettings.Margins.Bottom = ConvertMMTo100Inch(CInt(txtBottom.Text))
        rzPrintDocument.DefaultPageSettings.Margins.Left = ConvertMMTo100Inch(CInt(txtLeft.Text))
        rzPrintDocument.DefaultPageSettings.Margins.Right = ConvertMMTo100Inch(CInt(txtRight.Text))
    End Sub

    Private Sub PrintUltraGrid()
        Try
            UpdatePrinterDocWithMargins(mzPrintDocument)
            'Define the layout of the printed grid
            Dim lzGridLayout As UltraGridLayout = mzUltraGrid.DisplayLayout.Clone
            ' Only band 0's columns are adjusted; any child bands print with their existing
            ' widths.
            For lintColumnPointer As Integer = 0 To lzGridLayout.Bands(0).Columns.Count - 1
                ' Each width grows by the larger of 20 percent or 20. For example, 50 becomes
                ' Max(60, 70) = 70 and 200 becomes Max(240, 220) = 240; the two rules meet at 100.
                lzGridLayout.Bands(0).Columns(lintColumnPointer).Width = Math.Max(CInt(lzGridLayout.Bands(0).Columns(lintColumnPointer).Width * 1.2), lzGridLayout.Bands(0).Columns(lintColumnPointer).Width + 20)
                ' Multiline cells, together with the AutoFixed row sizing set in
                ' InitializePrintPreview, let long text wrap instead of being cut off.
                lzGridLayout.Bands(0).Columns(lintColumnPointer).CellMultiLine = DefaultableBoolean.True
            Next
            ' The flag must be reset before the preview. If the preview closes without printing,
            ' BeforePrint never fires and the form stays open.
            mblnHasThisBeenPrinted = False
            mzUltraGrid.PrintPreview(lzGridLayout, mzPrintDocument)
            'Do not close if we cancelled out of the dialog.
            If mblnHasThisBeenPrinted Then CloseForm()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG067(ex))
        End Try
    End Sub


#End Region

#Region "Mouse Click Procedures"
    Private Sub mzUltraGrid_BeforePrint(sender As Object, e As CancelablePrintEventArgs) Handles mzUltraGrid.BeforePrint
        Try
            ' This only records that printing started; the print is not cancelled.
            mblnHasThisBeenPrinted = True
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Any non-numeric, zero or negative entry falls back to 1. For example, "3" gives 3, "abc" or
    ''' "0" gives 1, and "2.6" passes IsNumeric and CInt rounds it to 3.
    ''' </summary>
    Private Function GetFitPagesWide() As Integer
        Dim lstrFitWidth As String = txtFitToPagesWide.Text

        If IsNumeric(lstrFitWidth) AndAlso CInt(lstrFitWidth) > 0 Then
            Return CInt(lstrFitWidth)
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Raised by PrintPreview; e.PrintLayout is the layout passed to it.
    ''' </summary>
    Private Sub UltraGrid1_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles mzUltraGrid.InitializePrintPreview
        Try


            'Set various properties of the Print Preview Dialog here
            e.PrintPreviewSettings.Zoom = 0.75
            ' A temporary error form is created only to borrow its icon and is disposed straight
            ' away.
            Dim lzErrorForm As New Form_ErrorDisplay
            e.PrintPreviewSettings.DialogIcon = lzErrorForm.Icon
            lzErrorForm.Dispose()
            ' The preview dialog fills the primary screen's working area, which excludes the
            ' taskbar.
            e.PrintPreviewSettings.DialogLeft = (System.Windows.Forms.SystemInformation.WorkingArea.X)
            e.PrintPreviewSettings.DialogTop = (System.Windows.Forms.SystemInformation.WorkingArea.Y)
            e.PrintPreviewSettings.DialogWidth = System.Windows.Forms.SystemInformation.WorkingArea.Width
            e.PrintPreviewSettings.DialogHeight = System.Windows.Forms.SystemInformation.WorkingArea.Height


            'Set the fit to pages wide If requested
            e.DefaultLogicalPageLayoutInfo.FitWidthToPages = GetFitPagesWide()
            ' The header uses the possibly edited title text box, while the document name below
            ' still uses the definition's title.
            e.DefaultLogicalPageLayoutInfo.PageHeader = txtReportTitle.Text
            e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
            e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
            e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = HAlign.Center
            e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
            ' In Infragistics page headers and footers, <#> is replaced by the page number.
            e.DefaultLogicalPageLayoutInfo.PageFooter = "Page <#>."
            e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
            e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Right
            e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.False
            e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.None
            e.DefaultLogicalPageLayoutInfo.ClippingOverride = Infragistics.Win.UltraWinGrid.ClippingOverride.Yes
            e.PrintLayout.Appearance.BackColor = Nothing
            e.PrintLayout.Appearance.BackColor2 = Nothing
            ' Filtering, summaries and fixed-header indicators are interactive features, so they
            ' are switched off for the printed output.
            e.PrintLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
            e.PrintLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
            e.PrintLayout.UseFixedHeaders = False
            e.PrintLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            e.PrintLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed
            e.PrintLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            e.PrintDocument.DocumentName = mzGridDefinition.Title
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' A choice here goes straight into the PrintDocument, so it takes effect without opening the
    ''' printer dialog. Any value other than "LANDSCAPE" means portrait.
    ''' </summary>
    Private Sub OptPaperOrientation_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptPaperOrientation.ValueChanged
        Try
            Dim lstrOrientation As String = OptPaperOrientation.Value
            If lstrOrientation = "LANDSCAPE" Then
                mzPrintDocument.DefaultPageSettings.Landscape = True
            Else
                mzPrintDocument.DefaultPageSettings.Landscape = False
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub


#End Region

    Private Sub grpPrintSettings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpPrintSettings.Resize
        Try
            ' A 10-unit gap is kept on the right so the title box and summary label stretch with
            ' the group box.
            txtReportTitle.Width = grpPrintSettings.Width - txtReportTitle.Left - 10
            lblPageSettings_Data.Width = grpPrintSettings.Width - lblPageSettings_Data.Left - 10
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
