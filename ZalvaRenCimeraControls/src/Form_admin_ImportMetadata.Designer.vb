<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_admin_ImportMetadata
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

	Friend WithEvents staStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
	Friend WithEvents pnlTop As System.Windows.Forms.Panel
	Friend WithEvents pnlListView As System.Windows.Forms.Panel
	Friend WithEvents lvwMTDObjects As CimeraListView
	Friend WithEvents cmdRemoveNoChanges As Infragistics.Win.Misc.UltraButton
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents cmdUnSelectAll As Infragistics.Win.Misc.UltraButton
	Friend WithEvents cmdSelectAll As Infragistics.Win.Misc.UltraButton
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
	Friend WithEvents cmdSelectFiles As Infragistics.Win.Misc.UltraButton
	Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
	Friend WithEvents txtHeader As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents cmdSelectDir As Infragistics.Win.Misc.UltraButton

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
		Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_admin_ImportMetadata))
		Me.pnlButtons = New System.Windows.Forms.Panel()
		Me.cmdSelectDir = New Infragistics.Win.Misc.UltraButton()
		Me.cmdSelectFiles = New Infragistics.Win.Misc.UltraButton()
		Me.cmdSelectAll = New Infragistics.Win.Misc.UltraButton()
		Me.cmdRemoveNoChanges = New Infragistics.Win.Misc.UltraButton()
		Me.cmdUnSelectAll = New Infragistics.Win.Misc.UltraButton()
		Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
		Me.staStatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
		Me.pnlTop = New System.Windows.Forms.Panel()
		Me.txtHeader = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
		Me.pnlListView = New System.Windows.Forms.Panel()
		Me.lvwMTDObjects = New ZalvaRen.Cimera.Controls.CimeraListView()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.pnlButtons.SuspendLayout()
		CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlTop.SuspendLayout()
		CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlListView.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdSelectDir)
		Me.pnlButtons.Controls.Add(Me.cmdSelectFiles)
		Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
		Me.pnlButtons.Controls.Add(Me.cmdRemoveNoChanges)
		Me.pnlButtons.Controls.Add(Me.cmdUnSelectAll)
		Me.pnlButtons.Controls.Add(Me.cmdClose)
		Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlButtons.Location = New System.Drawing.Point(0, 227)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(632, 40)
		Me.pnlButtons.TabIndex = 0
		'
		'cmdSelectDir
		'
		Me.cmdSelectDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSelectDir.Location = New System.Drawing.Point(152, 8)
		Me.cmdSelectDir.Name = "cmdSelectDir"
		Me.cmdSelectDir.Size = New System.Drawing.Size(75, 24)
		Me.cmdSelectDir.TabIndex = 6
		Me.cmdSelectDir.Text = "&Select Dir"
		Me.ToolTip1.SetToolTip(Me.cmdSelectDir, "Select the exported metadata to import (held as exported .XML files). All .XML fi" &
        "les in the directory will be selected.")
		Me.cmdSelectDir.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdSelectFiles
		'
		Me.cmdSelectFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSelectFiles.Location = New System.Drawing.Point(232, 8)
		Me.cmdSelectFiles.Name = "cmdSelectFiles"
		Me.cmdSelectFiles.Size = New System.Drawing.Size(75, 24)
		Me.cmdSelectFiles.TabIndex = 5
		Me.cmdSelectFiles.Text = "&Select Files"
		Me.ToolTip1.SetToolTip(Me.cmdSelectFiles, "Select the exported metadata to import (held as exported .XML files)")
		Me.cmdSelectFiles.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdSelectAll
		'
		Me.cmdSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSelectAll.Location = New System.Drawing.Point(392, 8)
		Me.cmdSelectAll.Name = "cmdSelectAll"
		Me.cmdSelectAll.Size = New System.Drawing.Size(75, 24)
		Me.cmdSelectAll.TabIndex = 4
		Me.cmdSelectAll.Text = "Select &All"
		Me.cmdSelectAll.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdRemoveNoChanges
		'
		Me.cmdRemoveNoChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdRemoveNoChanges.Location = New System.Drawing.Point(312, 8)
		Me.cmdRemoveNoChanges.Name = "cmdRemoveNoChanges"
		Me.cmdRemoveNoChanges.Size = New System.Drawing.Size(75, 24)
		Me.cmdRemoveNoChanges.TabIndex = 3
		Me.cmdRemoveNoChanges.Text = "&Filter"
		Me.ToolTip1.SetToolTip(Me.cmdRemoveNoChanges, "Remove metadata objects that have not changed or where the changes have already be" &
        "en applied")
		Me.cmdRemoveNoChanges.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdUnSelectAll
		'
		Me.cmdUnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdUnSelectAll.Location = New System.Drawing.Point(472, 8)
		Me.cmdUnSelectAll.Name = "cmdUnSelectAll"
		Me.cmdUnSelectAll.Size = New System.Drawing.Size(75, 24)
		Me.cmdUnSelectAll.TabIndex = 2
		Me.cmdUnSelectAll.Text = "&Unselect All"
		Me.cmdUnSelectAll.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdClose
		'
		Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Location = New System.Drawing.Point(552, 8)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(75, 24)
		Me.cmdClose.TabIndex = 1
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'staStatusBar
		'
		Me.staStatusBar.Location = New System.Drawing.Point(0, 267)
		Me.staStatusBar.Name = "staStatusBar"
		UltraStatusPanel1.Key = "DBID"
		UltraStatusPanel1.Text = "DBID"
		UltraStatusPanel2.Key = "STATUS"
		UltraStatusPanel2.Text = "Status"
		Me.staStatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2})
		Me.staStatusBar.Size = New System.Drawing.Size(632, 27)
		Me.staStatusBar.TabIndex = 2
		Me.staStatusBar.Text = "UltraStatusBar1"
		'
		'pnlTop
		'
		Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
		Me.pnlTop.Controls.Add(Me.txtHeader)
		Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlTop.Location = New System.Drawing.Point(0, 0)
		Me.pnlTop.Name = "pnlTop"
		Me.pnlTop.Padding = New System.Windows.Forms.Padding(10)
		Me.pnlTop.Size = New System.Drawing.Size(632, 111)
		Me.pnlTop.TabIndex = 3
		'
		'txtHeader
		'
		Me.txtHeader.AlwaysInEditMode = True
		Appearance1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.txtHeader.Appearance = Appearance1
		Me.txtHeader.BackColor = System.Drawing.Color.WhiteSmoke
		Me.txtHeader.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
		Me.txtHeader.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtHeader.Location = New System.Drawing.Point(10, 10)
		Me.txtHeader.Multiline = True
		Me.txtHeader.Name = "txtHeader"
		Me.txtHeader.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtHeader.Size = New System.Drawing.Size(612, 91)
		Me.txtHeader.TabIndex = 1
		Me.txtHeader.Text = "txtHeader"
		Me.txtHeader.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
		Me.txtHeader.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
		'
		'pnlListView
		'
		Me.pnlListView.Controls.Add(Me.lvwMTDObjects)
		Me.pnlListView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlListView.Location = New System.Drawing.Point(0, 111)
		Me.pnlListView.Name = "pnlListView"
		Me.pnlListView.Size = New System.Drawing.Size(632, 116)
		Me.pnlListView.TabIndex = 4
		'
		'lvwMTDObjects
		'
		Me.lvwMTDObjects.AllItems = Nothing
		Me.lvwMTDObjects.AllowColumnReorder = True
		Me.lvwMTDObjects.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lvwMTDObjects.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvwMTDObjects.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwMTDObjects.FullRowSelect = True
		Me.lvwMTDObjects.HideSelection = False
		Me.lvwMTDObjects.IsSortOnColumnClickEnabled = True
		Me.lvwMTDObjects.Location = New System.Drawing.Point(0, 0)
		Me.lvwMTDObjects.Name = "lvwMTDObjects"
		Me.lvwMTDObjects.Size = New System.Drawing.Size(632, 116)
		Me.lvwMTDObjects.SortedColumn = 0
		Me.lvwMTDObjects.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.lvwMTDObjects.TabIndex = 0
		Me.lvwMTDObjects.UseCompatibleStateImageBehavior = False
		Me.lvwMTDObjects.View = System.Windows.Forms.View.Details
		'
		'Form_admin_ImportMetadata
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(632, 294)
		Me.Controls.Add(Me.pnlListView)
		Me.Controls.Add(Me.pnlTop)
		Me.Controls.Add(Me.pnlButtons)
		Me.Controls.Add(Me.staStatusBar)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "Form_admin_ImportMetadata"
		Me.Text = "Import Metadata from XML files"
		Me.pnlButtons.ResumeLayout(False)
		CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlTop.ResumeLayout(False)
		Me.pnlTop.PerformLayout()
		CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlListView.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
