#Region "Imports"

Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinExplorerBar

#End Region

Partial Public Class Form_Main
    Inherits CimeraForm
    Implements IUpdateHandler

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.MainMenu1 = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_UserDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ChangePassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_SaveSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenMessageArchive = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_HideItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ShowAllFormsInTaskbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_New_CIExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuView_ShortcutBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_MyQueue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_GroupQueue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_CIExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuView_AllowFullColumnWidths = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_ActivitiesSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_ActivitiesToday = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_ActivitiesWeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_Activities60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_ActivitiesYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_ActivitiesPrompted = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudit_Connections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery_FullTextQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuery_ManageQueries = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery_NewQueryCQL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery_NewQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery_NewQueryReporting = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuery_Owned = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuery_Assigned = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuery_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDashboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashboards_ManageDashboards = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDashboard_NewDashboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDashboard_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustom_PlugIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuData_DataLoader = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProcessModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin_ElevatedAdminMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAdmin_SystemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAdmin_ProcessModeller = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin_Jobs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin_ManageSecProfiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin_ManageXDS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin_ImportLinks = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAdmin_MetadataReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAdmin_MetadataExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_UserGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusBar_OpenItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusBar_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusBar_HideItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusBar_AdminMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.pnlClientArea = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlCIExplorer = New System.Windows.Forms.Panel()
        Me.CIExplorer1 = New ZalvaRen.Cimera.Controls.UserControl_CiExplorer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.lblItemExplorer = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlGroupQueue = New System.Windows.Forms.Panel()
        Me.GroupWorkflowQueue = New ZalvaRen.Cimera.Controls.WorkflowQueue()
        Me.pnlMyQueue = New System.Windows.Forms.Panel()
        Me.MyWorkflowQueue = New ZalvaRen.Cimera.Controls.WorkflowQueue()
        Me.ShortcutSplitter = New System.Windows.Forms.Splitter()
        Me.ShortcutBar = New ZalvaRen.Cimera.Controls.UserControl_ShortcutBar()
        Me.CimeraStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusUser = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusDatabase = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusHomegroup = New System.Windows.Forms.ToolStripStatusLabel()
        Me.HomeGroupSelector = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StatusExecFrom = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MainMenu1.SuspendLayout()
        Me.pnlClientArea.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlCIExplorer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlGroupQueue.SuspendLayout()
        Me.pnlMyQueue.SuspendLayout()
        Me.CimeraStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuAudit, Me.mnuQuery, Me.mnuDashboard, Me.mnuRecent, Me.mnuCustom, Me.mnuData, Me.mnuProcessModel, Me.mnuAdmin, Me.mnuWindow, Me.mnuHelp, Me.mnuStatusBar})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(771, 24)
        Me.MainMenu1.TabIndex = 4
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_OpenItem, Me.MenuItem9, Me.mnuFile_UserDetails, Me.mnuFile_ChangePassword, Me.MenuItem13, Me.mnuFile_SaveSettings, Me.mnuFile_OpenMessageArchive, Me.MenuItem5, Me.mnuFile_Exit})
        Me.mnuFile.MergeIndex = 0
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_OpenItem
        '
        Me.mnuFile_OpenItem.MergeIndex = 0
        Me.mnuFile_OpenItem.Name = "mnuFile_OpenItem"
        Me.mnuFile_OpenItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFile_OpenItem.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_OpenItem.Text = "&Open Item..."
        '
        'MenuItem9
        '
        Me.MenuItem9.MergeIndex = 1
        Me.MenuItem9.Name = "MenuItem9"
        Me.MenuItem9.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_UserDetails
        '
        Me.mnuFile_UserDetails.MergeIndex = 2
        Me.mnuFile_UserDetails.Name = "mnuFile_UserDetails"
        Me.mnuFile_UserDetails.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_UserDetails.Text = "&User Details..."
        '
        'mnuFile_ChangePassword
        '
        Me.mnuFile_ChangePassword.MergeIndex = 3
        Me.mnuFile_ChangePassword.Name = "mnuFile_ChangePassword"
        Me.mnuFile_ChangePassword.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_ChangePassword.Text = "Change &Password..."
        '
        'MenuItem13
        '
        Me.MenuItem13.MergeIndex = 4
        Me.MenuItem13.Name = "MenuItem13"
        Me.MenuItem13.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_SaveSettings
        '
        Me.mnuFile_SaveSettings.MergeIndex = 5
        Me.mnuFile_SaveSettings.Name = "mnuFile_SaveSettings"
        Me.mnuFile_SaveSettings.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_SaveSettings.Text = "&Save Settings"
        '
        'mnuFile_OpenMessageArchive
        '
        Me.mnuFile_OpenMessageArchive.MergeIndex = 6
        Me.mnuFile_OpenMessageArchive.Name = "mnuFile_OpenMessageArchive"
        Me.mnuFile_OpenMessageArchive.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_OpenMessageArchive.Text = "Open Message Archive"
        '
        'MenuItem5
        '
        Me.MenuItem5.MergeIndex = 7
        Me.MenuItem5.Name = "MenuItem5"
        Me.MenuItem5.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.MergeIndex = 8
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Exit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_HideItems, Me.mnuView_ShowAllFormsInTaskbar, Me.MenuItem4, Me.MenuItem16, Me.MenuItem17, Me.mnuView_ShortcutBar, Me.mnuView_MyQueue, Me.mnuView_GroupQueue, Me.mnuView_CIExplorer, Me.MenuItem10, Me.mnuView_AllowFullColumnWidths})
        Me.mnuView.MergeIndex = 1
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuView_HideItems
        '
        Me.mnuView_HideItems.MergeIndex = 0
        Me.mnuView_HideItems.Name = "mnuView_HideItems"
        Me.mnuView_HideItems.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_HideItems.Text = "&Hide Items in final state"
        '
        'mnuView_ShowAllFormsInTaskbar
        '
        Me.mnuView_ShowAllFormsInTaskbar.MergeIndex = 1
        Me.mnuView_ShowAllFormsInTaskbar.Name = "mnuView_ShowAllFormsInTaskbar"
        Me.mnuView_ShowAllFormsInTaskbar.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_ShowAllFormsInTaskbar.Text = "Show all forms in Taskbar"
        '
        'MenuItem4
        '
        Me.MenuItem4.MergeIndex = 2
        Me.MenuItem4.Name = "MenuItem4"
        Me.MenuItem4.Size = New System.Drawing.Size(234, 6)
        '
        'MenuItem16
        '
        Me.MenuItem16.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_New_CIExplorer})
        Me.MenuItem16.MergeIndex = 3
        Me.MenuItem16.Name = "MenuItem16"
        Me.MenuItem16.Size = New System.Drawing.Size(237, 22)
        Me.MenuItem16.Text = "&New Window"
        '
        'mnuView_New_CIExplorer
        '
        Me.mnuView_New_CIExplorer.MergeIndex = 0
        Me.mnuView_New_CIExplorer.Name = "mnuView_New_CIExplorer"
        Me.mnuView_New_CIExplorer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuView_New_CIExplorer.Size = New System.Drawing.Size(186, 22)
        Me.mnuView_New_CIExplorer.Text = "&Item Explorer"
        '
        'MenuItem17
        '
        Me.MenuItem17.MergeIndex = 4
        Me.MenuItem17.Name = "MenuItem17"
        Me.MenuItem17.Size = New System.Drawing.Size(234, 6)
        '
        'mnuView_ShortcutBar
        '
        Me.mnuView_ShortcutBar.MergeIndex = 5
        Me.mnuView_ShortcutBar.Name = "mnuView_ShortcutBar"
        Me.mnuView_ShortcutBar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuView_ShortcutBar.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_ShortcutBar.Text = "&Shortcut Bar"
        '
        'mnuView_MyQueue
        '
        Me.mnuView_MyQueue.MergeIndex = 6
        Me.mnuView_MyQueue.Name = "mnuView_MyQueue"
        Me.mnuView_MyQueue.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuView_MyQueue.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_MyQueue.Text = "&My Queue"
        '
        'mnuView_GroupQueue
        '
        Me.mnuView_GroupQueue.MergeIndex = 7
        Me.mnuView_GroupQueue.Name = "mnuView_GroupQueue"
        Me.mnuView_GroupQueue.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuView_GroupQueue.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_GroupQueue.Text = "&Group Queue"
        '
        'mnuView_CIExplorer
        '
        Me.mnuView_CIExplorer.MergeIndex = 8
        Me.mnuView_CIExplorer.Name = "mnuView_CIExplorer"
        Me.mnuView_CIExplorer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuView_CIExplorer.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_CIExplorer.Text = "&Item Explorer"
        '
        'MenuItem10
        '
        Me.MenuItem10.MergeIndex = 9
        Me.MenuItem10.Name = "MenuItem10"
        Me.MenuItem10.Size = New System.Drawing.Size(234, 6)
        '
        'mnuView_AllowFullColumnWidths
        '
        Me.mnuView_AllowFullColumnWidths.MergeIndex = 10
        Me.mnuView_AllowFullColumnWidths.Name = "mnuView_AllowFullColumnWidths"
        Me.mnuView_AllowFullColumnWidths.Size = New System.Drawing.Size(237, 22)
        Me.mnuView_AllowFullColumnWidths.Text = "Allow full col&umn width in lists"
        '
        'mnuAudit
        '
        Me.mnuAudit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAudit_ActivitiesSession, Me.mnuAudit_ActivitiesToday, Me.mnuAudit_ActivitiesWeek, Me.mnuAudit_Activities60, Me.mnuAudit_ActivitiesYear, Me.mnuAudit_ActivitiesPrompted, Me.mnuAudit_Connections})
        Me.mnuAudit.MergeIndex = 2
        Me.mnuAudit.Name = "mnuAudit"
        Me.mnuAudit.Size = New System.Drawing.Size(48, 20)
        Me.mnuAudit.Text = "A&udit"
        '
        'mnuAudit_ActivitiesSession
        '
        Me.mnuAudit_ActivitiesSession.MergeIndex = 0
        Me.mnuAudit_ActivitiesSession.Name = "mnuAudit_ActivitiesSession"
        Me.mnuAudit_ActivitiesSession.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_ActivitiesSession.Text = "My activities in this &session..."
        '
        'mnuAudit_ActivitiesToday
        '
        Me.mnuAudit_ActivitiesToday.MergeIndex = 1
        Me.mnuAudit_ActivitiesToday.Name = "mnuAudit_ActivitiesToday"
        Me.mnuAudit_ActivitiesToday.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_ActivitiesToday.Text = "My activities &today..."
        '
        'mnuAudit_ActivitiesWeek
        '
        Me.mnuAudit_ActivitiesWeek.MergeIndex = 2
        Me.mnuAudit_ActivitiesWeek.Name = "mnuAudit_ActivitiesWeek"
        Me.mnuAudit_ActivitiesWeek.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_ActivitiesWeek.Text = "My activities in the last &week..."
        '
        'mnuAudit_Activities60
        '
        Me.mnuAudit_Activities60.MergeIndex = 3
        Me.mnuAudit_Activities60.Name = "mnuAudit_Activities60"
        Me.mnuAudit_Activities60.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_Activities60.Text = "My activities in the last 60 days..."
        '
        'mnuAudit_ActivitiesYear
        '
        Me.mnuAudit_ActivitiesYear.MergeIndex = 4
        Me.mnuAudit_ActivitiesYear.Name = "mnuAudit_ActivitiesYear"
        Me.mnuAudit_ActivitiesYear.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_ActivitiesYear.Text = "My activities in the last year"
        '
        'mnuAudit_ActivitiesPrompted
        '
        Me.mnuAudit_ActivitiesPrompted.MergeIndex = 5
        Me.mnuAudit_ActivitiesPrompted.Name = "mnuAudit_ActivitiesPrompted"
        Me.mnuAudit_ActivitiesPrompted.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_ActivitiesPrompted.Text = "Activities for specified Userid"
        '
        'mnuAudit_Connections
        '
        Me.mnuAudit_Connections.MergeIndex = 6
        Me.mnuAudit_Connections.Name = "mnuAudit_Connections"
        Me.mnuAudit_Connections.Size = New System.Drawing.Size(245, 22)
        Me.mnuAudit_Connections.Text = "Connect activities"
        '
        'mnuQuery
        '
        Me.mnuQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQuery_FullTextQuery, Me.MenuItem7, Me.mnuQuery_ManageQueries, Me.mnuQuery_NewQueryCQL, Me.mnuQuery_NewQuery, Me.mnuQuery_NewQueryReporting, Me.MenuItem8, Me.mnuQuery_Owned, Me.mnuQuery_Assigned, Me.MenuItem15, Me.mnuQuery_Refresh, Me.MenuItem14})
        Me.mnuQuery.MergeIndex = 3
        Me.mnuQuery.Name = "mnuQuery"
        Me.mnuQuery.Size = New System.Drawing.Size(51, 20)
        Me.mnuQuery.Text = "&Query"
        '
        'mnuQuery_FullTextQuery
        '
        Me.mnuQuery_FullTextQuery.MergeIndex = 0
        Me.mnuQuery_FullTextQuery.Name = "mnuQuery_FullTextQuery"
        Me.mnuQuery_FullTextQuery.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuQuery_FullTextQuery.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_FullTextQuery.Text = "&Full Text Query..."
        '
        'MenuItem7
        '
        Me.MenuItem7.MergeIndex = 1
        Me.MenuItem7.Name = "MenuItem7"
        Me.MenuItem7.Size = New System.Drawing.Size(297, 6)
        '
        'mnuQuery_ManageQueries
        '
        Me.mnuQuery_ManageQueries.MergeIndex = 2
        Me.mnuQuery_ManageQueries.Name = "mnuQuery_ManageQueries"
        Me.mnuQuery_ManageQueries.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_ManageQueries.Text = "&Manage Queries..."
        '
        'mnuQuery_NewQueryCQL
        '
        Me.mnuQuery_NewQueryCQL.MergeIndex = 3
        Me.mnuQuery_NewQueryCQL.Name = "mnuQuery_NewQueryCQL"
        Me.mnuQuery_NewQueryCQL.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuQuery_NewQueryCQL.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_NewQueryCQL.Text = "New &CQL Query..."
        '
        'mnuQuery_NewQuery
        '
        Me.mnuQuery_NewQuery.MergeIndex = 4
        Me.mnuQuery_NewQuery.Name = "mnuQuery_NewQuery"
        Me.mnuQuery_NewQuery.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuQuery_NewQuery.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_NewQuery.Text = "New Query (&Query Builder)..."
        '
        'mnuQuery_NewQueryReporting
        '
        Me.mnuQuery_NewQueryReporting.MergeIndex = 5
        Me.mnuQuery_NewQueryReporting.Name = "mnuQuery_NewQueryReporting"
        Me.mnuQuery_NewQueryReporting.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuQuery_NewQueryReporting.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_NewQueryReporting.Text = "New SQL Query (&Reporting DB)..."
        '
        'MenuItem8
        '
        Me.MenuItem8.MergeIndex = 6
        Me.MenuItem8.Name = "MenuItem8"
        Me.MenuItem8.Size = New System.Drawing.Size(297, 6)
        '
        'mnuQuery_Owned
        '
        Me.mnuQuery_Owned.MergeIndex = 7
        Me.mnuQuery_Owned.Name = "mnuQuery_Owned"
        Me.mnuQuery_Owned.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_Owned.Text = "Find everything owned by me"
        '
        'mnuQuery_Assigned
        '
        Me.mnuQuery_Assigned.MergeIndex = 8
        Me.mnuQuery_Assigned.Name = "mnuQuery_Assigned"
        Me.mnuQuery_Assigned.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_Assigned.Text = "Find everything assigned to me"
        '
        'MenuItem15
        '
        Me.MenuItem15.MergeIndex = 9
        Me.MenuItem15.Name = "MenuItem15"
        Me.MenuItem15.Size = New System.Drawing.Size(297, 6)
        '
        'mnuQuery_Refresh
        '
        Me.mnuQuery_Refresh.MergeIndex = 10
        Me.mnuQuery_Refresh.Name = "mnuQuery_Refresh"
        Me.mnuQuery_Refresh.Size = New System.Drawing.Size(300, 22)
        Me.mnuQuery_Refresh.Text = "Refresh Query &List"
        '
        'MenuItem14
        '
        Me.MenuItem14.MergeIndex = 11
        Me.MenuItem14.Name = "MenuItem14"
        Me.MenuItem14.Size = New System.Drawing.Size(297, 6)
        '
        'mnuDashboard
        '
        Me.mnuDashboard.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDashboards_ManageDashboards, Me.mnuDashboard_NewDashboard, Me.MenuItem19, Me.mnuDashboard_Refresh, Me.MenuItem21})
        Me.mnuDashboard.MergeIndex = 4
        Me.mnuDashboard.Name = "mnuDashboard"
        Me.mnuDashboard.Size = New System.Drawing.Size(76, 20)
        Me.mnuDashboard.Text = "&Dashboard"
        '
        'mnuDashboards_ManageDashboards
        '
        Me.mnuDashboards_ManageDashboards.MergeIndex = 0
        Me.mnuDashboards_ManageDashboards.Name = "mnuDashboards_ManageDashboards"
        Me.mnuDashboards_ManageDashboards.Size = New System.Drawing.Size(200, 22)
        Me.mnuDashboards_ManageDashboards.Text = "&Manage Dashboards..."
        '
        'mnuDashboard_NewDashboard
        '
        Me.mnuDashboard_NewDashboard.MergeIndex = 1
        Me.mnuDashboard_NewDashboard.Name = "mnuDashboard_NewDashboard"
        Me.mnuDashboard_NewDashboard.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDashboard_NewDashboard.Size = New System.Drawing.Size(200, 22)
        Me.mnuDashboard_NewDashboard.Text = "&New Dashboard"
        '
        'MenuItem19
        '
        Me.MenuItem19.MergeIndex = 2
        Me.MenuItem19.Name = "MenuItem19"
        Me.MenuItem19.Size = New System.Drawing.Size(197, 6)
        '
        'mnuDashboard_Refresh
        '
        Me.mnuDashboard_Refresh.MergeIndex = 3
        Me.mnuDashboard_Refresh.Name = "mnuDashboard_Refresh"
        Me.mnuDashboard_Refresh.Size = New System.Drawing.Size(200, 22)
        Me.mnuDashboard_Refresh.Text = "Refresh Dashboard &List"
        '
        'MenuItem21
        '
        Me.MenuItem21.MergeIndex = 4
        Me.MenuItem21.Name = "MenuItem21"
        Me.MenuItem21.Size = New System.Drawing.Size(197, 6)
        '
        'mnuRecent
        '
        Me.mnuRecent.MergeIndex = 5
        Me.mnuRecent.Name = "mnuRecent"
        Me.mnuRecent.Size = New System.Drawing.Size(55, 20)
        Me.mnuRecent.Text = "&Recent"
        '
        'mnuCustom
        '
        Me.mnuCustom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustom_PlugIns})
        Me.mnuCustom.MergeIndex = 6
        Me.mnuCustom.Name = "mnuCustom"
        Me.mnuCustom.Size = New System.Drawing.Size(61, 20)
        Me.mnuCustom.Text = "&Custom"
        '
        'mnuCustom_PlugIns
        '
        Me.mnuCustom_PlugIns.MergeIndex = 0
        Me.mnuCustom_PlugIns.Name = "mnuCustom_PlugIns"
        Me.mnuCustom_PlugIns.Size = New System.Drawing.Size(180, 22)
        Me.mnuCustom_PlugIns.Text = "Plug-In Info..."
        '
        'mnuData
        '
        Me.mnuData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuData_DataLoader})
        Me.mnuData.Name = "mnuData"
        Me.mnuData.Size = New System.Drawing.Size(43, 20)
        Me.mnuData.Text = "Da&ta"
        '
        'mnuData_DataLoader
        '
        Me.mnuData_DataLoader.Name = "mnuData_DataLoader"
        Me.mnuData_DataLoader.Size = New System.Drawing.Size(180, 22)
        Me.mnuData_DataLoader.Text = "Data Loader"
        '
        'mnuProcessModel
        '
        Me.mnuProcessModel.Name = "mnuProcessModel"
        Me.mnuProcessModel.Size = New System.Drawing.Size(96, 20)
        Me.mnuProcessModel.Text = "&Process Model"
        '
        'mnuAdmin
        '
        Me.mnuAdmin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdmin_ElevatedAdminMode, Me.MenuItem3, Me.mnuAdmin_SystemInfo, Me.MenuItem11, Me.mnuAdmin_ProcessModeller, Me.mnuAdmin_Jobs, Me.mnuAdmin_ManageSecProfiles, Me.mnuAdmin_ManageXDS, Me.mnuAdmin_ImportLinks, Me.MenuItem2, Me.mnuAdmin_MetadataReports, Me.MenuItem6, Me.mnuAdmin_MetadataExport})
        Me.mnuAdmin.MergeIndex = 7
        Me.mnuAdmin.Name = "mnuAdmin"
        Me.mnuAdmin.Size = New System.Drawing.Size(55, 20)
        Me.mnuAdmin.Text = "&Admin"
        '
        'mnuAdmin_ElevatedAdminMode
        '
        Me.mnuAdmin_ElevatedAdminMode.MergeIndex = 0
        Me.mnuAdmin_ElevatedAdminMode.Name = "mnuAdmin_ElevatedAdminMode"
        Me.mnuAdmin_ElevatedAdminMode.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuAdmin_ElevatedAdminMode.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_ElevatedAdminMode.Text = "&Elevated Mode"
        '
        'MenuItem3
        '
        Me.MenuItem3.MergeIndex = 1
        Me.MenuItem3.Name = "MenuItem3"
        Me.MenuItem3.Size = New System.Drawing.Size(238, 6)
        '
        'mnuAdmin_SystemInfo
        '
        Me.mnuAdmin_SystemInfo.MergeIndex = 2
        Me.mnuAdmin_SystemInfo.Name = "mnuAdmin_SystemInfo"
        Me.mnuAdmin_SystemInfo.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_SystemInfo.Text = "System &Information"
        '
        'MenuItem11
        '
        Me.MenuItem11.MergeIndex = 3
        Me.MenuItem11.Name = "MenuItem11"
        Me.MenuItem11.Size = New System.Drawing.Size(238, 6)
        '
        'mnuAdmin_ProcessModeller
        '
        Me.mnuAdmin_ProcessModeller.MergeIndex = 4
        Me.mnuAdmin_ProcessModeller.Name = "mnuAdmin_ProcessModeller"
        Me.mnuAdmin_ProcessModeller.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuAdmin_ProcessModeller.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_ProcessModeller.Text = "&Process Modeller"
        '
        'mnuAdmin_Jobs
        '
        Me.mnuAdmin_Jobs.MergeIndex = 6
        Me.mnuAdmin_Jobs.Name = "mnuAdmin_Jobs"
        Me.mnuAdmin_Jobs.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_Jobs.Text = "&Job Scheduler"
        '
        'mnuAdmin_ManageSecProfiles
        '
        Me.mnuAdmin_ManageSecProfiles.MergeIndex = 5
        Me.mnuAdmin_ManageSecProfiles.Name = "mnuAdmin_ManageSecProfiles"
        Me.mnuAdmin_ManageSecProfiles.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_ManageSecProfiles.Text = "Security &Profiles"
        '
        'mnuAdmin_ManageXDS
        '
        Me.mnuAdmin_ManageXDS.MergeIndex = 7
        Me.mnuAdmin_ManageXDS.Name = "mnuAdmin_ManageXDS"
        Me.mnuAdmin_ManageXDS.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_ManageXDS.Text = "External &Data Sources"
        '
        'mnuAdmin_ImportLinks
        '
        Me.mnuAdmin_ImportLinks.MergeIndex = 8
        Me.mnuAdmin_ImportLinks.Name = "mnuAdmin_ImportLinks"
        Me.mnuAdmin_ImportLinks.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_ImportLinks.Text = "&Import Relationships"
        '
        'MenuItem2
        '
        Me.MenuItem2.MergeIndex = 10
        Me.MenuItem2.Name = "MenuItem2"
        Me.MenuItem2.Size = New System.Drawing.Size(238, 6)
        '
        'mnuAdmin_MetadataReports
        '
        Me.mnuAdmin_MetadataReports.MergeIndex = 11
        Me.mnuAdmin_MetadataReports.Name = "mnuAdmin_MetadataReports"
        Me.mnuAdmin_MetadataReports.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_MetadataReports.Text = "Metadata Re&ports"
        '
        'MenuItem6
        '
        Me.MenuItem6.MergeIndex = 12
        Me.MenuItem6.Name = "MenuItem6"
        Me.MenuItem6.Size = New System.Drawing.Size(238, 6)
        '
        'mnuAdmin_MetadataExport
        '
        Me.mnuAdmin_MetadataExport.MergeIndex = 13
        Me.mnuAdmin_MetadataExport.Name = "mnuAdmin_MetadataExport"
        Me.mnuAdmin_MetadataExport.Size = New System.Drawing.Size(241, 22)
        Me.mnuAdmin_MetadataExport.Text = "Metadata E&xport"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem1})
        Me.mnuWindow.MergeIndex = 8
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Text = "&Window"
        '
        'MenuItem1
        '
        Me.MenuItem1.Enabled = False
        Me.MenuItem1.MergeIndex = 0
        Me.MenuItem1.Name = "MenuItem1"
        Me.MenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.MenuItem1.Text = "No open windows"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_About, Me.mnuHelp_UserGuide})
        Me.mnuHelp.MergeIndex = 9
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_About
        '
        Me.mnuHelp_About.MergeIndex = 0
        Me.mnuHelp_About.Name = "mnuHelp_About"
        Me.mnuHelp_About.Size = New System.Drawing.Size(169, 22)
        Me.mnuHelp_About.Text = "&About"
        '
        'mnuHelp_UserGuide
        '
        Me.mnuHelp_UserGuide.MergeIndex = 1
        Me.mnuHelp_UserGuide.Name = "mnuHelp_UserGuide"
        Me.mnuHelp_UserGuide.Size = New System.Drawing.Size(169, 22)
        Me.mnuHelp_UserGuide.Text = "Online &User Guide"
        '
        'mnuStatusBar
        '
        Me.mnuStatusBar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStatusBar_OpenItem, Me.mnuStatusBar_Exit, Me.mnuStatusBar_HideItems, Me.mnuStatusBar_AdminMode})
        Me.mnuStatusBar.MergeIndex = 10
        Me.mnuStatusBar.Name = "mnuStatusBar"
        Me.mnuStatusBar.Size = New System.Drawing.Size(93, 20)
        Me.mnuStatusBar.Text = "mnuStatusBar"
        Me.mnuStatusBar.Visible = False
        '
        'mnuStatusBar_OpenItem
        '
        Me.mnuStatusBar_OpenItem.MergeIndex = 0
        Me.mnuStatusBar_OpenItem.Name = "mnuStatusBar_OpenItem"
        Me.mnuStatusBar_OpenItem.Size = New System.Drawing.Size(198, 22)
        Me.mnuStatusBar_OpenItem.Text = "Open Item..."
        '
        'mnuStatusBar_Exit
        '
        Me.mnuStatusBar_Exit.MergeIndex = 1
        Me.mnuStatusBar_Exit.Name = "mnuStatusBar_Exit"
        Me.mnuStatusBar_Exit.Size = New System.Drawing.Size(198, 22)
        Me.mnuStatusBar_Exit.Text = "Exit"
        '
        'mnuStatusBar_HideItems
        '
        Me.mnuStatusBar_HideItems.MergeIndex = 2
        Me.mnuStatusBar_HideItems.Name = "mnuStatusBar_HideItems"
        Me.mnuStatusBar_HideItems.Size = New System.Drawing.Size(198, 22)
        Me.mnuStatusBar_HideItems.Text = "Hide Items in final state"
        '
        'mnuStatusBar_AdminMode
        '
        Me.mnuStatusBar_AdminMode.MergeIndex = 3
        Me.mnuStatusBar_AdminMode.Name = "mnuStatusBar_AdminMode"
        Me.mnuStatusBar_AdminMode.Size = New System.Drawing.Size(198, 22)
        Me.mnuStatusBar_AdminMode.Text = "Admin Mode"
        '
        'StatusBarIcon
        '
        Me.StatusBarIcon.Icon = CType(resources.GetObject("StatusBarIcon.Icon"), System.Drawing.Icon)
        Me.StatusBarIcon.Text = "Cimera - Right click for options"
        Me.StatusBarIcon.Visible = True
        '
        'pnlClientArea
        '
        Me.pnlClientArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.pnlClientArea.Controls.Add(Me.pnlMain)
        Me.pnlClientArea.Controls.Add(Me.ShortcutSplitter)
        Me.pnlClientArea.Controls.Add(Me.ShortcutBar)
        Me.pnlClientArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientArea.Location = New System.Drawing.Point(0, 24)
        Me.pnlClientArea.Name = "pnlClientArea"
        Me.pnlClientArea.Size = New System.Drawing.Size(771, 536)
        Me.pnlClientArea.TabIndex = 3
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.pnlCIExplorer)
        Me.pnlMain.Controls.Add(Me.pnlGroupQueue)
        Me.pnlMain.Controls.Add(Me.pnlMyQueue)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(157, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(614, 536)
        Me.pnlMain.TabIndex = 6
        '
        'pnlCIExplorer
        '
        Me.pnlCIExplorer.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.pnlCIExplorer.Controls.Add(Me.CIExplorer1)
        Me.pnlCIExplorer.Controls.Add(Me.Panel1)
        Me.pnlCIExplorer.Location = New System.Drawing.Point(84, 293)
        Me.pnlCIExplorer.Name = "pnlCIExplorer"
        Me.pnlCIExplorer.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlCIExplorer.Size = New System.Drawing.Size(464, 115)
        Me.pnlCIExplorer.TabIndex = 2
        '
        'CIExplorer1
        '
        Me.CIExplorer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CIExplorer1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.CIExplorer1.Location = New System.Drawing.Point(1, 27)
        Me.CIExplorer1.Name = "CIExplorer1"
        Me.CIExplorer1.Size = New System.Drawing.Size(462, 87)
        Me.CIExplorer1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Controls.Add(Me.lblItemExplorer)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(462, 26)
        Me.Panel1.TabIndex = 23
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = My.Resources.Resources.Close_Gray
        Me.cmdClose.Appearance = Appearance1
        Me.cmdClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.cmdClose.HotTrackAppearance = Appearance6
        Me.cmdClose.Location = New System.Drawing.Point(439, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(24, 20)
        Me.cmdClose.TabIndex = 22
        Me.cmdClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblItemExplorer
        '
        Appearance7.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblItemExplorer.Appearance = Appearance7
        Me.lblItemExplorer.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblItemExplorer.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblItemExplorer.Location = New System.Drawing.Point(0, 0)
        Me.lblItemExplorer.Name = "lblItemExplorer"
        Me.lblItemExplorer.Size = New System.Drawing.Size(126, 26)
        Me.lblItemExplorer.TabIndex = 23
        Me.lblItemExplorer.Text = "Item Explorer"
        Me.lblItemExplorer.WrapText = False
        '
        'pnlGroupQueue
        '
        Me.pnlGroupQueue.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pnlGroupQueue.Controls.Add(Me.GroupWorkflowQueue)
        Me.pnlGroupQueue.Location = New System.Drawing.Point(84, 164)
        Me.pnlGroupQueue.Name = "pnlGroupQueue"
        Me.pnlGroupQueue.Size = New System.Drawing.Size(464, 120)
        Me.pnlGroupQueue.TabIndex = 1
        '
        'GroupWorkflowQueue
        '
        Me.GroupWorkflowQueue.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.GroupWorkflowQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupWorkflowQueue.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.GroupWorkflowQueue.Location = New System.Drawing.Point(0, 0)
        Me.GroupWorkflowQueue.Name = "GroupWorkflowQueue"
        Me.GroupWorkflowQueue.Padding = New System.Windows.Forms.Padding(1)
        Me.GroupWorkflowQueue.Size = New System.Drawing.Size(464, 120)
        Me.GroupWorkflowQueue.TabIndex = 0
        '
        'pnlMyQueue
        '
        Me.pnlMyQueue.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pnlMyQueue.Controls.Add(Me.MyWorkflowQueue)
        Me.pnlMyQueue.Location = New System.Drawing.Point(84, 44)
        Me.pnlMyQueue.Name = "pnlMyQueue"
        Me.pnlMyQueue.Size = New System.Drawing.Size(464, 111)
        Me.pnlMyQueue.TabIndex = 0
        '
        'MyWorkflowQueue
        '
        Me.MyWorkflowQueue.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.MyWorkflowQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyWorkflowQueue.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MyWorkflowQueue.Location = New System.Drawing.Point(0, 0)
        Me.MyWorkflowQueue.Name = "MyWorkflowQueue"
        Me.MyWorkflowQueue.Padding = New System.Windows.Forms.Padding(1)
        Me.MyWorkflowQueue.Size = New System.Drawing.Size(464, 111)
        Me.MyWorkflowQueue.TabIndex = 0
        '
        'ShortcutSplitter
        '
        Me.ShortcutSplitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.ShortcutSplitter.Location = New System.Drawing.Point(154, 0)
        Me.ShortcutSplitter.Name = "ShortcutSplitter"
        Me.ShortcutSplitter.Size = New System.Drawing.Size(3, 536)
        Me.ShortcutSplitter.TabIndex = 5
        Me.ShortcutSplitter.TabStop = False
        '
        'ShortcutBar
        '
        Me.ShortcutBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.ShortcutBar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ShortcutBar.Location = New System.Drawing.Point(0, 0)
        Me.ShortcutBar.Name = "ShortcutBar"
        Me.ShortcutBar.SelectedShortCutGroup = "PROBLEM MANAGEMENT"
        Me.ShortcutBar.Size = New System.Drawing.Size(154, 536)
        Me.ShortcutBar.TabIndex = 3
        '
        'CimeraStatusStrip
        '
        Me.CimeraStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusUser, Me.StatusDatabase, Me.StatusHomegroup, Me.HomeGroupSelector, Me.StatusExecFrom})
        Me.CimeraStatusStrip.Location = New System.Drawing.Point(0, 560)
        Me.CimeraStatusStrip.Name = "CimeraStatusStrip"
        Me.CimeraStatusStrip.ShowItemToolTips = True
        Me.CimeraStatusStrip.Size = New System.Drawing.Size(771, 24)
        Me.CimeraStatusStrip.TabIndex = 5
        '
        'StatusUser
        '
        Me.StatusUser.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusUser.Name = "StatusUser"
        Me.StatusUser.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.StatusUser.Size = New System.Drawing.Size(42, 19)
        Me.StatusUser.Text = "User:"
        Me.StatusUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusDatabase
        '
        Me.StatusDatabase.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.StatusDatabase.Name = "StatusDatabase"
        Me.StatusDatabase.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.StatusDatabase.Size = New System.Drawing.Size(67, 19)
        Me.StatusDatabase.Text = "Database:"
        Me.StatusDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusHomegroup
        '
        Me.StatusHomegroup.Name = "StatusHomegroup"
        Me.StatusHomegroup.Size = New System.Drawing.Size(78, 19)
        Me.StatusHomegroup.Text = "Home group:"
        Me.StatusHomegroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HomeGroupSelector
        '
        Me.HomeGroupSelector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HomeGroupSelector.Image = CType(resources.GetObject("HomeGroupSelector.Image"), System.Drawing.Image)
        Me.HomeGroupSelector.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HomeGroupSelector.Name = "HomeGroupSelector"
        Me.HomeGroupSelector.Size = New System.Drawing.Size(98, 22)
        Me.HomeGroupSelector.Text = "<groupname>"
        Me.HomeGroupSelector.ToolTipText = "Select home group"
        '
        'StatusExecFrom
        '
        Me.StatusExecFrom.Name = "StatusExecFrom"
        Me.StatusExecFrom.Size = New System.Drawing.Size(471, 19)
        Me.StatusExecFrom.Spring = True
        '
        'Form_Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(771, 584)
        Me.Controls.Add(Me.pnlClientArea)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.CimeraStatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cimera"
        Me.Controls.SetChildIndex(Me.CimeraStatusStrip, 0)
        Me.Controls.SetChildIndex(Me.MainMenu1, 0)
        Me.Controls.SetChildIndex(Me.pnlClientArea, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.pnlClientArea.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlCIExplorer.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlGroupQueue.ResumeLayout(False)
        Me.pnlMyQueue.ResumeLayout(False)
        Me.CimeraStatusStrip.ResumeLayout(False)
        Me.CimeraStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
