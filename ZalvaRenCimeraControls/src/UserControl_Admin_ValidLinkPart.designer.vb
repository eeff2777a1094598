<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_ValidLinkPart
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents lvwValidLinkTypes As ZalvaRen.Cimera.Controls.CimeraListView
	Friend WithEvents cmdUpdateValidTypeCriteria As Infragistics.Win.Misc.UltraButton
	Friend WithEvents cmdDeleteValidTypeCriteria As Infragistics.Win.Misc.UltraButton
	Friend WithEvents cmdAddValidTypeCriteria As Infragistics.Win.Misc.UltraButton
	Friend WithEvents pnlHeader As System.Windows.Forms.Panel
	Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents pnlFields As System.Windows.Forms.Panel
	Friend WithEvents cboAccessRequired As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents txtMinimum As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents txtMaximum As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents lblRevInherit As System.Windows.Forms.Label
	Friend WithEvents lblListLink As System.Windows.Forms.Label
	Friend WithEvents lblMinMax As System.Windows.Forms.Label
	Friend WithEvents lblAccess As System.Windows.Forms.Label
	Friend WithEvents chkListLink As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents chkRevInherit As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents pnlValidLinkTypesButtons As System.Windows.Forms.Panel
	Friend WithEvents pnlValidLinkTypes As System.Windows.Forms.Panel

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.pnlValidLinkTypes = New System.Windows.Forms.Panel()
		Me.lvwValidLinkTypes = New ZalvaRen.Cimera.Controls.CimeraListView()
		Me.pnlValidLinkTypesButtons = New System.Windows.Forms.Panel()
		Me.cmdUpdateValidTypeCriteria = New Infragistics.Win.Misc.UltraButton()
		Me.cmdDeleteValidTypeCriteria = New Infragistics.Win.Misc.UltraButton()
		Me.cmdAddValidTypeCriteria = New Infragistics.Win.Misc.UltraButton()
		Me.pnlHeader = New System.Windows.Forms.Panel()
		Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
		Me.pnlFields = New System.Windows.Forms.Panel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtMaximum = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
		Me.txtMinimum = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
		Me.chkRevInherit = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
		Me.chkListLink = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
		Me.lblRevInherit = New System.Windows.Forms.Label()
		Me.lblListLink = New System.Windows.Forms.Label()
		Me.lblMinMax = New System.Windows.Forms.Label()
		Me.cboAccessRequired = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
		Me.lblAccess = New System.Windows.Forms.Label()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.pnlValidLinkTypes.SuspendLayout()
		Me.pnlValidLinkTypesButtons.SuspendLayout()
		Me.pnlHeader.SuspendLayout()
		Me.pnlFields.SuspendLayout()
		CType(Me.txtMaximum, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMinimum, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkRevInherit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chkListLink, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboAccessRequired, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlValidLinkTypes
		'
		Me.pnlValidLinkTypes.BackColor = System.Drawing.Color.WhiteSmoke
		Me.pnlValidLinkTypes.Controls.Add(Me.lvwValidLinkTypes)
		Me.pnlValidLinkTypes.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlValidLinkTypes.Location = New System.Drawing.Point(0, 24)
		Me.pnlValidLinkTypes.Name = "pnlValidLinkTypes"
		Me.pnlValidLinkTypes.Size = New System.Drawing.Size(760, 56)
		Me.pnlValidLinkTypes.TabIndex = 1
		'
		'lvwValidLinkTypes
		'
		Me.lvwValidLinkTypes.AllItems = Nothing
		Me.lvwValidLinkTypes.AllowColumnReorder = True
		Me.lvwValidLinkTypes.BackColor = System.Drawing.SystemColors.Window
		Me.lvwValidLinkTypes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lvwValidLinkTypes.FullRowSelect = True
		Me.lvwValidLinkTypes.HideSelection = False
		Me.lvwValidLinkTypes.IsSortOnColumnClickEnabled = True
		Me.lvwValidLinkTypes.Location = New System.Drawing.Point(168, 8)
		Me.lvwValidLinkTypes.Name = "lvwValidLinkTypes"
		Me.lvwValidLinkTypes.Size = New System.Drawing.Size(240, 40)
		Me.lvwValidLinkTypes.SortedColumn = 0
		Me.lvwValidLinkTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.lvwValidLinkTypes.TabIndex = 0
		Me.lvwValidLinkTypes.UseCompatibleStateImageBehavior = False
		Me.lvwValidLinkTypes.View = System.Windows.Forms.View.Details
		'
		'pnlValidLinkTypesButtons
		'
		Me.pnlValidLinkTypesButtons.BackColor = System.Drawing.Color.WhiteSmoke
		Me.pnlValidLinkTypesButtons.Controls.Add(Me.cmdUpdateValidTypeCriteria)
		Me.pnlValidLinkTypesButtons.Controls.Add(Me.cmdDeleteValidTypeCriteria)
		Me.pnlValidLinkTypesButtons.Controls.Add(Me.cmdAddValidTypeCriteria)
		Me.pnlValidLinkTypesButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlValidLinkTypesButtons.Location = New System.Drawing.Point(0, 80)
		Me.pnlValidLinkTypesButtons.Name = "pnlValidLinkTypesButtons"
		Me.pnlValidLinkTypesButtons.Size = New System.Drawing.Size(760, 32)
		Me.pnlValidLinkTypesButtons.TabIndex = 2
		'
		'cmdUpdateValidTypeCriteria
		'
		Me.cmdUpdateValidTypeCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Appearance5.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.cmdUpdateValidTypeCriteria.Appearance = Appearance5
		Me.cmdUpdateValidTypeCriteria.Location = New System.Drawing.Point(636, 4)
		Me.cmdUpdateValidTypeCriteria.Name = "cmdUpdateValidTypeCriteria"
		Me.cmdUpdateValidTypeCriteria.Size = New System.Drawing.Size(56, 22)
		Me.cmdUpdateValidTypeCriteria.TabIndex = 17
		Me.cmdUpdateValidTypeCriteria.Text = "Update"
		Me.cmdUpdateValidTypeCriteria.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdDeleteValidTypeCriteria
		'
		Me.cmdDeleteValidTypeCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDeleteValidTypeCriteria.Location = New System.Drawing.Point(696, 4)
		Me.cmdDeleteValidTypeCriteria.Name = "cmdDeleteValidTypeCriteria"
		Me.cmdDeleteValidTypeCriteria.Size = New System.Drawing.Size(56, 22)
		Me.cmdDeleteValidTypeCriteria.TabIndex = 19
		Me.cmdDeleteValidTypeCriteria.Text = "Delete"
		Me.cmdDeleteValidTypeCriteria.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'cmdAddValidTypeCriteria
		'
		Me.cmdAddValidTypeCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAddValidTypeCriteria.Location = New System.Drawing.Point(576, 4)
		Me.cmdAddValidTypeCriteria.Name = "cmdAddValidTypeCriteria"
		Me.cmdAddValidTypeCriteria.Size = New System.Drawing.Size(56, 22)
		Me.cmdAddValidTypeCriteria.TabIndex = 15
		Me.cmdAddValidTypeCriteria.Text = "Add"
		Me.cmdAddValidTypeCriteria.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
		'
		'pnlHeader
		'
		Me.pnlHeader.BackColor = System.Drawing.Color.WhiteSmoke
		Me.pnlHeader.Controls.Add(Me.lblHeader)
		Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
		Me.pnlHeader.Name = "pnlHeader"
		Me.pnlHeader.Size = New System.Drawing.Size(760, 24)
		Me.pnlHeader.TabIndex = 2
		'
		'lblHeader
		'
		Me.lblHeader.Location = New System.Drawing.Point(8, 8)
		Me.lblHeader.Name = "lblHeader"
		Me.lblHeader.Size = New System.Drawing.Size(100, 14)
		Me.lblHeader.TabIndex = 0
		Me.lblHeader.Text = "lblHeader"
		'
		'pnlFields
		'
		Me.pnlFields.BackColor = System.Drawing.Color.WhiteSmoke
		Me.pnlFields.Controls.Add(Me.Label1)
		Me.pnlFields.Controls.Add(Me.txtMaximum)
		Me.pnlFields.Controls.Add(Me.txtMinimum)
		Me.pnlFields.Controls.Add(Me.chkRevInherit)
		Me.pnlFields.Controls.Add(Me.chkListLink)
		Me.pnlFields.Controls.Add(Me.lblRevInherit)
		Me.pnlFields.Controls.Add(Me.lblListLink)
		Me.pnlFields.Controls.Add(Me.lblMinMax)
		Me.pnlFields.Controls.Add(Me.cboAccessRequired)
		Me.pnlFields.Controls.Add(Me.lblAccess)
		Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlFields.Location = New System.Drawing.Point(0, 112)
		Me.pnlFields.Name = "pnlFields"
		Me.pnlFields.Size = New System.Drawing.Size(760, 32)
		Me.pnlFields.TabIndex = 1
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(408, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(9, 16)
		Me.Label1.TabIndex = 35
		Me.Label1.Text = "/"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMaximum
		'
		Appearance11.BackColor = System.Drawing.Color.White
		Appearance11.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.txtMaximum.Appearance = Appearance11
		Me.txtMaximum.BackColor = System.Drawing.Color.White
		Me.txtMaximum.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
		Me.txtMaximum.Location = New System.Drawing.Point(421, 8)
		Me.txtMaximum.MaskInput = "nnn"
		Me.txtMaximum.MaxValue = 999
		Me.txtMaximum.MinValue = 0
		Me.txtMaximum.Name = "txtMaximum"
		Me.txtMaximum.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtMaximum.Size = New System.Drawing.Size(30, 17)
		Me.txtMaximum.TabIndex = 34
		Me.txtMaximum.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
		'
		'txtMinimum
		'
		Appearance13.BackColor = System.Drawing.Color.White
		Appearance13.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.txtMinimum.Appearance = Appearance13
		Me.txtMinimum.BackColor = System.Drawing.Color.White
		Me.txtMinimum.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
		Me.txtMinimum.Location = New System.Drawing.Point(376, 8)
		Me.txtMinimum.MaskInput = "nnn"
		Me.txtMinimum.MaxValue = 999
		Me.txtMinimum.MinValue = 0
		Me.txtMinimum.Name = "txtMinimum"
		Me.txtMinimum.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtMinimum.Size = New System.Drawing.Size(30, 17)
		Me.txtMinimum.TabIndex = 33
		Me.txtMinimum.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
		'
		'chkRevInherit
		'
		Appearance1.BackColor = System.Drawing.Color.White
		Appearance1.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.chkRevInherit.Appearance = Appearance1
		Me.chkRevInherit.BackColor = System.Drawing.Color.White
		Me.chkRevInherit.Checked = True
		Me.chkRevInherit.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRevInherit.Location = New System.Drawing.Point(648, 8)
		Me.chkRevInherit.Name = "chkRevInherit"
		Me.chkRevInherit.Size = New System.Drawing.Size(16, 16)
		Me.chkRevInherit.TabIndex = 36
		Me.chkRevInherit.Tag = "MultipleLinks"
		Me.chkRevInherit.Text = "InterType"
		'
		'chkListLink
		'
		Appearance14.BackColor = System.Drawing.Color.White
		Appearance14.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.chkListLink.Appearance = Appearance14
		Me.chkListLink.BackColor = System.Drawing.Color.White
		Me.chkListLink.Checked = True
		Me.chkListLink.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkListLink.Location = New System.Drawing.Point(532, 8)
		Me.chkListLink.Name = "chkListLink"
		Me.chkListLink.Size = New System.Drawing.Size(16, 16)
		Me.chkListLink.TabIndex = 35
		Me.chkListLink.Tag = "MultipleLinks"
		Me.chkListLink.Text = "InterType"
		'
		'lblRevInherit
		'
		Me.lblRevInherit.Location = New System.Drawing.Point(576, 8)
		Me.lblRevInherit.Name = "lblRevInherit"
		Me.lblRevInherit.Size = New System.Drawing.Size(70, 16)
		Me.lblRevInherit.TabIndex = 30
		Me.lblRevInherit.Text = "Inherit Links"
		Me.lblRevInherit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblListLink
		'
		Me.lblListLink.Location = New System.Drawing.Point(480, 8)
		Me.lblListLink.Name = "lblListLink"
		Me.lblListLink.Size = New System.Drawing.Size(47, 16)
		Me.lblListLink.TabIndex = 29
		Me.lblListLink.Text = "List Link"
		Me.lblListLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblMinMax
		'
		Me.lblMinMax.Location = New System.Drawing.Point(288, 8)
		Me.lblMinMax.Name = "lblMinMax"
		Me.lblMinMax.Size = New System.Drawing.Size(88, 16)
		Me.lblMinMax.TabIndex = 27
		Me.lblMinMax.Text = "Min / Max Links"
		Me.lblMinMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cboAccessRequired
		'
		Appearance15.BackColor = System.Drawing.Color.White
		Appearance15.BackColorDisabled = System.Drawing.Color.WhiteSmoke
		Me.cboAccessRequired.Appearance = Appearance15
		Me.cboAccessRequired.BackColor = System.Drawing.Color.White
		Me.cboAccessRequired.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
		Me.cboAccessRequired.Location = New System.Drawing.Point(104, 6)
		Me.cboAccessRequired.Name = "cboAccessRequired"
		Me.cboAccessRequired.Size = New System.Drawing.Size(112, 21)
		Me.cboAccessRequired.TabIndex = 26
		'
		'lblAccess
		'
		Me.lblAccess.Location = New System.Drawing.Point(8, 8)
		Me.lblAccess.Name = "lblAccess"
		Me.lblAccess.Size = New System.Drawing.Size(96, 16)
		Me.lblAccess.TabIndex = 25
		Me.lblAccess.Text = "Access Required"
		Me.lblAccess.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'UserControl_Admin_ValidLinkPart
		'
		Me.BackColor = System.Drawing.Color.WhiteSmoke
		Me.Controls.Add(Me.pnlValidLinkTypes)
		Me.Controls.Add(Me.pnlValidLinkTypesButtons)
		Me.Controls.Add(Me.pnlHeader)
		Me.Controls.Add(Me.pnlFields)
		Me.Name = "UserControl_Admin_ValidLinkPart"
		Me.Size = New System.Drawing.Size(760, 144)
		Me.pnlValidLinkTypes.ResumeLayout(False)
		Me.pnlValidLinkTypesButtons.ResumeLayout(False)
		Me.pnlHeader.ResumeLayout(False)
		Me.pnlFields.ResumeLayout(False)
		Me.pnlFields.PerformLayout()
		CType(Me.txtMaximum, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMinimum, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkRevInherit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chkListLink, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboAccessRequired, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
