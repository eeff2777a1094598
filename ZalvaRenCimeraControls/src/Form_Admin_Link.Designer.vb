<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Link
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdViewXML As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblIsChangeAgentInherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblObjSpecVersion As System.Windows.Forms.Label
    Friend WithEvents lblObjSpecItem As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents pnlScrollable As System.Windows.Forms.Panel
    Friend WithEvents pnlGeneral As System.Windows.Forms.Panel
    Friend WithEvents lblObjectID As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlLinkFields As System.Windows.Forms.Panel
    Friend WithEvents txtForwardText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblForwardText As System.Windows.Forms.Label
    Friend WithEvents txtBackwardText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblBackwardText As System.Windows.Forms.Label
    Friend WithEvents lblLinkType As System.Windows.Forms.Label
    Friend WithEvents cboLinkType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtLinkType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblLinkHeading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHelpText As Infragistics.Win.Misc.UltraLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_Link))
        Me.pnlLinkFields = New System.Windows.Forms.Panel
        Me.lblIsChangeAgentInherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblObjSpecVersion = New System.Windows.Forms.Label
        Me.lblObjSpecItem = New System.Windows.Forms.Label
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.cmdViewXML = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblName = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblLinkHeading = New Infragistics.Win.Misc.UltraLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlScrollable = New System.Windows.Forms.Panel
        Me.pnlGeneral = New System.Windows.Forms.Panel
        Me.lblObjectID = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtForwardText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblForwardText = New System.Windows.Forms.Label
        Me.txtBackwardText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblBackwardText = New System.Windows.Forms.Label
        Me.txtLinkType = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.cboLinkType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblLinkType = New System.Windows.Forms.Label
        Me.lblHelpText = New Infragistics.Win.Misc.UltraLabel
        CType(Me.lblIsChangeAgentInherited, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.pnlScrollable.SuspendLayout()
        Me.pnlGeneral.SuspendLayout()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtForwardText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBackwardText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLinkType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboLinkType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlLinkFields
        '
        Me.pnlLinkFields.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLinkFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLinkFields.Location = New System.Drawing.Point(0, 192)
        Me.pnlLinkFields.Name = "pnlLinkFields"
        Me.pnlLinkFields.Size = New System.Drawing.Size(888, 174)
        Me.pnlLinkFields.TabIndex = 1
        '
        'lblIsChangeAgentInherited
        '
        Me.lblIsChangeAgentInherited.AcceptsReturn = True
        Appearance11.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance11.ForeColor = System.Drawing.Color.Blue
        Me.lblIsChangeAgentInherited.Appearance = Appearance11
        Me.lblIsChangeAgentInherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.lblIsChangeAgentInherited.Location = New System.Drawing.Point(142, 465)
        Me.lblIsChangeAgentInherited.MaxLength = 50
        Me.lblIsChangeAgentInherited.Name = "lblIsChangeAgentInherited"
        Me.lblIsChangeAgentInherited.ReadOnly = True
        Me.lblIsChangeAgentInherited.Size = New System.Drawing.Size(200, 17)
        Me.lblIsChangeAgentInherited.TabIndex = 42
        Me.lblIsChangeAgentInherited.TabStop = False
        Me.lblIsChangeAgentInherited.Text = "txtIsChangeAgent_Inherited"
        Me.lblIsChangeAgentInherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblObjSpecVersion
        '
        Me.lblObjSpecVersion.ForeColor = System.Drawing.Color.Black
        Me.lblObjSpecVersion.Location = New System.Drawing.Point(8, 656)
        Me.lblObjSpecVersion.Name = "lblObjSpecVersion"
        Me.lblObjSpecVersion.Size = New System.Drawing.Size(144, 16)
        Me.lblObjSpecVersion.TabIndex = 12
        Me.lblObjSpecVersion.Text = "Version Object Spec format"
        Me.lblObjSpecVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblObjSpecItem
        '
        Me.lblObjSpecItem.ForeColor = System.Drawing.Color.Black
        Me.lblObjSpecItem.Location = New System.Drawing.Point(8, 584)
        Me.lblObjSpecItem.Name = "lblObjSpecItem"
        Me.lblObjSpecItem.Size = New System.Drawing.Size(128, 24)
        Me.lblObjSpecItem.TabIndex = 11
        Me.lblObjSpecItem.Text = "Item Object Spec format"
        Me.lblObjSpecItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Controls.Add(Me.cmdViewXML)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 426)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(892, 40)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdUpdateMode
        '
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(88, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(72, 24)
        Me.cmdUpdateMode.TabIndex = 3
        Me.cmdUpdateMode.Text = "&Update"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(812, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(732, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'cmdViewXML
        '
        Me.cmdViewXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdViewXML.Location = New System.Drawing.Point(8, 8)
        Me.cmdViewXML.Name = "cmdViewXML"
        Me.cmdViewXML.Size = New System.Drawing.Size(72, 24)
        Me.cmdViewXML.TabIndex = 9
        Me.cmdViewXML.Text = "View XML"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'txtName
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Me.txtName.Appearance = Appearance4
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.Location = New System.Drawing.Point(160, 32)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(280, 21)
        Me.txtName.TabIndex = 11
        Me.txtName.Text = "txtName"
        Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtName, "Presented name of the Link")
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 32)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(56, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.lblLinkHeading)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(892, 56)
        Me.pnlTop.TabIndex = 20
        '
        'lblLinkHeading
        '
        Me.lblLinkHeading.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLinkHeading.Location = New System.Drawing.Point(0, 0)
        Me.lblLinkHeading.Name = "lblLinkHeading"
        Me.lblLinkHeading.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.lblLinkHeading.Size = New System.Drawing.Size(892, 48)
        Me.lblLinkHeading.TabIndex = 31
        Me.lblLinkHeading.Text = "Link Heading"
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysInEditMode = True
        Appearance1.BackColor = System.Drawing.Color.White
        Me.txtDescription.Appearance = Appearance1
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(160, 56)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(280, 45)
        Me.txtDescription.TabIndex = 12
        Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Optional. A description of the Link")
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlScrollable)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 56)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMain.Size = New System.Drawing.Size(892, 370)
        Me.pnlMain.TabIndex = 22
        '
        'pnlScrollable
        '
        Me.pnlScrollable.AutoScroll = True
        Me.pnlScrollable.Controls.Add(Me.pnlLinkFields)
        Me.pnlScrollable.Controls.Add(Me.pnlGeneral)
        Me.pnlScrollable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollable.Location = New System.Drawing.Point(2, 2)
        Me.pnlScrollable.Name = "pnlScrollable"
        Me.pnlScrollable.Size = New System.Drawing.Size(888, 366)
        Me.pnlScrollable.TabIndex = 6
        '
        'pnlGeneral
        '
        Me.pnlGeneral.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlGeneral.Controls.Add(Me.lblObjectID)
        Me.pnlGeneral.Controls.Add(Me.lblDescription)
        Me.pnlGeneral.Controls.Add(Me.txtDescription)
        Me.pnlGeneral.Controls.Add(Me.txtObjID)
        Me.pnlGeneral.Controls.Add(Me.txtForwardText)
        Me.pnlGeneral.Controls.Add(Me.lblForwardText)
        Me.pnlGeneral.Controls.Add(Me.txtBackwardText)
        Me.pnlGeneral.Controls.Add(Me.lblBackwardText)
        Me.pnlGeneral.Controls.Add(Me.txtLinkType)
        Me.pnlGeneral.Controls.Add(Me.cboLinkType)
        Me.pnlGeneral.Controls.Add(Me.lblLinkType)
        Me.pnlGeneral.Controls.Add(Me.lblHelpText)
        Me.pnlGeneral.Controls.Add(Me.lblName)
        Me.pnlGeneral.Controls.Add(Me.txtName)
        Me.pnlGeneral.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGeneral.Location = New System.Drawing.Point(0, 0)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(888, 192)
        Me.pnlGeneral.TabIndex = 5
        '
        'lblObjectID
        '
        Me.lblObjectID.Location = New System.Drawing.Point(8, 8)
        Me.lblObjectID.Name = "lblObjectID"
        Me.lblObjectID.Size = New System.Drawing.Size(145, 17)
        Me.lblObjectID.TabIndex = 0
        Me.lblObjectID.Text = "Link Object Id"
        Me.lblObjectID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDescription
        '
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(8, 56)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 20)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtObjID
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Me.txtObjID.Appearance = Appearance2
        Me.txtObjID.BackColor = System.Drawing.Color.White
        Me.txtObjID.Location = New System.Drawing.Point(160, 8)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(280, 21)
        Me.txtObjID.TabIndex = 10
        Me.txtObjID.Text = "txtObjID"
        Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'txtForwardText
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Me.txtForwardText.Appearance = Appearance3
        Me.txtForwardText.BackColor = System.Drawing.Color.White
        Me.txtForwardText.Location = New System.Drawing.Point(160, 104)
        Me.txtForwardText.MaxLength = 50
        Me.txtForwardText.Name = "txtForwardText"
        Me.txtForwardText.Size = New System.Drawing.Size(280, 21)
        Me.txtForwardText.TabIndex = 13
        Me.txtForwardText.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblForwardText
        '
        Me.lblForwardText.ForeColor = System.Drawing.Color.Black
        Me.lblForwardText.Location = New System.Drawing.Point(8, 104)
        Me.lblForwardText.Name = "lblForwardText"
        Me.lblForwardText.Size = New System.Drawing.Size(145, 17)
        Me.lblForwardText.TabIndex = 31
        Me.lblForwardText.Text = "Forward Text"
        Me.lblForwardText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBackwardText
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.txtBackwardText.Appearance = Appearance5
        Me.txtBackwardText.BackColor = System.Drawing.Color.White
        Me.txtBackwardText.Location = New System.Drawing.Point(160, 128)
        Me.txtBackwardText.MaxLength = 50
        Me.txtBackwardText.Name = "txtBackwardText"
        Me.txtBackwardText.Size = New System.Drawing.Size(280, 21)
        Me.txtBackwardText.TabIndex = 14
        Me.txtBackwardText.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblBackwardText
        '
        Me.lblBackwardText.ForeColor = System.Drawing.Color.Black
        Me.lblBackwardText.Location = New System.Drawing.Point(8, 128)
        Me.lblBackwardText.Name = "lblBackwardText"
        Me.lblBackwardText.Size = New System.Drawing.Size(145, 17)
        Me.lblBackwardText.TabIndex = 33
        Me.lblBackwardText.Text = "Backward Text"
        Me.lblBackwardText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLinkType
        '
        Appearance6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLinkType.Appearance = Appearance6
        Me.txtLinkType.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLinkType.Location = New System.Drawing.Point(376, 152)
        Me.txtLinkType.MaxLength = 50
        Me.txtLinkType.Name = "txtLinkType"
        Me.txtLinkType.ReadOnly = True
        Me.txtLinkType.Size = New System.Drawing.Size(208, 21)
        Me.txtLinkType.TabIndex = 36
        Me.txtLinkType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cboLinkType
        '
        Me.cboLinkType.Location = New System.Drawing.Point(160, 152)
        Me.cboLinkType.Name = "cboLinkType"
        Me.cboLinkType.Size = New System.Drawing.Size(208, 21)
        Me.cboLinkType.TabIndex = 14
        '
        'lblLinkType
        '
        Me.lblLinkType.ForeColor = System.Drawing.Color.Black
        Me.lblLinkType.Location = New System.Drawing.Point(8, 152)
        Me.lblLinkType.Name = "lblLinkType"
        Me.lblLinkType.Size = New System.Drawing.Size(145, 17)
        Me.lblLinkType.TabIndex = 34
        Me.lblLinkType.Text = "Link Type"
        Me.lblLinkType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHelpText
        '
        Me.lblHelpText.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblHelpText.Location = New System.Drawing.Point(528, 0)
        Me.lblHelpText.Name = "lblHelpText"
        Me.lblHelpText.Padding = New System.Windows.Forms.Padding(10, 10, 10, 10)
        Me.lblHelpText.Size = New System.Drawing.Size(360, 192)
        Me.lblHelpText.TabIndex = 0
        Me.lblHelpText.Text = "UltraLabel1"
        '
        'Form_Admin_Link
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(892, 466)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(900, 500)
        Me.Name = "Form_Admin_Link"
        Me.Text = "Manage Link"
        CType(Me.lblIsChangeAgentInherited, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlScrollable.ResumeLayout(False)
        Me.pnlGeneral.ResumeLayout(False)
        Me.pnlGeneral.PerformLayout()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtForwardText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBackwardText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLinkType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboLinkType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
