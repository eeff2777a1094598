Partial Class Form_Admin_LifeCycleTransition
	Inherits CimeraForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
	Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents pnlTop As System.Windows.Forms.Panel
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents txtStatusTo As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents chkNormal As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cboStatusFrom As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboStatusTo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmdStatusToSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_LifeCycleTransition))
        Appearance2 = New Infragistics.Win.Appearance
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.cmdStatusToSelect = New Infragistics.Win.Misc.UltraButton
        Me.cboStatusTo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboStatusFrom = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.txtStatusTo = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkNormal = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboStatusTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboStatusFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStatusTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNormal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 256)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(746, 40)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(666, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(578, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(352, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 21)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "To Status"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From Status"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.GroupBox1)
        Me.pnlTop.Controls.Add(Me.PictureBox1)
        Me.pnlTop.Controls.Add(Me.lblNotes)
        Me.pnlTop.Controls.Add(Me.Label4)
        Me.pnlTop.Controls.Add(Me.cboStatusFrom)
        Me.pnlTop.Controls.Add(Me.txtStatusTo)
        Me.pnlTop.Controls.Add(Me.chkNormal)
        Me.pnlTop.Controls.Add(Me.Label3)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(746, 256)
        Me.pnlTop.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Controls.Add(Me.cmdStatusToSelect)
        Me.GroupBox1.Controls.Add(Me.cboStatusTo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(352, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 168)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select a To Status"
        '
        'UltraLabel1
        '
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.FontData.SizeInPoints = 9.0!
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Location = New System.Drawing.Point(24, 80)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(24, 24)
        Me.UltraLabel1.TabIndex = 26
        Me.UltraLabel1.Text = "or"
        '
        'cmdStatusToSelect
        '
        Me.cmdStatusToSelect.Location = New System.Drawing.Point(160, 115)
        Me.cmdStatusToSelect.Name = "cmdStatusToSelect"
        Me.cmdStatusToSelect.Size = New System.Drawing.Size(88, 24)
        Me.cmdStatusToSelect.TabIndex = 15
        Me.cmdStatusToSelect.Text = "Select Status"
        Me.cmdStatusToSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cboStatusTo
        '
        Me.cboStatusTo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboStatusTo.Location = New System.Drawing.Point(60, 53)
        Me.cboStatusTo.MaxDropDownItems = 30
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(288, 21)
        Me.cboStatusTo.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboStatusTo.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(156, 93)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Select any Status"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(80, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(248, 24)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Select Status that is already part of the Lifecycle"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(296, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(33, 32)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'lblNotes
        '
        Me.lblNotes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblNotes.Location = New System.Drawing.Point(8, 72)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(336, 176)
        Me.lblNotes.TabIndex = 21
        Me.lblNotes.Text = "lovely notes"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(656, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 21)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Normal Status"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStatusFrom
        '
        Me.cboStatusFrom.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboStatusFrom.Location = New System.Drawing.Point(8, 30)
        Me.cboStatusFrom.MaxDropDownItems = 30
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(264, 21)
        Me.cboStatusFrom.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboStatusFrom.TabIndex = 18
        '
        'txtStatusTo
        '
        Appearance2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtStatusTo.Appearance = Appearance2
        Me.txtStatusTo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtStatusTo.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtStatusTo.Location = New System.Drawing.Point(352, 32)
        Me.txtStatusTo.MaxLength = 50
        Me.txtStatusTo.Name = "txtStatusTo"
        Me.txtStatusTo.ReadOnly = True
        Me.txtStatusTo.Size = New System.Drawing.Size(296, 17)
        Me.txtStatusTo.TabIndex = 16
        Me.txtStatusTo.Text = "txtInitialStatus"
        Me.txtStatusTo.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtStatusTo, "Presented name of the LifeCycle")
        '
        'chkNormal
        '
        Me.chkNormal.Location = New System.Drawing.Point(656, 32)
        Me.chkNormal.Name = "chkNormal"
        Me.chkNormal.Size = New System.Drawing.Size(24, 16)
        Me.chkNormal.TabIndex = 14
        '
        'Form_Admin_LifeCycleTransition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(746, 296)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(368, 288)
        Me.Name = "Form_Admin_LifeCycleTransition"
        Me.Text = "Manage Lifecycle Transition"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cboStatusTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboStatusFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStatusTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNormal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
