<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ImportLinks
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

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TemplateContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents lvwResults As CimeraListView
    Friend WithEvents grpExternalDataSource As System.Windows.Forms.GroupBox
    Friend WithEvents grpResults As System.Windows.Forms.GroupBox
    Friend WithEvents chkResultsInSeparateWindow As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtWorksheetName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboItemType1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents grpItem1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpItem2 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents staStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents txtCI1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkVersion1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblVersion1 As System.Windows.Forms.Label
    Friend WithEvents txtVersion1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblItem1 As System.Windows.Forms.Label
    Friend WithEvents txtVersion2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkVersion2 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtCI2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboItemType2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblVersion2 As System.Windows.Forms.Label
    Friend WithEvents lblItem2 As System.Windows.Forms.Label
    Friend WithEvents cmdRunSQL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpWhere As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtWhere As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblWhere As System.Windows.Forms.Label
    Friend WithEvents cmdViewSQL As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ImportLinks))
        Me.txtFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdRunSQL = New Infragistics.Win.Misc.UltraButton()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboItemType1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdViewSQL = New Infragistics.Win.Misc.UltraButton()
        Me.staStatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.ProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        Me.chkResultsInSeparateWindow = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.grpExternalDataSource = New System.Windows.Forms.GroupBox()
        Me.grpWhere = New System.Windows.Forms.GroupBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWhere = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblWhere = New System.Windows.Forms.Label()
        Me.grpItem2 = New System.Windows.Forms.GroupBox()
        Me.txtVersion2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkVersion2 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtCI2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboItemType2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblVersion2 = New System.Windows.Forms.Label()
        Me.lblItem2 = New System.Windows.Forms.Label()
        Me.grpItem1 = New System.Windows.Forms.GroupBox()
        Me.txtVersion1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkVersion1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtCI1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblVersion1 = New System.Windows.Forms.Label()
        Me.lblItem1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.txtWorksheetName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpResults = New System.Windows.Forms.GroupBox()
        Me.lvwResults = New CimeraListView()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TemplateContextMenu = New System.Windows.Forms.ContextMenu()
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItemType1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkResultsInSeparateWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExternalDataSource.SuspendLayout()
        Me.grpWhere.SuspendLayout()
        CType(Me.txtWhere, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpItem2.SuspendLayout()
        CType(Me.txtVersion2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVersion2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCI2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItemType2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpItem1.SuspendLayout()
        CType(Me.txtVersion1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVersion1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCI1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtWorksheetName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.grpResults.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFilePath
        '
        Me.txtFilePath.AlwaysInEditMode = True
        Me.txtFilePath.Location = New System.Drawing.Point(8, 129)
        Me.txtFilePath.MaxLength = 255
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFilePath.Size = New System.Drawing.Size(696, 21)
        Me.txtFilePath.TabIndex = 4
        Me.txtFilePath.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cmdRunSQL
        '
        Me.cmdRunSQL.Location = New System.Drawing.Point(96, 9)
        Me.cmdRunSQL.Name = "cmdRunSQL"
        Me.cmdRunSQL.Size = New System.Drawing.Size(80, 24)
        Me.cmdRunSQL.TabIndex = 50
        Me.cmdRunSQL.Text = "&Run SQL"
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(8, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(904, 65)
        Me.lblDescription.TabIndex = 6
        Me.lblDescription.Text = "lblDescription"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(472, 27)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Full file name and path to Excel file (local to client)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 166)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 24)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Excel Worksheet Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboItemType1
        '
        Me.cboItemType1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboItemType1.Location = New System.Drawing.Point(728, 28)
        Me.cboItemType1.MaxDropDownItems = 35
        Me.cboItemType1.Name = "cboItemType1"
        Me.cboItemType1.Size = New System.Drawing.Size(176, 21)
        Me.cboItemType1.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboItemType1.TabIndex = 40
        Me.cboItemType1.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdViewSQL)
        Me.Panel2.Controls.Add(Me.staStatusBar)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.chkResultsInSeparateWindow)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.cmdOK)
        Me.Panel2.Controls.Add(Me.cmdRunSQL)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 621)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(928, 77)
        Me.Panel2.TabIndex = 99
        '
        'cmdViewSQL
        '
        Me.cmdViewSQL.Location = New System.Drawing.Point(8, 9)
        Me.cmdViewSQL.Name = "cmdViewSQL"
        Me.cmdViewSQL.Size = New System.Drawing.Size(80, 24)
        Me.cmdViewSQL.TabIndex = 66
        Me.cmdViewSQL.Text = "&View SQL"
        '
        'staStatusBar
        '
        Me.staStatusBar.Location = New System.Drawing.Point(0, 40)
        Me.staStatusBar.Name = "staStatusBar"
        UltraStatusPanel1.Width = 200
        UltraStatusPanel2.Width = 300
        Me.staStatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2})
        Me.staStatusBar.Size = New System.Drawing.Size(928, 37)
        Me.staStatusBar.TabIndex = 5
        Me.staStatusBar.Text = "UltraStatusBar1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(328, 9)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(336, 24)
        Me.staStatusBar.SetStatusBarText(Me.ProgressBar1, "asasa")
        Me.ProgressBar1.TabIndex = 4
        Me.ProgressBar1.Text = "[Formatted]"
        '
        'chkResultsInSeparateWindow
        '
        Me.chkResultsInSeparateWindow.Location = New System.Drawing.Point(184, 5)
        Me.chkResultsInSeparateWindow.Name = "chkResultsInSeparateWindow"
        Me.chkResultsInSeparateWindow.Size = New System.Drawing.Size(120, 33)
        Me.chkResultsInSeparateWindow.TabIndex = 55
        Me.chkResultsInSeparateWindow.Text = "Show results in separate window"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(848, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 65
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(760, 9)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 60
        Me.cmdOK.Text = "&Create Links"
        '
        'grpExternalDataSource
        '
        Me.grpExternalDataSource.Controls.Add(Me.grpWhere)
        Me.grpExternalDataSource.Controls.Add(Me.grpItem2)
        Me.grpExternalDataSource.Controls.Add(Me.grpItem1)
        Me.grpExternalDataSource.Controls.Add(Me.GroupBox2)
        Me.grpExternalDataSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpExternalDataSource.Location = New System.Drawing.Point(0, 74)
        Me.grpExternalDataSource.Name = "grpExternalDataSource"
        Me.grpExternalDataSource.Size = New System.Drawing.Size(928, 406)
        Me.grpExternalDataSource.TabIndex = 3
        Me.grpExternalDataSource.TabStop = False
        '
        'grpWhere
        '
        Me.grpWhere.Controls.Add(Me.UltraLabel1)
        Me.grpWhere.Controls.Add(Me.txtWhere)
        Me.grpWhere.Controls.Add(Me.lblWhere)
        Me.grpWhere.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpWhere.Location = New System.Drawing.Point(3, 341)
        Me.grpWhere.Name = "grpWhere"
        Me.grpWhere.Size = New System.Drawing.Size(922, 55)
        Me.grpWhere.TabIndex = 48
        Me.grpWhere.TabStop = False
        Me.grpWhere.Text = "Where"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(400, 23)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(512, 19)
        Me.UltraLabel1.TabIndex = 50
        Me.UltraLabel1.Text = "Optionally add details of a WHERE clause. e.g. [Column One] && 'ABC' = Col2  AND " & _
            "Col3 = 'my text'"
        '
        'txtWhere
        '
        Me.txtWhere.AlwaysInEditMode = True
        Me.txtWhere.Location = New System.Drawing.Point(72, 18)
        Me.txtWhere.MaxLength = 255
        Me.txtWhere.Name = "txtWhere"
        Me.txtWhere.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWhere.Size = New System.Drawing.Size(320, 21)
        Me.txtWhere.TabIndex = 49
        Me.txtWhere.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblWhere
        '
        Me.lblWhere.Location = New System.Drawing.Point(24, 18)
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Size = New System.Drawing.Size(46, 25)
        Me.lblWhere.TabIndex = 48
        Me.lblWhere.Text = "Where"
        Me.lblWhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpItem2
        '
        Me.grpItem2.Controls.Add(Me.txtVersion2)
        Me.grpItem2.Controls.Add(Me.chkVersion2)
        Me.grpItem2.Controls.Add(Me.txtCI2)
        Me.grpItem2.Controls.Add(Me.Label15)
        Me.grpItem2.Controls.Add(Me.cboItemType2)
        Me.grpItem2.Controls.Add(Me.Label33)
        Me.grpItem2.Controls.Add(Me.lblVersion2)
        Me.grpItem2.Controls.Add(Me.lblItem2)
        Me.grpItem2.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpItem2.Location = New System.Drawing.Point(3, 285)
        Me.grpItem2.Name = "grpItem2"
        Me.grpItem2.Size = New System.Drawing.Size(922, 56)
        Me.grpItem2.TabIndex = 20
        Me.grpItem2.TabStop = False
        Me.grpItem2.Text = "Item 2 - the ""to"" Item"
        '
        'txtVersion2
        '
        Me.txtVersion2.AlwaysInEditMode = True
        Me.txtVersion2.Location = New System.Drawing.Point(448, 21)
        Me.txtVersion2.MaxLength = 255
        Me.txtVersion2.Name = "txtVersion2"
        Me.txtVersion2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVersion2.Size = New System.Drawing.Size(142, 21)
        Me.txtVersion2.TabIndex = 46
        Me.txtVersion2.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'chkVersion2
        '
        Me.chkVersion2.Location = New System.Drawing.Point(10, 23)
        Me.chkVersion2.Name = "chkVersion2"
        Me.chkVersion2.Size = New System.Drawing.Size(72, 19)
        Me.chkVersion2.TabIndex = 42
        Me.chkVersion2.Text = "Version"
        '
        'txtCI2
        '
        Me.txtCI2.AlwaysInEditMode = True
        Me.txtCI2.Location = New System.Drawing.Point(248, 21)
        Me.txtCI2.MaxLength = 255
        Me.txtCI2.Name = "txtCI2"
        Me.txtCI2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCI2.Size = New System.Drawing.Size(142, 21)
        Me.txtCI2.TabIndex = 44
        Me.txtCI2.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(85, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 19)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Excel Column Names"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboItemType2
        '
        Me.cboItemType2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboItemType2.Location = New System.Drawing.Point(728, 18)
        Me.cboItemType2.MaxDropDownItems = 35
        Me.cboItemType2.Name = "cboItemType2"
        Me.cboItemType2.Size = New System.Drawing.Size(176, 21)
        Me.cboItemType2.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboItemType2.TabIndex = 48
        Me.cboItemType2.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(600, 18)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(144, 25)
        Me.Label33.TabIndex = 27
        Me.Label33.Text = "Map to Cimera Item Type"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion2
        '
        Me.lblVersion2.Location = New System.Drawing.Point(400, 21)
        Me.lblVersion2.Name = "lblVersion2"
        Me.lblVersion2.Size = New System.Drawing.Size(46, 24)
        Me.lblVersion2.TabIndex = 31
        Me.lblVersion2.Text = "Version"
        Me.lblVersion2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItem2
        '
        Me.lblItem2.Location = New System.Drawing.Point(216, 21)
        Me.lblItem2.Name = "lblItem2"
        Me.lblItem2.Size = New System.Drawing.Size(46, 24)
        Me.lblItem2.TabIndex = 32
        Me.lblItem2.Text = "Item"
        Me.lblItem2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpItem1
        '
        Me.grpItem1.Controls.Add(Me.txtVersion1)
        Me.grpItem1.Controls.Add(Me.chkVersion1)
        Me.grpItem1.Controls.Add(Me.txtCI1)
        Me.grpItem1.Controls.Add(Me.Label12)
        Me.grpItem1.Controls.Add(Me.cboItemType1)
        Me.grpItem1.Controls.Add(Me.Label3)
        Me.grpItem1.Controls.Add(Me.lblVersion1)
        Me.grpItem1.Controls.Add(Me.lblItem1)
        Me.grpItem1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpItem1.Location = New System.Drawing.Point(3, 221)
        Me.grpItem1.Name = "grpItem1"
        Me.grpItem1.Size = New System.Drawing.Size(922, 64)
        Me.grpItem1.TabIndex = 19
        Me.grpItem1.TabStop = False
        Me.grpItem1.Text = "Item 1 - the ""from"" Item"
        '
        'txtVersion1
        '
        Me.txtVersion1.AlwaysInEditMode = True
        Me.txtVersion1.Location = New System.Drawing.Point(448, 28)
        Me.txtVersion1.MaxLength = 255
        Me.txtVersion1.Name = "txtVersion1"
        Me.txtVersion1.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVersion1.Size = New System.Drawing.Size(142, 21)
        Me.txtVersion1.TabIndex = 30
        Me.txtVersion1.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'chkVersion1
        '
        Me.chkVersion1.Location = New System.Drawing.Point(10, 30)
        Me.chkVersion1.Name = "chkVersion1"
        Me.chkVersion1.Size = New System.Drawing.Size(72, 18)
        Me.chkVersion1.TabIndex = 21
        Me.chkVersion1.Text = "Version"
        '
        'txtCI1
        '
        Me.txtCI1.AlwaysInEditMode = True
        Me.txtCI1.Location = New System.Drawing.Point(248, 28)
        Me.txtCI1.MaxLength = 255
        Me.txtCI1.Name = "txtCI1"
        Me.txtCI1.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCI1.Size = New System.Drawing.Size(142, 21)
        Me.txtCI1.TabIndex = 25
        Me.txtCI1.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(85, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(115, 18)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Excel Column Names"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(600, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 24)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Map to Cimera Item Type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion1
        '
        Me.lblVersion1.Location = New System.Drawing.Point(400, 28)
        Me.lblVersion1.Name = "lblVersion1"
        Me.lblVersion1.Size = New System.Drawing.Size(46, 24)
        Me.lblVersion1.TabIndex = 23
        Me.lblVersion1.Text = "Version"
        Me.lblVersion1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItem1
        '
        Me.lblItem1.Location = New System.Drawing.Point(216, 28)
        Me.lblItem1.Name = "lblItem1"
        Me.lblItem1.Size = New System.Drawing.Size(46, 24)
        Me.lblItem1.TabIndex = 24
        Me.lblItem1.Text = "Item"
        Me.lblItem1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtFilePath)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblNotes)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtWorksheetName)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(922, 203)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Excel file details"
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(8, 18)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(904, 84)
        Me.lblNotes.TabIndex = 13
        Me.lblNotes.Text = "Notes:"
        '
        'txtWorksheetName
        '
        Me.txtWorksheetName.AlwaysInEditMode = True
        Me.txtWorksheetName.Location = New System.Drawing.Point(152, 166)
        Me.txtWorksheetName.MaxLength = 255
        Me.txtWorksheetName.Name = "txtWorksheetName"
        Me.txtWorksheetName.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWorksheetName.Size = New System.Drawing.Size(168, 21)
        Me.txtWorksheetName.TabIndex = 14
        Me.txtWorksheetName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(928, 74)
        Me.Panel1.TabIndex = 1
        '
        'grpResults
        '
        Me.grpResults.Controls.Add(Me.lvwResults)
        Me.grpResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResults.Location = New System.Drawing.Point(0, 480)
        Me.grpResults.Name = "grpResults"
        Me.grpResults.Size = New System.Drawing.Size(928, 141)
        Me.grpResults.TabIndex = 5
        Me.grpResults.TabStop = False
        Me.grpResults.Text = "Results"
        '
        'lvwResults
        '
        Me.lvwResults.AllItems = Nothing
        Me.lvwResults.AllowColumnReorder = True
        Me.lvwResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwResults.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwResults.FullRowSelect = True
        Me.lvwResults.HideSelection = False
        Me.lvwResults.IsSortOnColumnClickEnabled = True
        Me.lvwResults.Location = New System.Drawing.Point(3, 18)
        Me.lvwResults.Name = "lvwResults"
        Me.lvwResults.Size = New System.Drawing.Size(922, 120)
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
        'Form_ImportLinks
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(928, 698)
        Me.Controls.Add(Me.grpResults)
        Me.Controls.Add(Me.grpExternalDataSource)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(936, 736)
        Me.Name = "Form_ImportLinks"
        Me.Text = "Import Links"
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemType1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkResultsInSeparateWindow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExternalDataSource.ResumeLayout(False)
        Me.grpWhere.ResumeLayout(False)
        Me.grpWhere.PerformLayout()
        CType(Me.txtWhere, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpItem2.ResumeLayout(False)
        Me.grpItem2.PerformLayout()
        CType(Me.txtVersion2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVersion2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCI2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemType2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpItem1.ResumeLayout(False)
        Me.grpItem1.PerformLayout()
        CType(Me.txtVersion1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVersion1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCI1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtWorksheetName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.grpResults.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
