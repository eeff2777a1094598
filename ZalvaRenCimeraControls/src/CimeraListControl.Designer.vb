Partial Class CimeraListControl
	Inherits System.Windows.Forms.UserControl

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'UserControl overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then components.Dispose()
			' Mono's ToolStripTextBox leaves the text box it hosts undisposed, for the finalizer to
			' dispose on its own thread after the box's font was freed.
			txtFilter.Control.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents stbStatus As System.Windows.Forms.StatusBar
	Friend WithEvents pnlDisplay As System.Windows.Forms.Panel
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.stbStatus = New System.Windows.Forms.StatusBar()
		Me.pnlDisplay = New System.Windows.Forms.Panel()
		Me.pnlSeparator = New Infragistics.Win.Misc.UltraPanel()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.FilterToolStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
		Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
		Me.cboFilterCol = New System.Windows.Forms.ToolStripComboBox()
		Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
		Me.txtFilter = New System.Windows.Forms.ToolStripTextBox()
		Me.cmdRefresh = New System.Windows.Forms.ToolStripButton()
		Me.SeparatorShowHide = New System.Windows.Forms.ToolStripSeparator()
		Me.cmdShowHideFinalState = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.cmdActions = New System.Windows.Forms.ToolStripDropDownButton()
		Me.mnuDisplayGrid = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuDisplayChart = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuExportExcel = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuExportCsv = New System.Windows.Forms.ToolStripMenuItem()
		Me.pnlBlanker = New Infragistics.Win.Misc.UltraPanel()
		Me.pnlDisplay.SuspendLayout()
		Me.pnlSeparator.SuspendLayout()
		Me.FilterToolStrip.SuspendLayout()
		Me.pnlBlanker.SuspendLayout()
		Me.SuspendLayout()
		'
		'stbStatus
		'
		Me.stbStatus.Location = New System.Drawing.Point(0, 242)
		Me.stbStatus.Name = "stbStatus"
		Me.stbStatus.Size = New System.Drawing.Size(592, 22)
		Me.stbStatus.SizingGrip = False
		Me.stbStatus.TabIndex = 3
		'
		'pnlDisplay
		'
		Me.pnlDisplay.BackColor = System.Drawing.SystemColors.Control
		Me.pnlDisplay.Controls.Add(Me.pnlSeparator)
		Me.pnlDisplay.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlDisplay.Location = New System.Drawing.Point(0, 25)
		Me.pnlDisplay.Name = "pnlDisplay"
		Me.pnlDisplay.Size = New System.Drawing.Size(592, 217)
		Me.pnlDisplay.TabIndex = 2
		'
		'pnlSeparator
		'
		Appearance1.BorderColor = System.Drawing.SystemColors.Control
		Me.pnlSeparator.Appearance = Appearance1
		Me.pnlSeparator.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		Me.pnlSeparator.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlSeparator.Location = New System.Drawing.Point(0, 0)
		Me.pnlSeparator.Name = "pnlSeparator"
		Me.pnlSeparator.Size = New System.Drawing.Size(592, 1)
		Me.pnlSeparator.TabIndex = 1
		'
		'ToolTip1
		'
		Me.ToolTip1.AutoPopDelay = 10000
		Me.ToolTip1.InitialDelay = 500
		Me.ToolTip1.ReshowDelay = 10
		'
		'FilterToolStrip
		'
		Me.FilterToolStrip.BackColor = System.Drawing.SystemColors.Control
		Me.FilterToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.FilterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.cboFilterCol, Me.ToolStripLabel2, Me.txtFilter, Me.cmdRefresh, Me.SeparatorShowHide, Me.cmdShowHideFinalState, Me.ToolStripSeparator2, Me.cmdActions})
		Me.FilterToolStrip.Location = New System.Drawing.Point(0, 0)
		Me.FilterToolStrip.Name = "FilterToolStrip"
		Me.FilterToolStrip.Padding = New System.Windows.Forms.Padding(0)
		Me.FilterToolStrip.Size = New System.Drawing.Size(592, 25)
		Me.FilterToolStrip.TabIndex = 6
		Me.FilterToolStrip.Text = "ToolStrip1"
		'
		'ToolStripLabel1
		'
		Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ToolStripLabel1.Name = "ToolStripLabel1"
		Me.ToolStripLabel1.Size = New System.Drawing.Size(33, 22)
		Me.ToolStripLabel1.Text = "Filter"
		'
		'cboFilterCol
		'
		Me.cboFilterCol.MaxDropDownItems = 30
		Me.cboFilterCol.Name = "cboFilterCol"
		Me.cboFilterCol.Size = New System.Drawing.Size(121, 25)
		Me.cboFilterCol.ToolTipText = "Select the column to filter on"
		'
		'ToolStripLabel2
		'
		Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ToolStripLabel2.Name = "ToolStripLabel2"
		Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 22)
		Me.ToolStripLabel2.Text = "by"
		'
		'txtFilter
		'
		Me.txtFilter.Name = "txtFilter"
		Me.txtFilter.Size = New System.Drawing.Size(90, 25)
		' Mono sizes a ToolStripTextBox to its text (0 px when empty); its box keeps the 90 px.
		Me.txtFilter.TextBox.MinimumSize = New System.Drawing.Size(90, 0)
		Me.txtFilter.TextBox.MaximumSize = New System.Drawing.Size(90, 0)
		Me.txtFilter.ToolTipText = "Text to search for"
		'
		'cmdRefresh
		'
		Me.cmdRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.cmdRefresh.Image = My.Resources.Resources.Refresh
		Me.cmdRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.Size = New System.Drawing.Size(23, 22)
		Me.cmdRefresh.ToolTipText = "Refresh"
		'
		'SeparatorShowHide
		'
		Me.SeparatorShowHide.Name = "SeparatorShowHide"
		Me.SeparatorShowHide.Size = New System.Drawing.Size(6, 25)
		'
		'cmdShowHideFinalState
		'
		Me.cmdShowHideFinalState.Image = My.Resources.Resources.ShowHide
		Me.cmdShowHideFinalState.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.cmdShowHideFinalState.Name = "cmdShowHideFinalState"
		Me.cmdShowHideFinalState.Size = New System.Drawing.Size(155, 22)
		Me.cmdShowHideFinalState.Text = "Show items in final state"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'cmdActions
		'
		Me.cmdActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDisplayGrid, Me.mnuDisplayChart, Me.mnuExportExcel, Me.mnuPrint, Me.mnuExportCsv})
		Me.cmdActions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdActions.Image = My.Resources.Resources.Actions
		Me.cmdActions.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.cmdActions.Name = "cmdActions"
		Me.cmdActions.Size = New System.Drawing.Size(76, 22)
		Me.cmdActions.Text = "Actions"
		'
		'mnuDisplayGrid
		'
		Me.mnuDisplayGrid.Image = My.Resources.Resources.Grid
		Me.mnuDisplayGrid.Name = "mnuDisplayGrid"
		Me.mnuDisplayGrid.Size = New System.Drawing.Size(168, 22)
		Me.mnuDisplayGrid.Text = "Display in a grid"
		'
		'mnuDisplayChart
		'
		Me.mnuDisplayChart.Image = My.Resources.Resources.chart_pie
		Me.mnuDisplayChart.Name = "mnuDisplayChart"
		Me.mnuDisplayChart.Size = New System.Drawing.Size(168, 22)
		Me.mnuDisplayChart.Text = "Display on a chart"
		'
		'mnuExportExcel
		'
		Me.mnuExportExcel.Image = My.Resources.Resources.Excel
		Me.mnuExportExcel.Name = "mnuExportExcel"
		Me.mnuExportExcel.Size = New System.Drawing.Size(168, 22)
		Me.mnuExportExcel.Text = "Export to Excel"
		'
		'mnuPrint
		'
		Me.mnuPrint.Image = My.Resources.Resources.Print
		Me.mnuPrint.Name = "mnuPrint"
		Me.mnuPrint.Size = New System.Drawing.Size(168, 22)
		Me.mnuPrint.Text = "Print list"
		'
		'mnuExportCsv
		'
		Me.mnuExportCsv.Image = My.Resources.Resources.csv
		Me.mnuExportCsv.Name = "mnuExportCsv"
		Me.mnuExportCsv.Size = New System.Drawing.Size(168, 22)
		Me.mnuExportCsv.Text = "Export to a CSV"
		'
		'pnlBlanker
		'
		Me.pnlBlanker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Appearance2.BackColor = System.Drawing.SystemColors.Control
		Me.pnlBlanker.Appearance = Appearance2
		Me.pnlBlanker.Location = New System.Drawing.Point(589, 0)
		Me.pnlBlanker.Name = "pnlBlanker"
		Me.pnlBlanker.Size = New System.Drawing.Size(3, 25)
		Me.pnlBlanker.TabIndex = 7
		'
		'CimeraListControl
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.pnlBlanker)
		Me.Controls.Add(Me.pnlDisplay)
		Me.Controls.Add(Me.FilterToolStrip)
		Me.Controls.Add(Me.stbStatus)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
		Me.Name = "CimeraListControl"
		Me.Size = New System.Drawing.Size(592, 264)
		Me.pnlDisplay.ResumeLayout(False)
		Me.pnlSeparator.ResumeLayout(False)
		Me.FilterToolStrip.ResumeLayout(False)
		Me.FilterToolStrip.PerformLayout()
		Me.pnlBlanker.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents FilterToolStrip As ZalvaRen.Cimera.Controls.BetterToolStrip
	Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
	Friend WithEvents txtFilter As System.Windows.Forms.ToolStripTextBox
	Friend WithEvents SeparatorShowHide As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cboFilterCol As System.Windows.Forms.ToolStripComboBox
	Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
	Friend WithEvents cmdRefresh As System.Windows.Forms.ToolStripButton
	Friend WithEvents cmdActions As System.Windows.Forms.ToolStripDropDownButton
	Friend WithEvents mnuDisplayGrid As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDisplayChart As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuExportExcel As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuExportCsv As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents pnlBlanker As Infragistics.Win.Misc.UltraPanel
	Friend WithEvents cmdShowHideFinalState As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents pnlSeparator As Infragistics.Win.Misc.UltraPanel

End Class
