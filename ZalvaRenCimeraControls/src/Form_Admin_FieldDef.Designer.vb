Partial Class Form_Admin_FieldDef
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblHeading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboFieldType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblAudit As System.Windows.Forms.Label
    Friend WithEvents lblRangeLow As System.Windows.Forms.Label
    Friend WithEvents lblRangeHigh As System.Windows.Forms.Label
    Friend WithEvents txtRangeHigh As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblTextLength As System.Windows.Forms.Label
    Friend WithEvents txtTextLength As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents optAudit As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtRangeLow As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblFieldDefID As System.Windows.Forms.Label
    Friend WithEvents txtFieldID_Add As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFieldID_Add_Literal As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFieldID_Update As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFieldType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblFieldType As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents ucWebBrowser_HelpText As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents optIsAggregate As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtComments As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents lblIsAggregate As System.Windows.Forms.Label
    Friend WithEvents optStoreInReportingDb As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents lblStoreInReportingDb As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem19 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem20 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_FieldDef))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblFieldType = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.txtComments = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblComments = New System.Windows.Forms.Label
        Me.optIsAggregate = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.lblIsAggregate = New System.Windows.Forms.Label
        Me.ucWebBrowser_HelpText = New ZalvaRen.GUIUtilities.WebBrowser
        Me.txtFieldType = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtFieldID_Update = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtFieldID_Add_Literal = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtTextLength = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.lblTextLength = New System.Windows.Forms.Label
        Me.txtRangeHigh = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtRangeLow = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.optAudit = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.lblAudit = New System.Windows.Forms.Label
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.txtFieldID_Add = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblFieldDefID = New System.Windows.Forms.Label
        Me.lblRangeLow = New System.Windows.Forms.Label
        Me.lblRangeHigh = New System.Windows.Forms.Label
        Me.lblHeading = New Infragistics.Win.Misc.UltraLabel
        Me.cboFieldType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optStoreInReportingDb = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.lblStoreInReportingDb = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.txtComments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optIsAggregate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldID_Update, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldID_Add_Literal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTextLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRangeHigh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRangeLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optAudit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFieldID_Add, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFieldType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optStoreInReportingDb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 358)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(696, 40)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(616, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 93
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(528, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 90
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'lblFieldType
        '
        Me.lblFieldType.Location = New System.Drawing.Point(8, 139)
        Me.lblFieldType.Name = "lblFieldType"
        Me.lblFieldType.Size = New System.Drawing.Size(80, 21)
        Me.lblFieldType.TabIndex = 0
        Me.lblFieldType.Text = "Field Type"
        Me.lblFieldType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.optStoreInReportingDb)
        Me.pnlTop.Controls.Add(Me.lblStoreInReportingDb)
        Me.pnlTop.Controls.Add(Me.txtComments)
        Me.pnlTop.Controls.Add(Me.lblComments)
        Me.pnlTop.Controls.Add(Me.optIsAggregate)
        Me.pnlTop.Controls.Add(Me.lblIsAggregate)
        Me.pnlTop.Controls.Add(Me.ucWebBrowser_HelpText)
        Me.pnlTop.Controls.Add(Me.txtFieldType)
        Me.pnlTop.Controls.Add(Me.txtFieldID_Update)
        Me.pnlTop.Controls.Add(Me.txtFieldID_Add_Literal)
        Me.pnlTop.Controls.Add(Me.txtTextLength)
        Me.pnlTop.Controls.Add(Me.lblTextLength)
        Me.pnlTop.Controls.Add(Me.txtRangeHigh)
        Me.pnlTop.Controls.Add(Me.txtRangeLow)
        Me.pnlTop.Controls.Add(Me.optAudit)
        Me.pnlTop.Controls.Add(Me.lblAudit)
        Me.pnlTop.Controls.Add(Me.txtDescription)
        Me.pnlTop.Controls.Add(Me.txtName)
        Me.pnlTop.Controls.Add(Me.lblDescription)
        Me.pnlTop.Controls.Add(Me.lblName)
        Me.pnlTop.Controls.Add(Me.txtFieldID_Add)
        Me.pnlTop.Controls.Add(Me.lblFieldDefID)
        Me.pnlTop.Controls.Add(Me.lblRangeLow)
        Me.pnlTop.Controls.Add(Me.lblRangeHigh)
        Me.pnlTop.Controls.Add(Me.lblHeading)
        Me.pnlTop.Controls.Add(Me.cboFieldType)
        Me.pnlTop.Controls.Add(Me.lblFieldType)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Size = New System.Drawing.Size(696, 358)
        Me.pnlTop.TabIndex = 20
        '
        'txtComments
        '
        Me.txtComments.AcceptsReturn = True
        Me.txtComments.AlwaysInEditMode = True
        Appearance4.BackColor = System.Drawing.Color.White
        Me.txtComments.Appearance = Appearance4
        Me.txtComments.BackColor = System.Drawing.Color.White
        Me.txtComments.Location = New System.Drawing.Point(144, 296)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(264, 56)
        Me.txtComments.TabIndex = 92
        Me.txtComments.Text = "UltraTextEditor1"
        Me.txtComments.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'lblComments
        '
        Me.lblComments.Location = New System.Drawing.Point(8, 294)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(100, 20)
        Me.lblComments.TabIndex = 91
        Me.lblComments.Text = "Comments"
        Me.lblComments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optIsAggregate
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.optIsAggregate.Appearance = Appearance5
        Me.optIsAggregate.BackColor = System.Drawing.Color.White
        Me.optIsAggregate.BackColorInternal = System.Drawing.Color.White
        Me.optIsAggregate.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance9.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance9.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.optIsAggregate.ItemAppearance = Appearance9
        ValueListItem5.DataValue = "1"
        ValueListItem5.DisplayText = "Yes"
        ValueListItem6.DataValue = "0"
        ValueListItem6.DisplayText = "No"
        Me.optIsAggregate.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem6})
        Me.optIsAggregate.ItemSpacingVertical = 3
        Me.optIsAggregate.Location = New System.Drawing.Point(144, 184)
        Me.optIsAggregate.Name = "optIsAggregate"
        Me.optIsAggregate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optIsAggregate.Size = New System.Drawing.Size(80, 16)
        Me.optIsAggregate.TabIndex = 71
        Me.optIsAggregate.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblIsAggregate
        '
        Me.lblIsAggregate.ForeColor = System.Drawing.Color.Black
        Me.lblIsAggregate.Location = New System.Drawing.Point(8, 182)
        Me.lblIsAggregate.Name = "lblIsAggregate"
        Me.lblIsAggregate.Size = New System.Drawing.Size(120, 20)
        Me.lblIsAggregate.TabIndex = 89
        Me.lblIsAggregate.Text = "Aggregate Field"
        Me.lblIsAggregate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucWebBrowser_HelpText
        '
        Me.ucWebBrowser_HelpText.Location = New System.Drawing.Point(416, 40)
        Me.ucWebBrowser_HelpText.Name = "ucWebBrowser_HelpText"
        Me.ucWebBrowser_HelpText.Size = New System.Drawing.Size(272, 312)
        Me.ucWebBrowser_HelpText.TabIndex = 88
        '
        'txtFieldType
        '
        Appearance12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldType.Appearance = Appearance12
        Me.txtFieldType.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldType.Location = New System.Drawing.Point(280, 139)
        Me.txtFieldType.MaxLength = 50
        Me.txtFieldType.Name = "txtFieldType"
        Me.txtFieldType.ReadOnly = True
        Me.txtFieldType.Size = New System.Drawing.Size(152, 21)
        Me.txtFieldType.TabIndex = 86
        Me.txtFieldType.TabStop = False
        Me.txtFieldType.Text = "txtFieldType"
        Me.txtFieldType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'txtFieldID_Update
        '
        Appearance21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldID_Update.Appearance = Appearance21
        Me.txtFieldID_Update.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldID_Update.Location = New System.Drawing.Point(280, 64)
        Me.txtFieldID_Update.Name = "txtFieldID_Update"
        Me.txtFieldID_Update.Size = New System.Drawing.Size(200, 21)
        Me.txtFieldID_Update.TabIndex = 50
        Me.txtFieldID_Update.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'txtFieldID_Add_Literal
        '
        Appearance22.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldID_Add_Literal.Appearance = Appearance22
        Me.txtFieldID_Add_Literal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFieldID_Add_Literal.Location = New System.Drawing.Point(144, 48)
        Me.txtFieldID_Add_Literal.Name = "txtFieldID_Add_Literal"
        Me.txtFieldID_Add_Literal.ReadOnly = True
        Me.txtFieldID_Add_Literal.Size = New System.Drawing.Size(96, 21)
        Me.txtFieldID_Add_Literal.TabIndex = 41
        Me.txtFieldID_Add_Literal.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'txtTextLength
        '
        Appearance13.BackColor = System.Drawing.Color.White
        Appearance13.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtTextLength.Appearance = Appearance13
        Me.txtTextLength.BackColor = System.Drawing.Color.White
        Me.txtTextLength.Location = New System.Drawing.Point(144, 273)
        Me.txtTextLength.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.Raw
        Me.txtTextLength.MaskInput = "-n,nnn,nnn"
        Me.txtTextLength.MaxValue = 9999999
        Me.txtTextLength.MinValue = -99
        Me.txtTextLength.Name = "txtTextLength"
        Me.txtTextLength.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTextLength.Size = New System.Drawing.Size(80, 21)
        Me.txtTextLength.SpinButtonAlignment = Infragistics.Win.ButtonAlignment.Right
        Me.txtTextLength.TabIndex = 85
        Me.txtTextLength.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'lblTextLength
        '
        Me.lblTextLength.Location = New System.Drawing.Point(7, 273)
        Me.lblTextLength.Name = "lblTextLength"
        Me.lblTextLength.Size = New System.Drawing.Size(88, 20)
        Me.lblTextLength.TabIndex = 37
        Me.lblTextLength.Text = "Max Text Length"
        Me.lblTextLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRangeHigh
        '
        Appearance14.BackColor = System.Drawing.Color.White
        Appearance14.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtRangeHigh.Appearance = Appearance14
        Me.txtRangeHigh.BackColor = System.Drawing.Color.White
        Me.txtRangeHigh.Location = New System.Drawing.Point(144, 249)
        Me.txtRangeHigh.Name = "txtRangeHigh"
        Me.txtRangeHigh.Size = New System.Drawing.Size(160, 21)
        Me.txtRangeHigh.TabIndex = 80
        Me.txtRangeHigh.Text = "UltraTextEditor1"
        Me.txtRangeHigh.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'txtRangeLow
        '
        Me.txtRangeLow.AcceptsReturn = True
        Appearance15.BackColor = System.Drawing.Color.White
        Appearance15.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtRangeLow.Appearance = Appearance15
        Me.txtRangeLow.BackColor = System.Drawing.Color.White
        Me.txtRangeLow.Location = New System.Drawing.Point(144, 224)
        Me.txtRangeLow.Multiline = True
        Me.txtRangeLow.Name = "txtRangeLow"
        Me.txtRangeLow.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRangeLow.Size = New System.Drawing.Size(160, 23)
        Me.txtRangeLow.TabIndex = 75
        Me.txtRangeLow.Text = "UltraTextEditor1"
        Me.txtRangeLow.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'optAudit
        '
        Appearance25.BackColor = System.Drawing.Color.White
        Me.optAudit.Appearance = Appearance25
        Me.optAudit.BackColor = System.Drawing.Color.White
        Me.optAudit.BackColorInternal = System.Drawing.Color.White
        Me.optAudit.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.optAudit.ItemAppearance = Appearance3
        ValueListItem19.DataValue = "1"
        ValueListItem19.DisplayText = "Yes"
        ValueListItem20.DataValue = "0"
        ValueListItem20.DisplayText = "No"
        Me.optAudit.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem19, ValueListItem20})
        Me.optAudit.ItemSpacingVertical = 3
        Me.optAudit.Location = New System.Drawing.Point(144, 163)
        Me.optAudit.Name = "optAudit"
        Me.optAudit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAudit.Size = New System.Drawing.Size(80, 16)
        Me.optAudit.TabIndex = 70
        Me.optAudit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblAudit
        '
        Me.lblAudit.ForeColor = System.Drawing.Color.Black
        Me.lblAudit.Location = New System.Drawing.Point(8, 161)
        Me.lblAudit.Name = "lblAudit"
        Me.lblAudit.Size = New System.Drawing.Size(104, 20)
        Me.lblAudit.TabIndex = 32
        Me.lblAudit.Text = "Audit"
        Me.lblAudit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.AlwaysInEditMode = True
        Appearance16.BackColor = System.Drawing.Color.White
        Me.txtDescription.Appearance = Appearance16
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(144, 96)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(264, 40)
        Me.txtDescription.TabIndex = 60
        Me.txtDescription.Text = "txtDescription"
        Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'txtName
        '
        Appearance7.BackColor = System.Drawing.Color.White
        Me.txtName.Appearance = Appearance7
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.Location = New System.Drawing.Point(144, 72)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(264, 21)
        Me.txtName.TabIndex = 55
        Me.txtName.Text = "txtName"
        Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(7, 94)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(100, 20)
        Me.lblDescription.TabIndex = 28
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 72)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(100, 20)
        Me.lblName.TabIndex = 29
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFieldID_Add
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Me.txtFieldID_Add.Appearance = Appearance6
        Me.txtFieldID_Add.BackColor = System.Drawing.Color.White
        Me.txtFieldID_Add.Location = New System.Drawing.Point(248, 48)
        Me.txtFieldID_Add.Name = "txtFieldID_Add"
        Me.txtFieldID_Add.Size = New System.Drawing.Size(160, 21)
        Me.txtFieldID_Add.TabIndex = 42
        Me.txtFieldID_Add.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'lblFieldDefID
        '
        Me.lblFieldDefID.Location = New System.Drawing.Point(8, 48)
        Me.lblFieldDefID.Name = "lblFieldDefID"
        Me.lblFieldDefID.Size = New System.Drawing.Size(80, 21)
        Me.lblFieldDefID.TabIndex = 25
        Me.lblFieldDefID.Text = "FieldDef ID"
        Me.lblFieldDefID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRangeLow
        '
        Me.lblRangeLow.Location = New System.Drawing.Point(7, 226)
        Me.lblRangeLow.Name = "lblRangeLow"
        Me.lblRangeLow.Size = New System.Drawing.Size(80, 16)
        Me.lblRangeLow.TabIndex = 23
        Me.lblRangeLow.Text = "Range - Low"
        '
        'lblRangeHigh
        '
        Me.lblRangeHigh.Location = New System.Drawing.Point(7, 249)
        Me.lblRangeHigh.Name = "lblRangeHigh"
        Me.lblRangeHigh.Size = New System.Drawing.Size(80, 20)
        Me.lblRangeHigh.TabIndex = 20
        Me.lblRangeHigh.Text = "Range - High"
        Me.lblRangeHigh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHeading
        '
        Me.lblHeading.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeading.InnerBorderPadding = New System.Drawing.Size(4, 4)
        Me.lblHeading.Location = New System.Drawing.Point(4, 4)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(688, 36)
        Me.lblHeading.TabIndex = 19
        Me.lblHeading.Text = "lblHeading"
        '
        'cboFieldType
        '
        Appearance24.BackColor = System.Drawing.Color.White
        Me.cboFieldType.Appearance = Appearance24
        Me.cboFieldType.BackColor = System.Drawing.Color.White
        Me.cboFieldType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboFieldType.Location = New System.Drawing.Point(144, 139)
        Me.cboFieldType.MaxDropDownItems = 30
        Me.cboFieldType.Name = "cboFieldType"
        Me.cboFieldType.Size = New System.Drawing.Size(168, 21)
        Me.cboFieldType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboFieldType.TabIndex = 65
        Me.cboFieldType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'optStoreInReportingDb
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.optStoreInReportingDb.Appearance = Appearance1
        Me.optStoreInReportingDb.BackColor = System.Drawing.Color.White
        Me.optStoreInReportingDb.BackColorInternal = System.Drawing.Color.White
        Me.optStoreInReportingDb.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.optStoreInReportingDb.ItemAppearance = Appearance2
        ValueListItem15.DataValue = "1"
        ValueListItem15.DisplayText = "Yes"
        ValueListItem16.DataValue = "0"
        ValueListItem16.DisplayText = "No"
        Me.optStoreInReportingDb.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem15, ValueListItem16})
        Me.optStoreInReportingDb.ItemSpacingVertical = 3
        Me.optStoreInReportingDb.Location = New System.Drawing.Point(144, 204)
        Me.optStoreInReportingDb.Name = "optStoreInReportingDb"
        Me.optStoreInReportingDb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStoreInReportingDb.Size = New System.Drawing.Size(80, 16)
        Me.optStoreInReportingDb.TabIndex = 72
        Me.optStoreInReportingDb.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblStoreInReportingDb
        '
        Me.lblStoreInReportingDb.ForeColor = System.Drawing.Color.Black
        Me.lblStoreInReportingDb.Location = New System.Drawing.Point(7, 202)
        Me.lblStoreInReportingDb.Name = "lblStoreInReportingDb"
        Me.lblStoreInReportingDb.Size = New System.Drawing.Size(120, 20)
        Me.lblStoreInReportingDb.TabIndex = 93
        Me.lblStoreInReportingDb.Text = "Store In Reporting Db"
        Me.lblStoreInReportingDb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form_Admin_FieldDef
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(696, 398)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(712, 436)
        Me.Name = "Form_Admin_FieldDef"
        Me.Text = "Manage Field Definition"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.txtComments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optIsAggregate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldID_Update, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldID_Add_Literal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTextLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRangeHigh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRangeLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optAudit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFieldID_Add, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFieldType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optStoreInReportingDb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
