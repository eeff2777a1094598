<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GridPrint
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents OptPaperOrientation As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdPrint As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtTop As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents txtBottom As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents txtLeft As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents txtRight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFitToPagesWide As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents lblPageSettings_Data As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdChangePrinterSettings As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UserControl_Grid_HideColumns1 As ZalvaRen.Cimera.Controls.UserControl_Grid_HideColumns
    Friend WithEvents pnlHideColumns As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents grpPrintSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtReportTitle As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_GridPrint))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdPrint = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlHideColumns = New System.Windows.Forms.Panel()
        Me.UserControl_Grid_HideColumns1 = New ZalvaRen.Cimera.Controls.UserControl_Grid_HideColumns()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.grpPrintSettings = New System.Windows.Forms.GroupBox()
        Me.txtReportTitle = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFitToPagesWide = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.txtRight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtLeft = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtBottom = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTop = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.OptPaperOrientation = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPageSettings_Data = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdChangePrinterSettings = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlHideColumns.SuspendLayout()
        Me.grpPrintSettings.SuspendLayout()
        CType(Me.txtReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFitToPagesWide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OptPaperOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdPrint)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 318)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(504, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Location = New System.Drawing.Point(304, 9)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(112, 24)
        Me.cmdPrint.TabIndex = 1
        Me.cmdPrint.Text = "&Print with Preview"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(424, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "&Cancel"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlHideColumns)
        Me.pnlMain.Controls.Add(Me.grpPrintSettings)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(504, 318)
        Me.pnlMain.TabIndex = 2
        '
        'pnlHideColumns
        '
        Me.pnlHideColumns.Controls.Add(Me.UserControl_Grid_HideColumns1)
        Me.pnlHideColumns.Controls.Add(Me.UltraLabel7)
        Me.pnlHideColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHideColumns.Location = New System.Drawing.Point(0, 163)
        Me.pnlHideColumns.Name = "pnlHideColumns"
        Me.pnlHideColumns.Size = New System.Drawing.Size(504, 155)
        Me.pnlHideColumns.TabIndex = 2
        '
        'UserControl_Grid_HideColumns1
        '
        Me.UserControl_Grid_HideColumns1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Grid_HideColumns1.Location = New System.Drawing.Point(48, 46)
        Me.UserControl_Grid_HideColumns1.Name = "UserControl_Grid_HideColumns1"
        Me.UserControl_Grid_HideColumns1.Size = New System.Drawing.Size(192, 74)
        Me.UserControl_Grid_HideColumns1.TabIndex = 0
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel7.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(504, 28)
        Me.UltraLabel7.TabIndex = 0
        Me.UltraLabel7.Text = "Select the columns to print"
        '
        'grpPrintSettings
        '
        Me.grpPrintSettings.Controls.Add(Me.txtReportTitle)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel8)
        Me.grpPrintSettings.Controls.Add(Me.txtFitToPagesWide)
        Me.grpPrintSettings.Controls.Add(Me.txtRight)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel4)
        Me.grpPrintSettings.Controls.Add(Me.txtLeft)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel3)
        Me.grpPrintSettings.Controls.Add(Me.txtBottom)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel2)
        Me.grpPrintSettings.Controls.Add(Me.txtTop)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel1)
        Me.grpPrintSettings.Controls.Add(Me.OptPaperOrientation)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel5)
        Me.grpPrintSettings.Controls.Add(Me.UltraLabel6)
        Me.grpPrintSettings.Controls.Add(Me.lblPageSettings_Data)
        Me.grpPrintSettings.Controls.Add(Me.cmdChangePrinterSettings)
        Me.grpPrintSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpPrintSettings.Location = New System.Drawing.Point(0, 0)
        Me.grpPrintSettings.Name = "grpPrintSettings"
        Me.grpPrintSettings.Size = New System.Drawing.Size(504, 163)
        Me.grpPrintSettings.TabIndex = 1
        Me.grpPrintSettings.TabStop = False
        Me.grpPrintSettings.Text = "Printer Settings"
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Location = New System.Drawing.Point(74, 125)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Size = New System.Drawing.Size(414, 24)
        Me.txtReportTitle.TabIndex = 11
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(8, 130)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(72, 18)
        Me.UltraLabel8.TabIndex = 12
        Me.UltraLabel8.Text = "Report Title"
        '
        'txtFitToPagesWide
        '
        Me.txtFitToPagesWide.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.txtFitToPagesWide.FormatString = ""
        Me.txtFitToPagesWide.Location = New System.Drawing.Point(224, 88)
        Me.txtFitToPagesWide.MaskInput = "nn"
        Me.txtFitToPagesWide.MaxValue = 99
        Me.txtFitToPagesWide.MinValue = 1
        Me.txtFitToPagesWide.Name = "txtFitToPagesWide"
        Me.txtFitToPagesWide.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFitToPagesWide.Size = New System.Drawing.Size(40, 24)
        Me.txtFitToPagesWide.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.txtFitToPagesWide.TabIndex = 6
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(128, 60)
        Me.txtRight.MaskInput = "nnn"
        Me.txtRight.MaxValue = 500
        Me.txtRight.MinValue = 0
        Me.txtRight.Name = "txtRight"
        Me.txtRight.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtRight.Size = New System.Drawing.Size(40, 24)
        Me.txtRight.TabIndex = 7
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(128, 42)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(40, 18)
        Me.UltraLabel4.TabIndex = 6
        Me.UltraLabel4.Text = "Right"
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(16, 60)
        Me.txtLeft.MaskInput = "nnn"
        Me.txtLeft.MaxValue = 500
        Me.txtLeft.MinValue = 0
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtLeft.Size = New System.Drawing.Size(40, 24)
        Me.txtLeft.TabIndex = 5
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(24, 42)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(40, 18)
        Me.UltraLabel3.TabIndex = 4
        Me.UltraLabel3.Text = "Left"
        '
        'txtBottom
        '
        Me.txtBottom.Location = New System.Drawing.Point(72, 79)
        Me.txtBottom.MaskInput = "nnn"
        Me.txtBottom.MaxValue = 500
        Me.txtBottom.MinValue = 0
        Me.txtBottom.Name = "txtBottom"
        Me.txtBottom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtBottom.Size = New System.Drawing.Size(40, 24)
        Me.txtBottom.TabIndex = 3
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(72, 60)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(47, 19)
        Me.UltraLabel2.TabIndex = 2
        Me.UltraLabel2.Text = "Bottom"
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(72, 33)
        Me.txtTop.MaskInput = "nnn"
        Me.txtTop.MaxValue = 500
        Me.txtTop.MinValue = 0
        Me.txtTop.Name = "txtTop"
        Me.txtTop.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTop.Size = New System.Drawing.Size(40, 24)
        Me.txtTop.TabIndex = 1
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(80, 14)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(39, 19)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Top"
        '
        'OptPaperOrientation
        '
        Me.OptPaperOrientation.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "LANDSCAPE"
        ValueListItem1.DisplayText = "Landscape"
        ValueListItem2.DataValue = "PORTRAIT"
        ValueListItem2.DisplayText = "Portrait"
        Me.OptPaperOrientation.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.OptPaperOrientation.ItemSpacingVertical = 10
        Me.OptPaperOrientation.Location = New System.Drawing.Point(192, 23)
        Me.OptPaperOrientation.Name = "OptPaperOrientation"
        Me.OptPaperOrientation.Size = New System.Drawing.Size(80, 56)
        Me.OptPaperOrientation.TabIndex = 0
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(192, 90)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(40, 19)
        Me.UltraLabel5.TabIndex = 5
        Me.UltraLabel5.Text = "Fit to"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(264, 90)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(88, 19)
        Me.UltraLabel6.TabIndex = 7
        Me.UltraLabel6.Text = "page(s) wide"
        '
        'lblPageSettings_Data
        '
        Me.lblPageSettings_Data.Location = New System.Drawing.Point(368, 14)
        Me.lblPageSettings_Data.Name = "lblPageSettings_Data"
        Me.lblPageSettings_Data.Size = New System.Drawing.Size(104, 74)
        Me.lblPageSettings_Data.TabIndex = 9
        Me.lblPageSettings_Data.Text = "Page Settings"
        '
        'cmdChangePrinterSettings
        '
        Me.cmdChangePrinterSettings.Location = New System.Drawing.Point(360, 88)
        Me.cmdChangePrinterSettings.Name = "cmdChangePrinterSettings"
        Me.cmdChangePrinterSettings.Size = New System.Drawing.Size(136, 28)
        Me.cmdChangePrinterSettings.TabIndex = 10
        Me.cmdChangePrinterSettings.Text = "Change Printer Settings"
        '
        'Form_GridPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(504, 358)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(512, 346)
        Me.Name = "Form_GridPrint"
        Me.Text = "Grid Print with Preview"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlHideColumns.ResumeLayout(False)
        Me.grpPrintSettings.ResumeLayout(False)
        Me.grpPrintSettings.PerformLayout()
        CType(Me.txtReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFitToPagesWide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OptPaperOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
