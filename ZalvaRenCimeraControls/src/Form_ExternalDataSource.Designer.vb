Partial Class Form_ExternalDataSource

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents cboTimeZone As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TemplateContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtConnString As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSQL As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtDesc As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents cboDataSrcType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboItemType As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdTestConn As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents chkAddNew As UserControl_ReadOnlyCheckBox
	Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lvwResults As CimeraListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DateTimeLastRun As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents grpExternalDataSource As System.Windows.Forms.GroupBox
    Friend WithEvents grpSQL As System.Windows.Forms.GroupBox
    Friend WithEvents grpCimeraSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpResults As System.Windows.Forms.GroupBox
    Friend WithEvents pnlgrpSQL As System.Windows.Forms.Panel
    Friend WithEvents pnlSQL2 As System.Windows.Forms.Panel
    Friend WithEvents lblConnStringNotes As System.Windows.Forms.Label
    Friend WithEvents chkResultsInSeparateWindow As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlSQLButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdSQLView As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSQLGenerateSelect As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ValueListItem22 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem23 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem24 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ExternalDataSource))
        Me.txtConnString = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSQL = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdTestConn = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtDesc = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkAddNew = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.cboItemType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cboDataSrcType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkResultsInSeparateWindow = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.grpExternalDataSource = New System.Windows.Forms.GroupBox()
        Me.cboTimeZone = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblConnStringNotes = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grpSQL = New System.Windows.Forms.GroupBox()
        Me.pnlSQL2 = New System.Windows.Forms.Panel()
        Me.pnlSQLButtons = New System.Windows.Forms.Panel()
        Me.cmdSQLView = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSQLGenerateSelect = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DateTimeLastRun = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpCimeraSettings = New System.Windows.Forms.GroupBox()
        Me.grpResults = New System.Windows.Forms.GroupBox()
        Me.lvwResults = New CimeraListView()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlgrpSQL = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TemplateContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.txtConnString, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSQL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAddNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDataSrcType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.chkResultsInSeparateWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExternalDataSource.SuspendLayout()
        CType(Me.cboTimeZone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSQL.SuspendLayout()
        Me.pnlSQL2.SuspendLayout()
        Me.pnlSQLButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DateTimeLastRun, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCimeraSettings.SuspendLayout()
        Me.grpResults.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlgrpSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtConnString
        '
        Me.txtConnString.AlwaysInEditMode = True
        Me.txtConnString.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConnString.Location = New System.Drawing.Point(112, 55)
        Me.txtConnString.MaxLength = 255
        Me.txtConnString.Multiline = True
        Me.txtConnString.Name = "txtConnString"
        Me.txtConnString.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConnString.Size = New System.Drawing.Size(392, 52)
        Me.txtConnString.TabIndex = 4
        Me.txtConnString.Text = "txtConnString"
        Me.txtConnString.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'txtSQL
        '
        Me.txtSQL.AcceptsReturn = True
        Me.txtSQL.AlwaysInEditMode = True
        Me.txtSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSQL.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQL.Location = New System.Drawing.Point(0, 0)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSQL.Size = New System.Drawing.Size(410, 94)
        Me.txtSQL.TabIndex = 1
        Me.txtSQL.Text = "txtSQL"
        Me.txtSQL.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cmdTestConn
        '
        Me.cmdTestConn.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cmdTestConn.Location = New System.Drawing.Point(400, 27)
        Me.cmdTestConn.Name = "cmdTestConn"
        Me.cmdTestConn.Size = New System.Drawing.Size(104, 26)
        Me.cmdTestConn.TabIndex = 3
        Me.cmdTestConn.Text = "&Test Connection"
        '
        'cmdRun
        '
        Me.cmdRun.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cmdRun.Location = New System.Drawing.Point(8, 9)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(80, 24)
        Me.cmdRun.TabIndex = 2
        Me.cmdRun.Text = "&Run SQL"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 24)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Data Source ID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 24)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Description"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 25)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Connection String"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtObjID
        '
        Me.txtObjID.Location = New System.Drawing.Point(112, 9)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.ReadOnly = True
        Me.txtObjID.Size = New System.Drawing.Size(100, 21)
        Me.txtObjID.TabIndex = 1
        Me.txtObjID.Text = "txtObjID"
        Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'txtName
        '
        Me.txtName.AlwaysInEditMode = True
        Me.txtName.Location = New System.Drawing.Point(112, 37)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(392, 21)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = "txtName"
        Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'txtDesc
        '
        Me.txtDesc.AlwaysInEditMode = True
        Me.txtDesc.Location = New System.Drawing.Point(112, 65)
        Me.txtDesc.MaxLength = 255
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(392, 49)
        Me.txtDesc.TabIndex = 3
        Me.txtDesc.Text = "txtDesc"
        Me.txtDesc.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 25)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Options"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 24)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Item Type"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Data Source Type"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAddNew
        '
        Me.chkAddNew.Location = New System.Drawing.Point(112, 59)
        Me.chkAddNew.Name = "chkAddNew"
        Me.chkAddNew.Size = New System.Drawing.Size(104, 18)
        Me.chkAddNew.TabIndex = 2
        Me.chkAddNew.Text = "Add New Items"
        '
        'cboItemType
        '
        Me.cboItemType.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboItemType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboItemType.Location = New System.Drawing.Point(112, 28)
        Me.cboItemType.MaxDropDownItems = 35
        Me.cboItemType.Name = "cboItemType"
        Me.cboItemType.Size = New System.Drawing.Size(176, 21)
        Me.cboItemType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboItemType.TabIndex = 1
        Me.cboItemType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cboDataSrcType
        '
        Me.cboDataSrcType.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboDataSrcType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem22.DataValue = 0
        ValueListItem22.DisplayText = "ODBC"
        ValueListItem23.DataValue = 1
        ValueListItem23.DisplayText = "OLE DB"
        ValueListItem24.DataValue = 2
        ValueListItem24.DisplayText = "SQL Server"
        Me.cboDataSrcType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem22, ValueListItem23, ValueListItem24})
        Me.cboDataSrcType.Location = New System.Drawing.Point(112, 28)
        Me.cboDataSrcType.Name = "cboDataSrcType"
        Me.cboDataSrcType.Size = New System.Drawing.Size(88, 21)
        Me.cboDataSrcType.TabIndex = 1
        Me.cboDataSrcType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkResultsInSeparateWindow)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.cmdOK)
        Me.Panel2.Controls.Add(Me.cmdRun)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 646)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(528, 40)
        Me.Panel2.TabIndex = 99
        '
        'chkResultsInSeparateWindow
        '
        Me.chkResultsInSeparateWindow.Location = New System.Drawing.Point(96, 3)
        Me.chkResultsInSeparateWindow.Name = "chkResultsInSeparateWindow"
        Me.chkResultsInSeparateWindow.Size = New System.Drawing.Size(120, 35)
        Me.chkResultsInSeparateWindow.TabIndex = 3
        Me.chkResultsInSeparateWindow.Text = "Show results in separate window"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(448, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(368, 9)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'grpExternalDataSource
        '
        Me.grpExternalDataSource.Controls.Add(Me.cboTimeZone)
        Me.grpExternalDataSource.Controls.Add(Me.lblConnStringNotes)
        Me.grpExternalDataSource.Controls.Add(Me.Label5)
        Me.grpExternalDataSource.Controls.Add(Me.cmdTemplate)
        Me.grpExternalDataSource.Controls.Add(Me.cboDataSrcType)
        Me.grpExternalDataSource.Controls.Add(Me.Label6)
        Me.grpExternalDataSource.Controls.Add(Me.Label10)
        Me.grpExternalDataSource.Controls.Add(Me.Label4)
        Me.grpExternalDataSource.Controls.Add(Me.txtConnString)
        Me.grpExternalDataSource.Controls.Add(Me.cmdTestConn)
        Me.grpExternalDataSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpExternalDataSource.Location = New System.Drawing.Point(0, 249)
        Me.grpExternalDataSource.Name = "grpExternalDataSource"
        Me.grpExternalDataSource.Size = New System.Drawing.Size(528, 208)
        Me.grpExternalDataSource.TabIndex = 3
        Me.grpExternalDataSource.TabStop = False
        Me.grpExternalDataSource.Text = "External Data Source"
        '
        'cboTimeZone
        '
        Me.cboTimeZone.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboTimeZone.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboTimeZone.Location = New System.Drawing.Point(112, 166)
        Me.cboTimeZone.MaxDropDownItems = 35
        Me.cboTimeZone.Name = "cboTimeZone"
        Me.cboTimeZone.Size = New System.Drawing.Size(392, 21)
        Me.cboTimeZone.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboTimeZone.TabIndex = 14
        Me.cboTimeZone.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblConnStringNotes
        '
        Me.lblConnStringNotes.Location = New System.Drawing.Point(112, 111)
        Me.lblConnStringNotes.Name = "lblConnStringNotes"
        Me.lblConnStringNotes.Size = New System.Drawing.Size(392, 46)
        Me.lblConnStringNotes.TabIndex = 13
        Me.lblConnStringNotes.Text = "Connection String Notes:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 24)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Time Zone"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdTemplate
        '
        Me.cmdTemplate.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cmdTemplate.Enabled = False
        Me.cmdTemplate.Location = New System.Drawing.Point(288, 27)
        Me.cmdTemplate.Name = "cmdTemplate"
        Me.cmdTemplate.Size = New System.Drawing.Size(104, 26)
        Me.cmdTemplate.TabIndex = 2
        Me.cmdTemplate.Text = "Select Template"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 25)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Connection String"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpSQL
        '
        Me.grpSQL.Controls.Add(Me.pnlSQL2)
        Me.grpSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSQL.Location = New System.Drawing.Point(0, 0)
        Me.grpSQL.Name = "grpSQL"
        Me.grpSQL.Size = New System.Drawing.Size(528, 115)
        Me.grpSQL.TabIndex = 18
        Me.grpSQL.TabStop = False
        Me.grpSQL.Text = "SQL"
        '
        'pnlSQL2
        '
        Me.pnlSQL2.Controls.Add(Me.txtSQL)
        Me.pnlSQL2.Controls.Add(Me.pnlSQLButtons)
        Me.pnlSQL2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSQL2.Location = New System.Drawing.Point(3, 18)
        Me.pnlSQL2.Name = "pnlSQL2"
        Me.pnlSQL2.Size = New System.Drawing.Size(522, 94)
        Me.pnlSQL2.TabIndex = 4
        '
        'pnlSQLButtons
        '
        Me.pnlSQLButtons.Controls.Add(Me.cmdSQLView)
        Me.pnlSQLButtons.Controls.Add(Me.cmdSQLGenerateSelect)
        Me.pnlSQLButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSQLButtons.Location = New System.Drawing.Point(410, 0)
        Me.pnlSQLButtons.Name = "pnlSQLButtons"
        Me.pnlSQLButtons.Size = New System.Drawing.Size(112, 94)
        Me.pnlSQLButtons.TabIndex = 2
        '
        'cmdSQLView
        '
        Me.cmdSQLView.Location = New System.Drawing.Point(8, 32)
        Me.cmdSQLView.Name = "cmdSQLView"
        Me.cmdSQLView.Size = New System.Drawing.Size(96, 22)
        Me.cmdSQLView.TabIndex = 1
        Me.cmdSQLView.Text = "View SQL"
        Me.ToolTip1.SetToolTip(Me.cmdSQLView, "Display the SQL in the default text file editor")
        '
        'cmdSQLGenerateSelect
        '
        Me.cmdSQLGenerateSelect.Location = New System.Drawing.Point(8, 9)
        Me.cmdSQLGenerateSelect.Name = "cmdSQLGenerateSelect"
        Me.cmdSQLGenerateSelect.Size = New System.Drawing.Size(96, 22)
        Me.cmdSQLGenerateSelect.TabIndex = 0
        Me.cmdSQLGenerateSelect.Text = "Generate Select"
        Me.ToolTip1.SetToolTip(Me.cmdSQLGenerateSelect, "Generate an SQL SELECT statement for the current Item Type")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DateTimeLastRun)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtObjID)
        Me.Panel1.Controls.Add(Me.txtName)
        Me.Panel1.Controls.Add(Me.txtDesc)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 157)
        Me.Panel1.TabIndex = 1
        '
        'DateTimeLastRun
        '
        Me.DateTimeLastRun.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.DateTimeLastRun.DateTime = New Date(1753, 1, 1, 0, 0, 0, 0)
        Me.DateTimeLastRun.FormatString = ""
        Me.DateTimeLastRun.Location = New System.Drawing.Point(112, 120)
        Me.DateTimeLastRun.MaskInput = "{date} {time}"
        Me.DateTimeLastRun.Name = "DateTimeLastRun"
        Me.DateTimeLastRun.NullText = "Never"
        Me.DateTimeLastRun.Size = New System.Drawing.Size(150, 24)
        Me.DateTimeLastRun.TabIndex = 4
        Me.DateTimeLastRun.Value = Nothing
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 115)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 30)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Last Successful Run (UTC)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpCimeraSettings
        '
        Me.grpCimeraSettings.Controls.Add(Me.Label7)
        Me.grpCimeraSettings.Controls.Add(Me.Label8)
        Me.grpCimeraSettings.Controls.Add(Me.cboItemType)
        Me.grpCimeraSettings.Controls.Add(Me.chkAddNew)
        Me.grpCimeraSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpCimeraSettings.Location = New System.Drawing.Point(0, 157)
        Me.grpCimeraSettings.Name = "grpCimeraSettings"
        Me.grpCimeraSettings.Size = New System.Drawing.Size(528, 92)
        Me.grpCimeraSettings.TabIndex = 2
        Me.grpCimeraSettings.TabStop = False
        Me.grpCimeraSettings.Text = "Cimera Settings"
        '
        'grpResults
        '
        Me.grpResults.Controls.Add(Me.lvwResults)
        Me.grpResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResults.Location = New System.Drawing.Point(0, 572)
        Me.grpResults.Name = "grpResults"
        Me.grpResults.Size = New System.Drawing.Size(528, 74)
        Me.grpResults.TabIndex = 5
        Me.grpResults.TabStop = False
        Me.grpResults.Text = "Results"
        '
        'lvwResults
        '
        Me.lvwResults.AllItems = Nothing
        Me.lvwResults.AllowColumnReorder = True
        Me.lvwResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwResults.ContextMenuStrip = Nothing
        Me.lvwResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwResults.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwResults.FullRowSelect = True
        Me.lvwResults.HideSelection = False
        Me.lvwResults.IsSortOnColumnClickEnabled = True
        Me.lvwResults.Location = New System.Drawing.Point(3, 18)
        Me.lvwResults.MaximumRowsToShow = 0
        Me.lvwResults.Name = "lvwResults"
        Me.lvwResults.Size = New System.Drawing.Size(522, 53)
        Me.lvwResults.SortedColumn = 0
        Me.lvwResults.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwResults.TabIndex = 1
        Me.lvwResults.UseCompatibleStateImageBehavior = False
        Me.lvwResults.View = System.Windows.Forms.View.Details
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'pnlgrpSQL
        '
        Me.pnlgrpSQL.Controls.Add(Me.grpSQL)
        Me.pnlgrpSQL.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlgrpSQL.Location = New System.Drawing.Point(0, 457)
        Me.pnlgrpSQL.Name = "pnlgrpSQL"
        Me.pnlgrpSQL.Size = New System.Drawing.Size(528, 115)
        Me.pnlgrpSQL.TabIndex = 11
        '
        'TemplateContextMenu
        '
        Me.TemplateContextMenu.Name = "TemplateContextMenu"
        Me.TemplateContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'Form_ExternalDataSource
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(528, 686)
        Me.Controls.Add(Me.grpResults)
        Me.Controls.Add(Me.pnlgrpSQL)
        Me.Controls.Add(Me.grpExternalDataSource)
        Me.Controls.Add(Me.grpCimeraSettings)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(536, 609)
        Me.Name = "Form_ExternalDataSource"
        Me.Text = "External Data Source"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.grpCimeraSettings, 0)
        Me.Controls.SetChildIndex(Me.grpExternalDataSource, 0)
        Me.Controls.SetChildIndex(Me.pnlgrpSQL, 0)
        Me.Controls.SetChildIndex(Me.grpResults, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        CType(Me.txtConnString, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSQL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAddNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDataSrcType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.chkResultsInSeparateWindow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExternalDataSource.ResumeLayout(False)
        Me.grpExternalDataSource.PerformLayout()
        CType(Me.cboTimeZone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSQL.ResumeLayout(False)
        Me.pnlSQL2.ResumeLayout(False)
        Me.pnlSQL2.PerformLayout()
        Me.pnlSQLButtons.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DateTimeLastRun, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCimeraSettings.ResumeLayout(False)
        Me.grpCimeraSettings.PerformLayout()
        Me.grpResults.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlgrpSQL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
