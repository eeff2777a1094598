<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Mickey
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_Mickey))
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.txtUserCredentials = New Infragistics.Win.Misc.UltraButton()
        Me.cmdImportMetadata = New Infragistics.Win.Misc.UltraButton()
        Me.grpItem1 = New System.Windows.Forms.GroupBox()
        Me.txtVersion2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkVersion2 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.txtCI2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboItemType2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblVersion2 = New System.Windows.Forms.Label()
        Me.lblItem2 = New System.Windows.Forms.Label()
        Me.txtProgress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdGoCreate = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdSendEmail = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdViewLog = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.cmdExtractDatabase_Create = New Infragistics.Win.Misc.UltraButton()
        Me.cmdExtractDatabase_GetSchema = New Infragistics.Win.Misc.UltraButton()
        Me.cmdExtractDatabase_Update = New Infragistics.Win.Misc.UltraButton()
        Me.cmdExtractDatabase_DropTables = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAudit_Connections = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.grpItem1.SuspendLayout()
        CType(Me.txtVersion2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVersion2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCI2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItemType2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.txtUserCredentials)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdImportMetadata)
        Me.UltraTabPageControl2.Controls.Add(Me.grpItem1)
        Me.UltraTabPageControl2.Controls.Add(Me.txtProgress)
        Me.UltraTabPageControl2.Controls.Add(Me.cmdGoCreate)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel2)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(892, 277)
        '
        'txtUserCredentials
        '
        Me.txtUserCredentials.Location = New System.Drawing.Point(552, 102)
        Me.txtUserCredentials.Name = "txtUserCredentials"
        Me.txtUserCredentials.Size = New System.Drawing.Size(232, 27)
        Me.txtUserCredentials.TabIndex = 22
        Me.txtUserCredentials.Text = "UserCredentials Buckets and Item Types"
        '
        'cmdImportMetadata
        '
        Me.cmdImportMetadata.Location = New System.Drawing.Point(120, 231)
        Me.cmdImportMetadata.Name = "cmdImportMetadata"
        Me.cmdImportMetadata.Size = New System.Drawing.Size(80, 27)
        Me.cmdImportMetadata.TabIndex = 21
        Me.cmdImportMetadata.Text = "Import Metadata"
        '
        'grpItem1
        '
        Me.grpItem1.Controls.Add(Me.txtVersion2)
        Me.grpItem1.Controls.Add(Me.chkVersion2)
        Me.grpItem1.Controls.Add(Me.txtCI2)
        Me.grpItem1.Controls.Add(Me.Label15)
        Me.grpItem1.Controls.Add(Me.cboItemType2)
        Me.grpItem1.Controls.Add(Me.Label33)
        Me.grpItem1.Controls.Add(Me.lblVersion2)
        Me.grpItem1.Controls.Add(Me.lblItem2)
        Me.grpItem1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpItem1.Location = New System.Drawing.Point(0, 0)
        Me.grpItem1.Name = "grpItem1"
        Me.grpItem1.Size = New System.Drawing.Size(892, 65)
        Me.grpItem1.TabIndex = 20
        Me.grpItem1.TabStop = False
        Me.grpItem1.Text = "Item 1 - the ""from"" Item"
        '
        'txtVersion2
        '
        Me.txtVersion2.AlwaysInEditMode = True
        Me.txtVersion2.Location = New System.Drawing.Point(426, 28)
        Me.txtVersion2.MaxLength = 255
        Me.txtVersion2.Name = "txtVersion2"
        Me.txtVersion2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtVersion2.Size = New System.Drawing.Size(72, 24)
        Me.txtVersion2.TabIndex = 22
        '
        'chkVersion2
        '
        Me.chkVersion2.Location = New System.Drawing.Point(10, 30)
        Me.chkVersion2.Name = "chkVersion2"
        Me.chkVersion2.Size = New System.Drawing.Size(72, 18)
        Me.chkVersion2.TabIndex = 21
        Me.chkVersion2.Text = "Version"
        '
        'txtCI2
        '
        Me.txtCI2.AlwaysInEditMode = True
        Me.txtCI2.Location = New System.Drawing.Point(274, 28)
        Me.txtCI2.MaxLength = 255
        Me.txtCI2.Name = "txtCI2"
        Me.txtCI2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCI2.Size = New System.Drawing.Size(80, 24)
        Me.txtCI2.TabIndex = 16
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(85, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 18)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Excel Column Names"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboItemType2
        '
        Me.cboItemType2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboItemType2.Location = New System.Drawing.Point(650, 28)
        Me.cboItemType2.MaxDropDownItems = 20
        Me.cboItemType2.Name = "cboItemType2"
        Me.cboItemType2.Size = New System.Drawing.Size(176, 24)
        Me.cboItemType2.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboItemType2.TabIndex = 20
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(522, 28)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(144, 24)
        Me.Label33.TabIndex = 18
        Me.Label33.Text = "Map to Cimera Item Type"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion2
        '
        Me.lblVersion2.Location = New System.Drawing.Point(378, 28)
        Me.lblVersion2.Name = "lblVersion2"
        Me.lblVersion2.Size = New System.Drawing.Size(46, 24)
        Me.lblVersion2.TabIndex = 23
        Me.lblVersion2.Text = "Version"
        Me.lblVersion2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItem2
        '
        Me.lblItem2.Location = New System.Drawing.Point(242, 28)
        Me.lblItem2.Name = "lblItem2"
        Me.lblItem2.Size = New System.Drawing.Size(46, 24)
        Me.lblItem2.TabIndex = 24
        Me.lblItem2.Text = "Item"
        Me.lblItem2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProgress
        '
        Me.txtProgress.Location = New System.Drawing.Point(120, 120)
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.Size = New System.Drawing.Size(336, 24)
        Me.txtProgress.TabIndex = 6
        '
        'cmdGoCreate
        '
        Me.cmdGoCreate.Location = New System.Drawing.Point(472, 231)
        Me.cmdGoCreate.Name = "cmdGoCreate"
        Me.cmdGoCreate.Size = New System.Drawing.Size(80, 27)
        Me.cmdGoCreate.TabIndex = 5
        Me.cmdGoCreate.Text = "Go"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.BackColorInternal = System.Drawing.Color.Transparent
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 9)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(576, 37)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Create Version 16 for every PR"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.cmdSendEmail)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraLabel1)
        Me.UltraTabPageControl1.Controls.Add(Me.Label1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -11538)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(892, 277)
        '
        'cmdSendEmail
        '
        Me.cmdSendEmail.Location = New System.Drawing.Point(448, 166)
        Me.cmdSendEmail.Name = "cmdSendEmail"
        Me.cmdSendEmail.Size = New System.Drawing.Size(112, 28)
        Me.cmdSendEmail.TabIndex = 7
        Me.cmdSendEmail.Text = "Send email"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.BackColorInternal = System.Drawing.Color.Transparent
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 55)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(144, 28)
        Me.UltraLabel1.TabIndex = 6
        Me.UltraLabel1.Text = "Indexer location"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(544, 37)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Send an email"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdViewLog)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 388)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(896, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdViewLog
        '
        Me.cmdViewLog.Location = New System.Drawing.Point(16, 8)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.Size = New System.Drawing.Size(75, 24)
        Me.cmdViewLog.TabIndex = 1
        Me.cmdViewLog.Text = "View Log"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(816, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Location = New System.Drawing.Point(8, 74)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(896, 304)
        Me.UltraTabControl1.TabIndex = 7
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Create Versions"
        UltraTab2.TabPage = Me.UltraTabPageControl1
        UltraTab2.Text = "Misc"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(892, 277)
        '
        'cmdExtractDatabase_Create
        '
        Me.cmdExtractDatabase_Create.Location = New System.Drawing.Point(176, 9)
        Me.cmdExtractDatabase_Create.Name = "cmdExtractDatabase_Create"
        Me.cmdExtractDatabase_Create.Size = New System.Drawing.Size(128, 37)
        Me.cmdExtractDatabase_Create.TabIndex = 8
        Me.cmdExtractDatabase_Create.Text = "Create Extract Database"
        '
        'cmdExtractDatabase_GetSchema
        '
        Me.cmdExtractDatabase_GetSchema.Location = New System.Drawing.Point(320, 9)
        Me.cmdExtractDatabase_GetSchema.Name = "cmdExtractDatabase_GetSchema"
        Me.cmdExtractDatabase_GetSchema.Size = New System.Drawing.Size(128, 37)
        Me.cmdExtractDatabase_GetSchema.TabIndex = 9
        Me.cmdExtractDatabase_GetSchema.Text = "Get Schema of Extract Database"
        '
        'cmdExtractDatabase_Update
        '
        Me.cmdExtractDatabase_Update.Location = New System.Drawing.Point(456, 9)
        Me.cmdExtractDatabase_Update.Name = "cmdExtractDatabase_Update"
        Me.cmdExtractDatabase_Update.Size = New System.Drawing.Size(128, 37)
        Me.cmdExtractDatabase_Update.TabIndex = 10
        Me.cmdExtractDatabase_Update.Text = "Update Extract Database"
        '
        'cmdExtractDatabase_DropTables
        '
        Me.cmdExtractDatabase_DropTables.Location = New System.Drawing.Point(592, 9)
        Me.cmdExtractDatabase_DropTables.Name = "cmdExtractDatabase_DropTables"
        Me.cmdExtractDatabase_DropTables.Size = New System.Drawing.Size(128, 37)
        Me.cmdExtractDatabase_DropTables.TabIndex = 11
        Me.cmdExtractDatabase_DropTables.Text = "Drop Tables from Extract Database"
        '
        'cmdAudit_Connections
        '
        Me.cmdAudit_Connections.Location = New System.Drawing.Point(8, 9)
        Me.cmdAudit_Connections.Name = "cmdAudit_Connections"
        Me.cmdAudit_Connections.Size = New System.Drawing.Size(128, 37)
        Me.cmdAudit_Connections.TabIndex = 12
        Me.cmdAudit_Connections.Text = "Audit : Show all Connections"
        '
        'Form_Admin_Mickey
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(896, 428)
        Me.Controls.Add(Me.cmdAudit_Connections)
        Me.Controls.Add(Me.cmdExtractDatabase_DropTables)
        Me.Controls.Add(Me.cmdExtractDatabase_Update)
        Me.Controls.Add(Me.cmdExtractDatabase_GetSchema)
        Me.Controls.Add(Me.cmdExtractDatabase_Create)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Admin_Mickey"
        Me.Text = "form_admin_mickey"
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        Me.grpItem1.ResumeLayout(False)
        Me.grpItem1.PerformLayout()
        CType(Me.txtVersion2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVersion2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCI2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemType2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As Label
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdGoCreate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtProgress As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdViewLog As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpItem1 As GroupBox
    Friend WithEvents chkVersion2 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtVersion2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtCI2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label15 As Label
    Friend WithEvents cboItemType2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label33 As Label
    Friend WithEvents lblVersion2 As Label
    Friend WithEvents lblItem2 As Label
    Friend WithEvents cmdSendEmail As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdImportMetadata As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtUserCredentials As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_Create As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_GetSchema As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_Update As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_DropTables As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAudit_Connections As Infragistics.Win.Misc.UltraButton
End Class
