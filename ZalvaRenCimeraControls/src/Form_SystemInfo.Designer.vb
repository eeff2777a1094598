Partial Public Class Form_SystemInfo
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.txtDBType = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtItemLibrary = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSchedUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSchedStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgSMTPServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgEmail = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgLogPath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMsgMaxFailures = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSchedLogPath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBConnString = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBConnType = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkUnicode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtQueryServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtPluginsMaster = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexDir = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel24 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkIsIndexed = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel25 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSchemaLevel = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlMainContainer = New System.Windows.Forms.Panel()
        Me.pnlMainScrollable = New System.Windows.Forms.Panel()
        Me.grpIndex = New System.Windows.Forms.GroupBox()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel26 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel27 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel28 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel29 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel30 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel31 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel32 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel33 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel34 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel35 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel36 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel37 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel38 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel39 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel40 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel41 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel43 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdIndexingRecentLogHistory = New Infragistics.Win.Misc.UltraButton()
        Me.cmdIndexingRecentEmailLogHistory = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel45 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingTextExtensions = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingStopWordList = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingItemBatchCount = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingSMTPServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingEmailFrom = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingEmailErrors = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingEmailWarnings = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingEmailInfo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingLogActions = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingEmailLogFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingLogFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingServerStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingManagerStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel46 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingUpdateServerAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel48 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel49 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingUpdateServerPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel50 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel51 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdSchedRecentLogHistory = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel42 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel52 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingIndexServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel53 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel54 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtIndexingUpdateServerPollSec = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingOptimisePeriodMins = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingSleepPeriodMins = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgRetryPeriodSecs = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgSleepSecs = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSchedPollSecs = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grpScheduler = New System.Windows.Forms.GroupBox()
        Me.grpMessagingManager = New System.Windows.Forms.GroupBox()
        Me.pnlIndexing = New System.Windows.Forms.Panel()
        Me.pnlScheduler = New System.Windows.Forms.Panel()
        Me.pnlMessagingManager = New System.Windows.Forms.Panel()
        Me.grpDBInformation = New System.Windows.Forms.GroupBox()
        Me.pnlDBInformation = New System.Windows.Forms.Panel()
        Me.UltraLabel55 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBInfo_IndexDir = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndexingError = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdIndexingError = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel47 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtDBConfigPath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdStartStopScheduler = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCollectGarbage = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.UltraLabel59 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWorkingHolidays = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel58 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWorkingHoursEnd = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel57 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWorkingHoursStart = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel56 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWorkingDays = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkReportingEnabled = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.chkReportingUnicode = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.pnlReporting = New System.Windows.Forms.Panel()
        Me.grpReporting = New System.Windows.Forms.GroupBox()
        Me.cmdReportingError = New Infragistics.Win.Misc.UltraButton()
        Me.txtReportingError = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel62 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel64 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingReportingServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel65 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel66 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingUpdateServerAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtReportingUpdateServerPollSec = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtReportingUpdateServerPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel67 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdReportingRecentEmailLogHistory = New Infragistics.Win.Misc.UltraButton()
        Me.cmdReportingRecentLogHistory = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel69 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel70 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingServerStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel71 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingManagerStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel76 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingSleepPeriodSeconds = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel77 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingSMTPServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel78 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingEmailFrom = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel79 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingEmailErrors = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel80 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingEmailWarnings = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel81 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingEmailInfo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel82 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingQueryUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel83 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingEmailLogFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel84 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingLogFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel86 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel87 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel88 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingConnString = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel63 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel60 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtReportingServer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblMemory = New System.Windows.Forms.Label()
        Me.UltraLabel44 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtWebUrl = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdRefreshSchedStatus = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMainScrollable.SuspendLayout()
        Me.pnlMainContainer.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.pnlDBInformation.SuspendLayout()
        Me.pnlIndexing.SuspendLayout()
        Me.pnlReporting.SuspendLayout()
        Me.pnlMessagingManager.SuspendLayout()
        Me.pnlScheduler.SuspendLayout()
        Me.grpDBInformation.SuspendLayout()
        Me.grpIndex.SuspendLayout()
        Me.grpReporting.SuspendLayout()
        Me.grpMessagingManager.SuspendLayout()
        Me.grpScheduler.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        Me.pnlMainScrollable.Controls.Add(Me.pnlMainContainer)
        Me.pnlMainScrollable.AutoScroll = True
        Me.pnlMainScrollable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainScrollable.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainScrollable.Name = "pnlMainScrollable"
        Me.pnlMainScrollable.Size = New System.Drawing.Size(700, 564)
        Me.pnlMainScrollable.TabIndex = 0
        Me.pnlMainContainer.Controls.Add(Me.pnlScheduler)
        Me.pnlMainContainer.Controls.Add(Me.pnlMessagingManager)
        Me.pnlMainContainer.Controls.Add(Me.pnlReporting)
        Me.pnlMainContainer.Controls.Add(Me.pnlIndexing)
        Me.pnlMainContainer.Controls.Add(Me.pnlDBInformation)
        Me.pnlMainContainer.Controls.Add(Me.pnlHeader)
        Me.pnlMainContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainContainer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMainContainer.Name = "pnlMainContainer"
        Me.pnlMainContainer.Size = New System.Drawing.Size(680, 1267)
        Me.pnlMainContainer.TabIndex = 0
        Me.pnlScheduler.Controls.Add(Me.grpScheduler)
        Me.pnlScheduler.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlScheduler.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlScheduler.Name = "pnlScheduler"
        Me.pnlScheduler.Size = New System.Drawing.Size(680, 95)
        Me.pnlScheduler.TabIndex = 0
        Me.grpScheduler.Controls.Add(Me.UltraLabel43)
        Me.grpScheduler.Controls.Add(Me.txtSchedStatus)
        Me.grpScheduler.Controls.Add(Me.cmdRefreshSchedStatus)
        Me.grpScheduler.Controls.Add(Me.cmdStartStopScheduler)
        Me.grpScheduler.Controls.Add(Me.UltraLabel48)
        Me.grpScheduler.Controls.Add(Me.txtSchedUser)
        Me.grpScheduler.Controls.Add(Me.UltraLabel50)
        Me.grpScheduler.Controls.Add(Me.txtSchedPollSecs)
        Me.grpScheduler.Controls.Add(Me.UltraLabel86)
        Me.grpScheduler.Controls.Add(Me.UltraLabel23)
        Me.grpScheduler.Controls.Add(Me.txtSchedLogPath)
        Me.grpScheduler.Controls.Add(Me.cmdSchedRecentLogHistory)
        Me.grpScheduler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpScheduler.Location = New System.Drawing.Point(4, 0)
        Me.grpScheduler.Name = "grpScheduler"
        Me.grpScheduler.Size = New System.Drawing.Size(672, 95)
        Me.grpScheduler.TabIndex = 0
        Me.grpScheduler.Text = "Scheduler"
        Me.UltraLabel43.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel43.Name = "UltraLabel43"
        Me.UltraLabel43.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel43.TabIndex = 0
        Me.UltraLabel43.Text = "Status:"
        Me.txtSchedStatus.Location = New System.Drawing.Point(150, 18)
        Me.txtSchedStatus.ReadOnly = True
        Me.txtSchedStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSchedStatus.Name = "txtSchedStatus"
        Me.txtSchedStatus.Size = New System.Drawing.Size(180, 21)
        Me.txtSchedStatus.TabIndex = 1
        Me.cmdRefreshSchedStatus.Location = New System.Drawing.Point(336, 17)
        Me.cmdRefreshSchedStatus.Name = "cmdRefreshSchedStatus"
        Me.cmdRefreshSchedStatus.Size = New System.Drawing.Size(80, 23)
        Me.cmdRefreshSchedStatus.TabIndex = 2
        Me.cmdRefreshSchedStatus.Text = "&Refresh"
        Me.cmdStartStopScheduler.Location = New System.Drawing.Point(422, 17)
        Me.cmdStartStopScheduler.Name = "cmdStartStopScheduler"
        Me.cmdStartStopScheduler.Size = New System.Drawing.Size(80, 23)
        Me.cmdStartStopScheduler.TabIndex = 3
        Me.cmdStartStopScheduler.Text = "&Start"
        Me.UltraLabel48.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel48.Name = "UltraLabel48"
        Me.UltraLabel48.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel48.TabIndex = 4
        Me.UltraLabel48.Text = "Run as user:"
        Me.txtSchedUser.Location = New System.Drawing.Point(150, 41)
        Me.txtSchedUser.ReadOnly = True
        Me.txtSchedUser.Name = "txtSchedUser"
        Me.txtSchedUser.Size = New System.Drawing.Size(180, 21)
        Me.txtSchedUser.TabIndex = 5
        Me.UltraLabel50.Location = New System.Drawing.Point(345, 44)
        Me.UltraLabel50.Name = "UltraLabel50"
        Me.UltraLabel50.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel50.TabIndex = 6
        Me.UltraLabel50.Text = "Poll period:"
        Me.txtSchedPollSecs.Location = New System.Drawing.Point(487, 41)
        Me.txtSchedPollSecs.ReadOnly = True
        Me.txtSchedPollSecs.Name = "txtSchedPollSecs"
        Me.txtSchedPollSecs.Size = New System.Drawing.Size(110, 21)
        Me.txtSchedPollSecs.TabIndex = 7
        Me.UltraLabel86.Location = New System.Drawing.Point(601, 44)
        Me.UltraLabel86.Name = "UltraLabel86"
        Me.UltraLabel86.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel86.TabIndex = 8
        Me.UltraLabel86.Text = "secs"
        Me.UltraLabel23.Location = New System.Drawing.Point(8, 67)
        Me.UltraLabel23.Name = "UltraLabel23"
        Me.UltraLabel23.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel23.TabIndex = 9
        Me.UltraLabel23.Text = "Log file:"
        Me.txtSchedLogPath.Location = New System.Drawing.Point(150, 64)
        Me.txtSchedLogPath.ReadOnly = True
        Me.txtSchedLogPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSchedLogPath.Name = "txtSchedLogPath"
        Me.txtSchedLogPath.Size = New System.Drawing.Size(398, 21)
        Me.txtSchedLogPath.TabIndex = 10
        Me.cmdSchedRecentLogHistory.Location = New System.Drawing.Point(554, 63)
        Me.cmdSchedRecentLogHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchedRecentLogHistory.Name = "cmdSchedRecentLogHistory"
        Me.cmdSchedRecentLogHistory.Size = New System.Drawing.Size(110, 23)
        Me.cmdSchedRecentLogHistory.TabIndex = 11
        Me.cmdSchedRecentLogHistory.Text = "Recent Lo&g"
        Me.pnlMessagingManager.Controls.Add(Me.grpMessagingManager)
        Me.pnlMessagingManager.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlMessagingManager.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMessagingManager.Name = "pnlMessagingManager"
        Me.pnlMessagingManager.Size = New System.Drawing.Size(680, 118)
        Me.pnlMessagingManager.TabIndex = 1
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel37)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgStatus)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel21)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgMaxFailures)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel38)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgSMTPServer)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel39)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgEmail)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel40)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgSleepSecs)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel67)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel41)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgRetryPeriodSecs)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel69)
        Me.grpMessagingManager.Controls.Add(Me.UltraLabel42)
        Me.grpMessagingManager.Controls.Add(Me.txtMsgLogPath)
        Me.grpMessagingManager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMessagingManager.Location = New System.Drawing.Point(4, 0)
        Me.grpMessagingManager.Name = "grpMessagingManager"
        Me.grpMessagingManager.Size = New System.Drawing.Size(672, 118)
        Me.grpMessagingManager.TabIndex = 0
        Me.grpMessagingManager.Text = "Messaging Manager"
        Me.UltraLabel37.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel37.Name = "UltraLabel37"
        Me.UltraLabel37.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel37.TabIndex = 0
        Me.UltraLabel37.Text = "Status:"
        Me.txtMsgStatus.Location = New System.Drawing.Point(150, 18)
        Me.txtMsgStatus.ReadOnly = True
        Me.txtMsgStatus.Name = "txtMsgStatus"
        Me.txtMsgStatus.Size = New System.Drawing.Size(180, 21)
        Me.txtMsgStatus.TabIndex = 1
        Me.UltraLabel21.Location = New System.Drawing.Point(345, 21)
        Me.UltraLabel21.Name = "UltraLabel21"
        Me.UltraLabel21.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel21.TabIndex = 2
        Me.UltraLabel21.Text = "Maximum failures:"
        Me.txtMsgMaxFailures.Location = New System.Drawing.Point(487, 18)
        Me.txtMsgMaxFailures.ReadOnly = True
        Me.txtMsgMaxFailures.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsgMaxFailures.Name = "txtMsgMaxFailures"
        Me.txtMsgMaxFailures.Size = New System.Drawing.Size(177, 21)
        Me.txtMsgMaxFailures.TabIndex = 3
        Me.UltraLabel38.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel38.Name = "UltraLabel38"
        Me.UltraLabel38.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel38.TabIndex = 4
        Me.UltraLabel38.Text = "SMTP server:"
        Me.txtMsgSMTPServer.Location = New System.Drawing.Point(150, 41)
        Me.txtMsgSMTPServer.ReadOnly = True
        Me.txtMsgSMTPServer.Name = "txtMsgSMTPServer"
        Me.txtMsgSMTPServer.Size = New System.Drawing.Size(180, 21)
        Me.txtMsgSMTPServer.TabIndex = 5
        Me.UltraLabel39.Location = New System.Drawing.Point(345, 44)
        Me.UltraLabel39.Name = "UltraLabel39"
        Me.UltraLabel39.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel39.TabIndex = 6
        Me.UltraLabel39.Text = "Email address:"
        Me.txtMsgEmail.Location = New System.Drawing.Point(487, 41)
        Me.txtMsgEmail.ReadOnly = True
        Me.txtMsgEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsgEmail.Name = "txtMsgEmail"
        Me.txtMsgEmail.Size = New System.Drawing.Size(177, 21)
        Me.txtMsgEmail.TabIndex = 7
        Me.UltraLabel40.Location = New System.Drawing.Point(8, 67)
        Me.UltraLabel40.Name = "UltraLabel40"
        Me.UltraLabel40.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel40.TabIndex = 8
        Me.UltraLabel40.Text = "Sleep period:"
        Me.txtMsgSleepSecs.Location = New System.Drawing.Point(150, 64)
        Me.txtMsgSleepSecs.ReadOnly = True
        Me.txtMsgSleepSecs.Name = "txtMsgSleepSecs"
        Me.txtMsgSleepSecs.Size = New System.Drawing.Size(110, 21)
        Me.txtMsgSleepSecs.TabIndex = 9
        Me.UltraLabel67.Location = New System.Drawing.Point(264, 67)
        Me.UltraLabel67.Name = "UltraLabel67"
        Me.UltraLabel67.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel67.TabIndex = 10
        Me.UltraLabel67.Text = "secs"
        Me.UltraLabel41.Location = New System.Drawing.Point(345, 67)
        Me.UltraLabel41.Name = "UltraLabel41"
        Me.UltraLabel41.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel41.TabIndex = 11
        Me.UltraLabel41.Text = "Retry period:"
        Me.txtMsgRetryPeriodSecs.Location = New System.Drawing.Point(487, 64)
        Me.txtMsgRetryPeriodSecs.ReadOnly = True
        Me.txtMsgRetryPeriodSecs.Name = "txtMsgRetryPeriodSecs"
        Me.txtMsgRetryPeriodSecs.Size = New System.Drawing.Size(110, 21)
        Me.txtMsgRetryPeriodSecs.TabIndex = 12
        Me.UltraLabel69.Location = New System.Drawing.Point(601, 67)
        Me.UltraLabel69.Name = "UltraLabel69"
        Me.UltraLabel69.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel69.TabIndex = 13
        Me.UltraLabel69.Text = "secs"
        Me.UltraLabel42.Location = New System.Drawing.Point(8, 90)
        Me.UltraLabel42.Name = "UltraLabel42"
        Me.UltraLabel42.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel42.TabIndex = 14
        Me.UltraLabel42.Text = "Log file:"
        Me.txtMsgLogPath.Location = New System.Drawing.Point(150, 87)
        Me.txtMsgLogPath.ReadOnly = True
        Me.txtMsgLogPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsgLogPath.Name = "txtMsgLogPath"
        Me.txtMsgLogPath.Size = New System.Drawing.Size(514, 21)
        Me.txtMsgLogPath.TabIndex = 15
        Me.pnlReporting.Controls.Add(Me.grpReporting)
        Me.pnlReporting.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlReporting.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReporting.Name = "pnlReporting"
        Me.pnlReporting.Size = New System.Drawing.Size(680, 302)
        Me.pnlReporting.TabIndex = 2
        Me.grpReporting.Controls.Add(Me.UltraLabel64)
        Me.grpReporting.Controls.Add(Me.txtReportingReportingServer)
        Me.grpReporting.Controls.Add(Me.UltraLabel32)
        Me.grpReporting.Controls.Add(Me.chkReportingEnabled)
        Me.grpReporting.Controls.Add(Me.UltraLabel33)
        Me.grpReporting.Controls.Add(Me.txtReportingError)
        Me.grpReporting.Controls.Add(Me.cmdReportingError)
        Me.grpReporting.Controls.Add(Me.UltraLabel70)
        Me.grpReporting.Controls.Add(Me.txtReportingServerStatus)
        Me.grpReporting.Controls.Add(Me.UltraLabel71)
        Me.grpReporting.Controls.Add(Me.txtReportingManagerStatus)
        Me.grpReporting.Controls.Add(Me.UltraLabel66)
        Me.grpReporting.Controls.Add(Me.txtReportingUpdateServerAddress)
        Me.grpReporting.Controls.Add(Me.UltraLabel34)
        Me.grpReporting.Controls.Add(Me.txtReportingUpdateServerPort)
        Me.grpReporting.Controls.Add(Me.UltraLabel35)
        Me.grpReporting.Controls.Add(Me.txtReportingUpdateServerPollSec)
        Me.grpReporting.Controls.Add(Me.UltraLabel63)
        Me.grpReporting.Controls.Add(Me.UltraLabel76)
        Me.grpReporting.Controls.Add(Me.txtReportingSleepPeriodSeconds)
        Me.grpReporting.Controls.Add(Me.UltraLabel65)
        Me.grpReporting.Controls.Add(Me.UltraLabel88)
        Me.grpReporting.Controls.Add(Me.txtReportingConnString)
        Me.grpReporting.Controls.Add(Me.UltraLabel82)
        Me.grpReporting.Controls.Add(Me.txtReportingQueryUser)
        Me.grpReporting.Controls.Add(Me.UltraLabel36)
        Me.grpReporting.Controls.Add(Me.chkReportingUnicode)
        Me.grpReporting.Controls.Add(Me.UltraLabel77)
        Me.grpReporting.Controls.Add(Me.txtReportingSMTPServer)
        Me.grpReporting.Controls.Add(Me.UltraLabel78)
        Me.grpReporting.Controls.Add(Me.txtReportingEmailFrom)
        Me.grpReporting.Controls.Add(Me.UltraLabel79)
        Me.grpReporting.Controls.Add(Me.txtReportingEmailErrors)
        Me.grpReporting.Controls.Add(Me.UltraLabel80)
        Me.grpReporting.Controls.Add(Me.txtReportingEmailWarnings)
        Me.grpReporting.Controls.Add(Me.UltraLabel81)
        Me.grpReporting.Controls.Add(Me.txtReportingEmailInfo)
        Me.grpReporting.Controls.Add(Me.UltraLabel84)
        Me.grpReporting.Controls.Add(Me.txtReportingLogFilePath)
        Me.grpReporting.Controls.Add(Me.cmdReportingRecentLogHistory)
        Me.grpReporting.Controls.Add(Me.UltraLabel83)
        Me.grpReporting.Controls.Add(Me.txtReportingEmailLogFilePath)
        Me.grpReporting.Controls.Add(Me.cmdReportingRecentEmailLogHistory)
        Me.grpReporting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpReporting.Location = New System.Drawing.Point(4, 0)
        Me.grpReporting.Name = "grpReporting"
        Me.grpReporting.Size = New System.Drawing.Size(672, 302)
        Me.grpReporting.TabIndex = 0
        Me.grpReporting.Text = "Reporting Manager"
        Me.UltraLabel64.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel64.Name = "UltraLabel64"
        Me.UltraLabel64.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel64.TabIndex = 0
        Me.UltraLabel64.Text = "Reporting server:"
        Me.txtReportingReportingServer.Location = New System.Drawing.Point(150, 18)
        Me.txtReportingReportingServer.ReadOnly = True
        Me.txtReportingReportingServer.Name = "txtReportingReportingServer"
        Me.txtReportingReportingServer.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingReportingServer.TabIndex = 1
        Me.UltraLabel32.Location = New System.Drawing.Point(345, 21)
        Me.UltraLabel32.Name = "UltraLabel32"
        Me.UltraLabel32.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel32.TabIndex = 2
        Me.UltraLabel32.Text = "Enabled:"
        Me.chkReportingEnabled.Location = New System.Drawing.Point(487, 18)
        Me.chkReportingEnabled.Name = "chkReportingEnabled"
        Me.chkReportingEnabled.Size = New System.Drawing.Size(177, 21)
        Me.chkReportingEnabled.TabIndex = 3
        Me.UltraLabel33.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel33.Name = "UltraLabel33"
        Me.UltraLabel33.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel33.TabIndex = 4
        Me.UltraLabel33.Text = "Error:"
        Me.txtReportingError.Location = New System.Drawing.Point(150, 41)
        Me.txtReportingError.ReadOnly = True
        Me.txtReportingError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingError.Name = "txtReportingError"
        Me.txtReportingError.Size = New System.Drawing.Size(398, 21)
        Me.txtReportingError.TabIndex = 5
        Me.cmdReportingError.Location = New System.Drawing.Point(554, 40)
        Me.cmdReportingError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportingError.Name = "cmdReportingError"
        Me.cmdReportingError.Size = New System.Drawing.Size(110, 23)
        Me.cmdReportingError.TabIndex = 6
        Me.cmdReportingError.Text = "De&tails"
        Me.UltraLabel70.Location = New System.Drawing.Point(8, 67)
        Me.UltraLabel70.Name = "UltraLabel70"
        Me.UltraLabel70.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel70.TabIndex = 7
        Me.UltraLabel70.Text = "Server status:"
        Me.txtReportingServerStatus.Location = New System.Drawing.Point(150, 64)
        Me.txtReportingServerStatus.ReadOnly = True
        Me.txtReportingServerStatus.Name = "txtReportingServerStatus"
        Me.txtReportingServerStatus.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingServerStatus.TabIndex = 8
        Me.UltraLabel71.Location = New System.Drawing.Point(345, 67)
        Me.UltraLabel71.Name = "UltraLabel71"
        Me.UltraLabel71.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel71.TabIndex = 9
        Me.UltraLabel71.Text = "Manager status:"
        Me.txtReportingManagerStatus.Location = New System.Drawing.Point(487, 64)
        Me.txtReportingManagerStatus.ReadOnly = True
        Me.txtReportingManagerStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingManagerStatus.Name = "txtReportingManagerStatus"
        Me.txtReportingManagerStatus.Size = New System.Drawing.Size(177, 21)
        Me.txtReportingManagerStatus.TabIndex = 10
        Me.UltraLabel66.Location = New System.Drawing.Point(8, 90)
        Me.UltraLabel66.Name = "UltraLabel66"
        Me.UltraLabel66.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel66.TabIndex = 11
        Me.UltraLabel66.Text = "Update server address:"
        Me.txtReportingUpdateServerAddress.Location = New System.Drawing.Point(150, 87)
        Me.txtReportingUpdateServerAddress.ReadOnly = True
        Me.txtReportingUpdateServerAddress.Name = "txtReportingUpdateServerAddress"
        Me.txtReportingUpdateServerAddress.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingUpdateServerAddress.TabIndex = 12
        Me.UltraLabel34.Location = New System.Drawing.Point(345, 90)
        Me.UltraLabel34.Name = "UltraLabel34"
        Me.UltraLabel34.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel34.TabIndex = 13
        Me.UltraLabel34.Text = "Update server port:"
        Me.txtReportingUpdateServerPort.Location = New System.Drawing.Point(487, 87)
        Me.txtReportingUpdateServerPort.ReadOnly = True
        Me.txtReportingUpdateServerPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingUpdateServerPort.Name = "txtReportingUpdateServerPort"
        Me.txtReportingUpdateServerPort.Size = New System.Drawing.Size(177, 21)
        Me.txtReportingUpdateServerPort.TabIndex = 14
        Me.UltraLabel35.Location = New System.Drawing.Point(8, 113)
        Me.UltraLabel35.Name = "UltraLabel35"
        Me.UltraLabel35.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel35.TabIndex = 15
        Me.UltraLabel35.Text = "Update server poll:"
        Me.txtReportingUpdateServerPollSec.Location = New System.Drawing.Point(150, 110)
        Me.txtReportingUpdateServerPollSec.ReadOnly = True
        Me.txtReportingUpdateServerPollSec.Name = "txtReportingUpdateServerPollSec"
        Me.txtReportingUpdateServerPollSec.Size = New System.Drawing.Size(110, 21)
        Me.txtReportingUpdateServerPollSec.TabIndex = 16
        Me.UltraLabel63.Location = New System.Drawing.Point(264, 113)
        Me.UltraLabel63.Name = "UltraLabel63"
        Me.UltraLabel63.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel63.TabIndex = 17
        Me.UltraLabel63.Text = "secs"
        Me.UltraLabel76.Location = New System.Drawing.Point(345, 113)
        Me.UltraLabel76.Name = "UltraLabel76"
        Me.UltraLabel76.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel76.TabIndex = 18
        Me.UltraLabel76.Text = "Sleep period:"
        Me.txtReportingSleepPeriodSeconds.Location = New System.Drawing.Point(487, 110)
        Me.txtReportingSleepPeriodSeconds.ReadOnly = True
        Me.txtReportingSleepPeriodSeconds.Name = "txtReportingSleepPeriodSeconds"
        Me.txtReportingSleepPeriodSeconds.Size = New System.Drawing.Size(110, 21)
        Me.txtReportingSleepPeriodSeconds.TabIndex = 19
        Me.UltraLabel65.Location = New System.Drawing.Point(601, 113)
        Me.UltraLabel65.Name = "UltraLabel65"
        Me.UltraLabel65.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel65.TabIndex = 20
        Me.UltraLabel65.Text = "secs"
        Me.UltraLabel88.Location = New System.Drawing.Point(8, 136)
        Me.UltraLabel88.Name = "UltraLabel88"
        Me.UltraLabel88.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel88.TabIndex = 21
        Me.UltraLabel88.Text = "Connection string:"
        Me.txtReportingConnString.Location = New System.Drawing.Point(150, 133)
        Me.txtReportingConnString.ReadOnly = True
        Me.txtReportingConnString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingConnString.Name = "txtReportingConnString"
        Me.txtReportingConnString.Size = New System.Drawing.Size(514, 21)
        Me.txtReportingConnString.TabIndex = 22
        Me.UltraLabel82.Location = New System.Drawing.Point(8, 159)
        Me.UltraLabel82.Name = "UltraLabel82"
        Me.UltraLabel82.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel82.TabIndex = 23
        Me.UltraLabel82.Text = "Query user:"
        Me.txtReportingQueryUser.Location = New System.Drawing.Point(150, 156)
        Me.txtReportingQueryUser.ReadOnly = True
        Me.txtReportingQueryUser.Name = "txtReportingQueryUser"
        Me.txtReportingQueryUser.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingQueryUser.TabIndex = 24
        Me.UltraLabel36.Location = New System.Drawing.Point(345, 159)
        Me.UltraLabel36.Name = "UltraLabel36"
        Me.UltraLabel36.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel36.TabIndex = 25
        Me.UltraLabel36.Text = "Unicode:"
        Me.chkReportingUnicode.Location = New System.Drawing.Point(487, 156)
        Me.chkReportingUnicode.Name = "chkReportingUnicode"
        Me.chkReportingUnicode.Size = New System.Drawing.Size(177, 21)
        Me.chkReportingUnicode.TabIndex = 26
        Me.UltraLabel77.Location = New System.Drawing.Point(8, 182)
        Me.UltraLabel77.Name = "UltraLabel77"
        Me.UltraLabel77.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel77.TabIndex = 27
        Me.UltraLabel77.Text = "SMTP server:"
        Me.txtReportingSMTPServer.Location = New System.Drawing.Point(150, 179)
        Me.txtReportingSMTPServer.ReadOnly = True
        Me.txtReportingSMTPServer.Name = "txtReportingSMTPServer"
        Me.txtReportingSMTPServer.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingSMTPServer.TabIndex = 28
        Me.UltraLabel78.Location = New System.Drawing.Point(345, 182)
        Me.UltraLabel78.Name = "UltraLabel78"
        Me.UltraLabel78.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel78.TabIndex = 29
        Me.UltraLabel78.Text = "Email from:"
        Me.txtReportingEmailFrom.Location = New System.Drawing.Point(487, 179)
        Me.txtReportingEmailFrom.ReadOnly = True
        Me.txtReportingEmailFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingEmailFrom.Name = "txtReportingEmailFrom"
        Me.txtReportingEmailFrom.Size = New System.Drawing.Size(177, 21)
        Me.txtReportingEmailFrom.TabIndex = 30
        Me.UltraLabel79.Location = New System.Drawing.Point(8, 205)
        Me.UltraLabel79.Name = "UltraLabel79"
        Me.UltraLabel79.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel79.TabIndex = 31
        Me.UltraLabel79.Text = "Email errors to:"
        Me.txtReportingEmailErrors.Location = New System.Drawing.Point(150, 202)
        Me.txtReportingEmailErrors.ReadOnly = True
        Me.txtReportingEmailErrors.Name = "txtReportingEmailErrors"
        Me.txtReportingEmailErrors.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingEmailErrors.TabIndex = 32
        Me.UltraLabel80.Location = New System.Drawing.Point(345, 205)
        Me.UltraLabel80.Name = "UltraLabel80"
        Me.UltraLabel80.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel80.TabIndex = 33
        Me.UltraLabel80.Text = "Email warnings to:"
        Me.txtReportingEmailWarnings.Location = New System.Drawing.Point(487, 202)
        Me.txtReportingEmailWarnings.ReadOnly = True
        Me.txtReportingEmailWarnings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingEmailWarnings.Name = "txtReportingEmailWarnings"
        Me.txtReportingEmailWarnings.Size = New System.Drawing.Size(177, 21)
        Me.txtReportingEmailWarnings.TabIndex = 34
        Me.UltraLabel81.Location = New System.Drawing.Point(8, 228)
        Me.UltraLabel81.Name = "UltraLabel81"
        Me.UltraLabel81.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel81.TabIndex = 35
        Me.UltraLabel81.Text = "Email information to:"
        Me.txtReportingEmailInfo.Location = New System.Drawing.Point(150, 225)
        Me.txtReportingEmailInfo.ReadOnly = True
        Me.txtReportingEmailInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingEmailInfo.Name = "txtReportingEmailInfo"
        Me.txtReportingEmailInfo.Size = New System.Drawing.Size(180, 21)
        Me.txtReportingEmailInfo.TabIndex = 36
        Me.UltraLabel84.Location = New System.Drawing.Point(8, 251)
        Me.UltraLabel84.Name = "UltraLabel84"
        Me.UltraLabel84.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel84.TabIndex = 37
        Me.UltraLabel84.Text = "Log file:"
        Me.txtReportingLogFilePath.Location = New System.Drawing.Point(150, 248)
        Me.txtReportingLogFilePath.ReadOnly = True
        Me.txtReportingLogFilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingLogFilePath.Name = "txtReportingLogFilePath"
        Me.txtReportingLogFilePath.Size = New System.Drawing.Size(398, 21)
        Me.txtReportingLogFilePath.TabIndex = 38
        Me.cmdReportingRecentLogHistory.Location = New System.Drawing.Point(554, 247)
        Me.cmdReportingRecentLogHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportingRecentLogHistory.Name = "cmdReportingRecentLogHistory"
        Me.cmdReportingRecentLogHistory.Size = New System.Drawing.Size(110, 23)
        Me.cmdReportingRecentLogHistory.TabIndex = 39
        Me.cmdReportingRecentLogHistory.Text = "Recent L&og"
        Me.UltraLabel83.Location = New System.Drawing.Point(8, 274)
        Me.UltraLabel83.Name = "UltraLabel83"
        Me.UltraLabel83.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel83.TabIndex = 40
        Me.UltraLabel83.Text = "Email log file:"
        Me.txtReportingEmailLogFilePath.Location = New System.Drawing.Point(150, 271)
        Me.txtReportingEmailLogFilePath.ReadOnly = True
        Me.txtReportingEmailLogFilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingEmailLogFilePath.Name = "txtReportingEmailLogFilePath"
        Me.txtReportingEmailLogFilePath.Size = New System.Drawing.Size(398, 21)
        Me.txtReportingEmailLogFilePath.TabIndex = 41
        Me.cmdReportingRecentEmailLogHistory.Location = New System.Drawing.Point(554, 270)
        Me.cmdReportingRecentEmailLogHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportingRecentEmailLogHistory.Name = "cmdReportingRecentEmailLogHistory"
        Me.cmdReportingRecentEmailLogHistory.Size = New System.Drawing.Size(110, 23)
        Me.cmdReportingRecentEmailLogHistory.TabIndex = 42
        Me.cmdReportingRecentEmailLogHistory.Text = "Recent E&mail Log"
        Me.pnlIndexing.Controls.Add(Me.grpIndex)
        Me.pnlIndexing.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlIndexing.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIndexing.Name = "pnlIndexing"
        Me.pnlIndexing.Size = New System.Drawing.Size(680, 348)
        Me.pnlIndexing.TabIndex = 3
        Me.grpIndex.Controls.Add(Me.UltraLabel52)
        Me.grpIndex.Controls.Add(Me.txtIndexingIndexServer)
        Me.grpIndex.Controls.Add(Me.UltraLabel8)
        Me.grpIndex.Controls.Add(Me.txtIndexingError)
        Me.grpIndex.Controls.Add(Me.cmdIndexingError)
        Me.grpIndex.Controls.Add(Me.UltraLabel9)
        Me.grpIndex.Controls.Add(Me.txtIndexingServerStatus)
        Me.grpIndex.Controls.Add(Me.UltraLabel10)
        Me.grpIndex.Controls.Add(Me.txtIndexingManagerStatus)
        Me.grpIndex.Controls.Add(Me.UltraLabel46)
        Me.grpIndex.Controls.Add(Me.txtIndexingUpdateServerAddress)
        Me.grpIndex.Controls.Add(Me.UltraLabel49)
        Me.grpIndex.Controls.Add(Me.txtIndexingUpdateServerPort)
        Me.grpIndex.Controls.Add(Me.UltraLabel54)
        Me.grpIndex.Controls.Add(Me.txtIndexingUpdateServerPollSec)
        Me.grpIndex.Controls.Add(Me.UltraLabel51)
        Me.grpIndex.Controls.Add(Me.UltraLabel12)
        Me.grpIndex.Controls.Add(Me.txtIndexingItemBatchCount)
        Me.grpIndex.Controls.Add(Me.UltraLabel13)
        Me.grpIndex.Controls.Add(Me.txtIndexingOptimisePeriodMins)
        Me.grpIndex.Controls.Add(Me.UltraLabel53)
        Me.grpIndex.Controls.Add(Me.UltraLabel14)
        Me.grpIndex.Controls.Add(Me.txtIndexingSleepPeriodMins)
        Me.grpIndex.Controls.Add(Me.UltraLabel62)
        Me.grpIndex.Controls.Add(Me.UltraLabel15)
        Me.grpIndex.Controls.Add(Me.txtIndexDir)
        Me.grpIndex.Controls.Add(Me.UltraLabel45)
        Me.grpIndex.Controls.Add(Me.txtIndexingTextExtensions)
        Me.grpIndex.Controls.Add(Me.UltraLabel18)
        Me.grpIndex.Controls.Add(Me.txtIndexingStopWordList)
        Me.grpIndex.Controls.Add(Me.UltraLabel19)
        Me.grpIndex.Controls.Add(Me.txtIndexingSMTPServer)
        Me.grpIndex.Controls.Add(Me.UltraLabel20)
        Me.grpIndex.Controls.Add(Me.txtIndexingEmailFrom)
        Me.grpIndex.Controls.Add(Me.UltraLabel26)
        Me.grpIndex.Controls.Add(Me.txtIndexingEmailErrors)
        Me.grpIndex.Controls.Add(Me.UltraLabel27)
        Me.grpIndex.Controls.Add(Me.txtIndexingEmailWarnings)
        Me.grpIndex.Controls.Add(Me.UltraLabel28)
        Me.grpIndex.Controls.Add(Me.txtIndexingEmailInfo)
        Me.grpIndex.Controls.Add(Me.UltraLabel29)
        Me.grpIndex.Controls.Add(Me.txtIndexingLogActions)
        Me.grpIndex.Controls.Add(Me.UltraLabel30)
        Me.grpIndex.Controls.Add(Me.txtIndexingLogFilePath)
        Me.grpIndex.Controls.Add(Me.cmdIndexingRecentLogHistory)
        Me.grpIndex.Controls.Add(Me.UltraLabel31)
        Me.grpIndex.Controls.Add(Me.txtIndexingEmailLogFilePath)
        Me.grpIndex.Controls.Add(Me.cmdIndexingRecentEmailLogHistory)
        Me.grpIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpIndex.Location = New System.Drawing.Point(4, 0)
        Me.grpIndex.Name = "grpIndex"
        Me.grpIndex.Size = New System.Drawing.Size(672, 348)
        Me.grpIndex.TabIndex = 0
        Me.grpIndex.Text = "Indexing Manager"
        Me.UltraLabel52.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel52.Name = "UltraLabel52"
        Me.UltraLabel52.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel52.TabIndex = 0
        Me.UltraLabel52.Text = "Indexing server:"
        Me.txtIndexingIndexServer.Location = New System.Drawing.Point(150, 18)
        Me.txtIndexingIndexServer.ReadOnly = True
        Me.txtIndexingIndexServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingIndexServer.Name = "txtIndexingIndexServer"
        Me.txtIndexingIndexServer.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingIndexServer.TabIndex = 1
        Me.UltraLabel8.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel8.TabIndex = 2
        Me.UltraLabel8.Text = "Error:"
        Me.txtIndexingError.Location = New System.Drawing.Point(150, 41)
        Me.txtIndexingError.ReadOnly = True
        Me.txtIndexingError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingError.Name = "txtIndexingError"
        Me.txtIndexingError.Size = New System.Drawing.Size(398, 21)
        Me.txtIndexingError.TabIndex = 3
        Me.cmdIndexingError.Location = New System.Drawing.Point(554, 40)
        Me.cmdIndexingError.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIndexingError.Name = "cmdIndexingError"
        Me.cmdIndexingError.Size = New System.Drawing.Size(110, 23)
        Me.cmdIndexingError.TabIndex = 4
        Me.cmdIndexingError.Text = "&Details"
        Me.UltraLabel9.Location = New System.Drawing.Point(8, 67)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel9.TabIndex = 5
        Me.UltraLabel9.Text = "Server status:"
        Me.txtIndexingServerStatus.Location = New System.Drawing.Point(150, 64)
        Me.txtIndexingServerStatus.ReadOnly = True
        Me.txtIndexingServerStatus.Name = "txtIndexingServerStatus"
        Me.txtIndexingServerStatus.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingServerStatus.TabIndex = 6
        Me.UltraLabel10.Location = New System.Drawing.Point(345, 67)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel10.TabIndex = 7
        Me.UltraLabel10.Text = "Manager status:"
        Me.txtIndexingManagerStatus.Location = New System.Drawing.Point(487, 64)
        Me.txtIndexingManagerStatus.ReadOnly = True
        Me.txtIndexingManagerStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingManagerStatus.Name = "txtIndexingManagerStatus"
        Me.txtIndexingManagerStatus.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingManagerStatus.TabIndex = 8
        Me.UltraLabel46.Location = New System.Drawing.Point(8, 90)
        Me.UltraLabel46.Name = "UltraLabel46"
        Me.UltraLabel46.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel46.TabIndex = 9
        Me.UltraLabel46.Text = "Update server address:"
        Me.txtIndexingUpdateServerAddress.Location = New System.Drawing.Point(150, 87)
        Me.txtIndexingUpdateServerAddress.ReadOnly = True
        Me.txtIndexingUpdateServerAddress.Name = "txtIndexingUpdateServerAddress"
        Me.txtIndexingUpdateServerAddress.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingUpdateServerAddress.TabIndex = 10
        Me.UltraLabel49.Location = New System.Drawing.Point(345, 90)
        Me.UltraLabel49.Name = "UltraLabel49"
        Me.UltraLabel49.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel49.TabIndex = 11
        Me.UltraLabel49.Text = "Update server port:"
        Me.txtIndexingUpdateServerPort.Location = New System.Drawing.Point(487, 87)
        Me.txtIndexingUpdateServerPort.ReadOnly = True
        Me.txtIndexingUpdateServerPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingUpdateServerPort.Name = "txtIndexingUpdateServerPort"
        Me.txtIndexingUpdateServerPort.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingUpdateServerPort.TabIndex = 12
        Me.UltraLabel54.Location = New System.Drawing.Point(8, 113)
        Me.UltraLabel54.Name = "UltraLabel54"
        Me.UltraLabel54.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel54.TabIndex = 13
        Me.UltraLabel54.Text = "Update server poll:"
        Me.txtIndexingUpdateServerPollSec.Location = New System.Drawing.Point(150, 110)
        Me.txtIndexingUpdateServerPollSec.ReadOnly = True
        Me.txtIndexingUpdateServerPollSec.Name = "txtIndexingUpdateServerPollSec"
        Me.txtIndexingUpdateServerPollSec.Size = New System.Drawing.Size(110, 21)
        Me.txtIndexingUpdateServerPollSec.TabIndex = 14
        Me.UltraLabel51.Location = New System.Drawing.Point(264, 113)
        Me.UltraLabel51.Name = "UltraLabel51"
        Me.UltraLabel51.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel51.TabIndex = 15
        Me.UltraLabel51.Text = "secs"
        Me.UltraLabel12.Location = New System.Drawing.Point(345, 113)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel12.TabIndex = 16
        Me.UltraLabel12.Text = "Item batch count:"
        Me.txtIndexingItemBatchCount.Location = New System.Drawing.Point(487, 110)
        Me.txtIndexingItemBatchCount.ReadOnly = True
        Me.txtIndexingItemBatchCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingItemBatchCount.Name = "txtIndexingItemBatchCount"
        Me.txtIndexingItemBatchCount.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingItemBatchCount.TabIndex = 17
        Me.UltraLabel13.Location = New System.Drawing.Point(8, 136)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel13.TabIndex = 18
        Me.UltraLabel13.Text = "Optimise period:"
        Me.txtIndexingOptimisePeriodMins.Location = New System.Drawing.Point(150, 133)
        Me.txtIndexingOptimisePeriodMins.ReadOnly = True
        Me.txtIndexingOptimisePeriodMins.Name = "txtIndexingOptimisePeriodMins"
        Me.txtIndexingOptimisePeriodMins.Size = New System.Drawing.Size(110, 21)
        Me.txtIndexingOptimisePeriodMins.TabIndex = 19
        Me.UltraLabel53.Location = New System.Drawing.Point(264, 136)
        Me.UltraLabel53.Name = "UltraLabel53"
        Me.UltraLabel53.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel53.TabIndex = 20
        Me.UltraLabel53.Text = "mins"
        Me.UltraLabel14.Location = New System.Drawing.Point(345, 136)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel14.TabIndex = 21
        Me.UltraLabel14.Text = "Sleep period:"
        Me.txtIndexingSleepPeriodMins.Location = New System.Drawing.Point(487, 133)
        Me.txtIndexingSleepPeriodMins.ReadOnly = True
        Me.txtIndexingSleepPeriodMins.Name = "txtIndexingSleepPeriodMins"
        Me.txtIndexingSleepPeriodMins.Size = New System.Drawing.Size(110, 21)
        Me.txtIndexingSleepPeriodMins.TabIndex = 22
        Me.UltraLabel62.Location = New System.Drawing.Point(601, 136)
        Me.UltraLabel62.Name = "UltraLabel62"
        Me.UltraLabel62.Size = New System.Drawing.Size(40, 17)
        Me.UltraLabel62.TabIndex = 23
        Me.UltraLabel62.Text = "mins"
        Me.UltraLabel15.Location = New System.Drawing.Point(8, 159)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel15.TabIndex = 24
        Me.UltraLabel15.Text = "Index folder:"
        Me.txtIndexDir.Location = New System.Drawing.Point(150, 156)
        Me.txtIndexDir.ReadOnly = True
        Me.txtIndexDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexDir.Name = "txtIndexDir"
        Me.txtIndexDir.Size = New System.Drawing.Size(514, 21)
        Me.txtIndexDir.TabIndex = 25
        Me.UltraLabel45.Location = New System.Drawing.Point(8, 182)
        Me.UltraLabel45.Name = "UltraLabel45"
        Me.UltraLabel45.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel45.TabIndex = 26
        Me.UltraLabel45.Text = "Text extensions:"
        Me.txtIndexingTextExtensions.Location = New System.Drawing.Point(150, 179)
        Me.txtIndexingTextExtensions.ReadOnly = True
        Me.txtIndexingTextExtensions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingTextExtensions.Name = "txtIndexingTextExtensions"
        Me.txtIndexingTextExtensions.Size = New System.Drawing.Size(514, 21)
        Me.txtIndexingTextExtensions.TabIndex = 27
        Me.UltraLabel18.Location = New System.Drawing.Point(8, 205)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel18.TabIndex = 28
        Me.UltraLabel18.Text = "Stop word list:"
        Me.txtIndexingStopWordList.Location = New System.Drawing.Point(150, 202)
        Me.txtIndexingStopWordList.ReadOnly = True
        Me.txtIndexingStopWordList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingStopWordList.Name = "txtIndexingStopWordList"
        Me.txtIndexingStopWordList.Size = New System.Drawing.Size(514, 21)
        Me.txtIndexingStopWordList.TabIndex = 29
        Me.UltraLabel19.Location = New System.Drawing.Point(8, 228)
        Me.UltraLabel19.Name = "UltraLabel19"
        Me.UltraLabel19.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel19.TabIndex = 30
        Me.UltraLabel19.Text = "SMTP server:"
        Me.txtIndexingSMTPServer.Location = New System.Drawing.Point(150, 225)
        Me.txtIndexingSMTPServer.ReadOnly = True
        Me.txtIndexingSMTPServer.Name = "txtIndexingSMTPServer"
        Me.txtIndexingSMTPServer.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingSMTPServer.TabIndex = 31
        Me.UltraLabel20.Location = New System.Drawing.Point(345, 228)
        Me.UltraLabel20.Name = "UltraLabel20"
        Me.UltraLabel20.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel20.TabIndex = 32
        Me.UltraLabel20.Text = "Email from:"
        Me.txtIndexingEmailFrom.Location = New System.Drawing.Point(487, 225)
        Me.txtIndexingEmailFrom.ReadOnly = True
        Me.txtIndexingEmailFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingEmailFrom.Name = "txtIndexingEmailFrom"
        Me.txtIndexingEmailFrom.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingEmailFrom.TabIndex = 33
        Me.UltraLabel26.Location = New System.Drawing.Point(8, 251)
        Me.UltraLabel26.Name = "UltraLabel26"
        Me.UltraLabel26.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel26.TabIndex = 34
        Me.UltraLabel26.Text = "Email errors to:"
        Me.txtIndexingEmailErrors.Location = New System.Drawing.Point(150, 248)
        Me.txtIndexingEmailErrors.ReadOnly = True
        Me.txtIndexingEmailErrors.Name = "txtIndexingEmailErrors"
        Me.txtIndexingEmailErrors.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingEmailErrors.TabIndex = 35
        Me.UltraLabel27.Location = New System.Drawing.Point(345, 251)
        Me.UltraLabel27.Name = "UltraLabel27"
        Me.UltraLabel27.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel27.TabIndex = 36
        Me.UltraLabel27.Text = "Email warnings to:"
        Me.txtIndexingEmailWarnings.Location = New System.Drawing.Point(487, 248)
        Me.txtIndexingEmailWarnings.ReadOnly = True
        Me.txtIndexingEmailWarnings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingEmailWarnings.Name = "txtIndexingEmailWarnings"
        Me.txtIndexingEmailWarnings.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingEmailWarnings.TabIndex = 37
        Me.UltraLabel28.Location = New System.Drawing.Point(8, 274)
        Me.UltraLabel28.Name = "UltraLabel28"
        Me.UltraLabel28.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel28.TabIndex = 38
        Me.UltraLabel28.Text = "Email information to:"
        Me.txtIndexingEmailInfo.Location = New System.Drawing.Point(150, 271)
        Me.txtIndexingEmailInfo.ReadOnly = True
        Me.txtIndexingEmailInfo.Name = "txtIndexingEmailInfo"
        Me.txtIndexingEmailInfo.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexingEmailInfo.TabIndex = 39
        Me.UltraLabel29.Location = New System.Drawing.Point(345, 274)
        Me.UltraLabel29.Name = "UltraLabel29"
        Me.UltraLabel29.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel29.TabIndex = 40
        Me.UltraLabel29.Text = "Log actions:"
        Me.txtIndexingLogActions.Location = New System.Drawing.Point(487, 271)
        Me.txtIndexingLogActions.ReadOnly = True
        Me.txtIndexingLogActions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingLogActions.Name = "txtIndexingLogActions"
        Me.txtIndexingLogActions.Size = New System.Drawing.Size(177, 21)
        Me.txtIndexingLogActions.TabIndex = 41
        Me.UltraLabel30.Location = New System.Drawing.Point(8, 297)
        Me.UltraLabel30.Name = "UltraLabel30"
        Me.UltraLabel30.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel30.TabIndex = 42
        Me.UltraLabel30.Text = "Log file:"
        Me.txtIndexingLogFilePath.Location = New System.Drawing.Point(150, 294)
        Me.txtIndexingLogFilePath.ReadOnly = True
        Me.txtIndexingLogFilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingLogFilePath.Name = "txtIndexingLogFilePath"
        Me.txtIndexingLogFilePath.Size = New System.Drawing.Size(398, 21)
        Me.txtIndexingLogFilePath.TabIndex = 43
        Me.cmdIndexingRecentLogHistory.Location = New System.Drawing.Point(554, 293)
        Me.cmdIndexingRecentLogHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIndexingRecentLogHistory.Name = "cmdIndexingRecentLogHistory"
        Me.cmdIndexingRecentLogHistory.Size = New System.Drawing.Size(110, 23)
        Me.cmdIndexingRecentLogHistory.TabIndex = 44
        Me.cmdIndexingRecentLogHistory.Text = "Recent &Log"
        Me.UltraLabel31.Location = New System.Drawing.Point(8, 320)
        Me.UltraLabel31.Name = "UltraLabel31"
        Me.UltraLabel31.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel31.TabIndex = 45
        Me.UltraLabel31.Text = "Email log file:"
        Me.txtIndexingEmailLogFilePath.Location = New System.Drawing.Point(150, 317)
        Me.txtIndexingEmailLogFilePath.ReadOnly = True
        Me.txtIndexingEmailLogFilePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIndexingEmailLogFilePath.Name = "txtIndexingEmailLogFilePath"
        Me.txtIndexingEmailLogFilePath.Size = New System.Drawing.Size(398, 21)
        Me.txtIndexingEmailLogFilePath.TabIndex = 46
        Me.cmdIndexingRecentEmailLogHistory.Location = New System.Drawing.Point(554, 316)
        Me.cmdIndexingRecentEmailLogHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIndexingRecentEmailLogHistory.Name = "cmdIndexingRecentEmailLogHistory"
        Me.cmdIndexingRecentEmailLogHistory.Size = New System.Drawing.Size(110, 23)
        Me.cmdIndexingRecentEmailLogHistory.TabIndex = 47
        Me.cmdIndexingRecentEmailLogHistory.Text = "Recent &Email Log"
        Me.pnlDBInformation.Controls.Add(Me.grpDBInformation)
        Me.pnlDBInformation.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.pnlDBInformation.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDBInformation.Name = "pnlDBInformation"
        Me.pnlDBInformation.Size = New System.Drawing.Size(680, 307)
        Me.pnlDBInformation.TabIndex = 4
        Me.grpDBInformation.Controls.Add(Me.UltraLabel11)
        Me.grpDBInformation.Controls.Add(Me.txtDBID)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel25)
        Me.grpDBInformation.Controls.Add(Me.txtSchemaLevel)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel2)
        Me.grpDBInformation.Controls.Add(Me.txtDescription)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel3)
        Me.grpDBInformation.Controls.Add(Me.txtDBType)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel4)
        Me.grpDBInformation.Controls.Add(Me.txtDBConnType)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel5)
        Me.grpDBInformation.Controls.Add(Me.chkUnicode)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel24)
        Me.grpDBInformation.Controls.Add(Me.chkIsIndexed)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel16)
        Me.grpDBInformation.Controls.Add(Me.txtDBConnString)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel6)
        Me.grpDBInformation.Controls.Add(Me.txtItemLibrary)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel7)
        Me.grpDBInformation.Controls.Add(Me.txtPluginsMaster)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel55)
        Me.grpDBInformation.Controls.Add(Me.txtDBInfo_IndexDir)
        Me.grpDBInformation.Controls.Add(Me.UltraLabel47)
        Me.grpDBInformation.Controls.Add(Me.txtDBConfigPath)
        Me.grpDBInformation.Controls.Add(Me.GroupBox1)
        Me.grpDBInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDBInformation.Location = New System.Drawing.Point(4, 0)
        Me.grpDBInformation.Name = "grpDBInformation"
        Me.grpDBInformation.Size = New System.Drawing.Size(672, 307)
        Me.grpDBInformation.TabIndex = 0
        Me.grpDBInformation.Text = "Database"
        Me.UltraLabel11.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel11.TabIndex = 0
        Me.UltraLabel11.Text = "Database ID:"
        Me.txtDBID.Location = New System.Drawing.Point(150, 18)
        Me.txtDBID.ReadOnly = True
        Me.txtDBID.Name = "txtDBID"
        Me.txtDBID.Size = New System.Drawing.Size(180, 21)
        Me.txtDBID.TabIndex = 1
        Me.UltraLabel25.Location = New System.Drawing.Point(345, 21)
        Me.UltraLabel25.Name = "UltraLabel25"
        Me.UltraLabel25.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel25.TabIndex = 2
        Me.UltraLabel25.Text = "Schema level:"
        Me.txtSchemaLevel.Location = New System.Drawing.Point(487, 18)
        Me.txtSchemaLevel.ReadOnly = True
        Me.txtSchemaLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSchemaLevel.Name = "txtSchemaLevel"
        Me.txtSchemaLevel.Size = New System.Drawing.Size(177, 21)
        Me.txtSchemaLevel.TabIndex = 3
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel2.TabIndex = 4
        Me.UltraLabel2.Text = "Description:"
        Me.txtDescription.Location = New System.Drawing.Point(150, 41)
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(514, 21)
        Me.txtDescription.TabIndex = 5
        Me.UltraLabel3.Location = New System.Drawing.Point(8, 67)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel3.TabIndex = 6
        Me.UltraLabel3.Text = "Database type:"
        Me.txtDBType.Location = New System.Drawing.Point(150, 64)
        Me.txtDBType.ReadOnly = True
        Me.txtDBType.Name = "txtDBType"
        Me.txtDBType.Size = New System.Drawing.Size(180, 21)
        Me.txtDBType.TabIndex = 7
        Me.UltraLabel4.Location = New System.Drawing.Point(345, 67)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel4.TabIndex = 8
        Me.UltraLabel4.Text = "Connection type:"
        Me.txtDBConnType.Location = New System.Drawing.Point(487, 64)
        Me.txtDBConnType.ReadOnly = True
        Me.txtDBConnType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBConnType.Name = "txtDBConnType"
        Me.txtDBConnType.Size = New System.Drawing.Size(177, 21)
        Me.txtDBConnType.TabIndex = 9
        Me.UltraLabel5.Location = New System.Drawing.Point(8, 90)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel5.TabIndex = 10
        Me.UltraLabel5.Text = "Unicode:"
        Me.chkUnicode.Location = New System.Drawing.Point(150, 87)
        Me.chkUnicode.Name = "chkUnicode"
        Me.chkUnicode.Size = New System.Drawing.Size(180, 21)
        Me.chkUnicode.TabIndex = 11
        Me.UltraLabel24.Location = New System.Drawing.Point(345, 90)
        Me.UltraLabel24.Name = "UltraLabel24"
        Me.UltraLabel24.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel24.TabIndex = 12
        Me.UltraLabel24.Text = "Indexed:"
        Me.chkIsIndexed.Location = New System.Drawing.Point(487, 87)
        Me.chkIsIndexed.Name = "chkIsIndexed"
        Me.chkIsIndexed.Size = New System.Drawing.Size(177, 21)
        Me.chkIsIndexed.TabIndex = 13
        Me.UltraLabel16.Location = New System.Drawing.Point(8, 113)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel16.TabIndex = 14
        Me.UltraLabel16.Text = "Connection string:"
        Me.txtDBConnString.Location = New System.Drawing.Point(150, 110)
        Me.txtDBConnString.ReadOnly = True
        Me.txtDBConnString.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBConnString.Name = "txtDBConnString"
        Me.txtDBConnString.Size = New System.Drawing.Size(514, 21)
        Me.txtDBConnString.TabIndex = 15
        Me.UltraLabel6.Location = New System.Drawing.Point(8, 136)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel6.TabIndex = 16
        Me.UltraLabel6.Text = "Item library:"
        Me.txtItemLibrary.Location = New System.Drawing.Point(150, 133)
        Me.txtItemLibrary.ReadOnly = True
        Me.txtItemLibrary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItemLibrary.Name = "txtItemLibrary"
        Me.txtItemLibrary.Size = New System.Drawing.Size(514, 21)
        Me.txtItemLibrary.TabIndex = 17
        Me.UltraLabel7.Location = New System.Drawing.Point(8, 159)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel7.TabIndex = 18
        Me.UltraLabel7.Text = "Plug-ins master folder:"
        Me.txtPluginsMaster.Location = New System.Drawing.Point(150, 156)
        Me.txtPluginsMaster.ReadOnly = True
        Me.txtPluginsMaster.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPluginsMaster.Name = "txtPluginsMaster"
        Me.txtPluginsMaster.Size = New System.Drawing.Size(514, 21)
        Me.txtPluginsMaster.TabIndex = 19
        Me.UltraLabel55.Location = New System.Drawing.Point(8, 182)
        Me.UltraLabel55.Name = "UltraLabel55"
        Me.UltraLabel55.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel55.TabIndex = 20
        Me.UltraLabel55.Text = "Index folder:"
        Me.txtDBInfo_IndexDir.Location = New System.Drawing.Point(150, 179)
        Me.txtDBInfo_IndexDir.ReadOnly = True
        Me.txtDBInfo_IndexDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBInfo_IndexDir.Name = "txtDBInfo_IndexDir"
        Me.txtDBInfo_IndexDir.Size = New System.Drawing.Size(514, 21)
        Me.txtDBInfo_IndexDir.TabIndex = 21
        Me.UltraLabel47.Location = New System.Drawing.Point(8, 205)
        Me.UltraLabel47.Name = "UltraLabel47"
        Me.UltraLabel47.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel47.TabIndex = 22
        Me.UltraLabel47.Text = "Database config file:"
        Me.txtDBConfigPath.Location = New System.Drawing.Point(150, 202)
        Me.txtDBConfigPath.ReadOnly = True
        Me.txtDBConfigPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBConfigPath.Name = "txtDBConfigPath"
        Me.txtDBConfigPath.Size = New System.Drawing.Size(514, 21)
        Me.txtDBConfigPath.TabIndex = 23
        Me.GroupBox1.Controls.Add(Me.UltraLabel56)
        Me.GroupBox1.Controls.Add(Me.txtWorkingDays)
        Me.GroupBox1.Controls.Add(Me.UltraLabel59)
        Me.GroupBox1.Controls.Add(Me.txtWorkingHolidays)
        Me.GroupBox1.Controls.Add(Me.UltraLabel57)
        Me.GroupBox1.Controls.Add(Me.txtWorkingHoursStart)
        Me.GroupBox1.Controls.Add(Me.UltraLabel58)
        Me.GroupBox1.Controls.Add(Me.txtWorkingHoursEnd)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 225)
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(656, 70)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.Text = "Working calendar"
        Me.UltraLabel56.Location = New System.Drawing.Point(8, 21)
        Me.UltraLabel56.Name = "UltraLabel56"
        Me.UltraLabel56.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel56.TabIndex = 0
        Me.UltraLabel56.Text = "Working days:"
        Me.txtWorkingDays.Location = New System.Drawing.Point(150, 18)
        Me.txtWorkingDays.ReadOnly = True
        Me.txtWorkingDays.Name = "txtWorkingDays"
        Me.txtWorkingDays.Size = New System.Drawing.Size(180, 21)
        Me.txtWorkingDays.TabIndex = 1
        Me.UltraLabel59.Location = New System.Drawing.Point(345, 21)
        Me.UltraLabel59.Name = "UltraLabel59"
        Me.UltraLabel59.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel59.TabIndex = 2
        Me.UltraLabel59.Text = "Holidays:"
        Me.txtWorkingHolidays.Location = New System.Drawing.Point(487, 18)
        Me.txtWorkingHolidays.ReadOnly = True
        Me.txtWorkingHolidays.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkingHolidays.Name = "txtWorkingHolidays"
        Me.txtWorkingHolidays.Size = New System.Drawing.Size(161, 21)
        Me.txtWorkingHolidays.TabIndex = 3
        Me.UltraLabel57.Location = New System.Drawing.Point(8, 44)
        Me.UltraLabel57.Name = "UltraLabel57"
        Me.UltraLabel57.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel57.TabIndex = 4
        Me.UltraLabel57.Text = "Working hours start:"
        Me.txtWorkingHoursStart.Location = New System.Drawing.Point(150, 41)
        Me.txtWorkingHoursStart.ReadOnly = True
        Me.txtWorkingHoursStart.Name = "txtWorkingHoursStart"
        Me.txtWorkingHoursStart.Size = New System.Drawing.Size(180, 21)
        Me.txtWorkingHoursStart.TabIndex = 5
        Me.UltraLabel58.Location = New System.Drawing.Point(345, 44)
        Me.UltraLabel58.Name = "UltraLabel58"
        Me.UltraLabel58.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel58.TabIndex = 6
        Me.UltraLabel58.Text = "Working hours end:"
        Me.txtWorkingHoursEnd.Location = New System.Drawing.Point(487, 41)
        Me.txtWorkingHoursEnd.ReadOnly = True
        Me.txtWorkingHoursEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkingHoursEnd.Name = "txtWorkingHoursEnd"
        Me.txtWorkingHoursEnd.Size = New System.Drawing.Size(161, 21)
        Me.txtWorkingHoursEnd.TabIndex = 7
        Me.pnlHeader.Controls.Add(Me.UltraLabel87)
        Me.pnlHeader.Controls.Add(Me.UltraLabel1)
        Me.pnlHeader.Controls.Add(Me.txtServer)
        Me.pnlHeader.Controls.Add(Me.UltraLabel17)
        Me.pnlHeader.Controls.Add(Me.txtQueryServer)
        Me.pnlHeader.Controls.Add(Me.UltraLabel22)
        Me.pnlHeader.Controls.Add(Me.txtIndexServer)
        Me.pnlHeader.Controls.Add(Me.UltraLabel60)
        Me.pnlHeader.Controls.Add(Me.txtReportingServer)
        Me.pnlHeader.Controls.Add(Me.UltraLabel44)
        Me.pnlHeader.Controls.Add(Me.txtWebUrl)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(680, 97)
        Me.pnlHeader.TabIndex = 5
        Me.UltraLabel87.Location = New System.Drawing.Point(8, 4)
        Me.UltraLabel87.Name = "UltraLabel87"
        Me.UltraLabel87.Size = New System.Drawing.Size(664, 17)
        Me.UltraLabel87.TabIndex = 0
        Me.UltraLabel87.Text = "Servers"
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 27)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel1.TabIndex = 1
        Me.UltraLabel1.Text = "Update server:"
        Me.txtServer.Location = New System.Drawing.Point(150, 24)
        Me.txtServer.ReadOnly = True
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(180, 21)
        Me.txtServer.TabIndex = 2
        Me.UltraLabel17.Location = New System.Drawing.Point(345, 27)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel17.TabIndex = 3
        Me.UltraLabel17.Text = "Query server:"
        Me.txtQueryServer.Location = New System.Drawing.Point(487, 24)
        Me.txtQueryServer.ReadOnly = True
        Me.txtQueryServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQueryServer.Name = "txtQueryServer"
        Me.txtQueryServer.Size = New System.Drawing.Size(185, 21)
        Me.txtQueryServer.TabIndex = 4
        Me.UltraLabel22.Location = New System.Drawing.Point(8, 50)
        Me.UltraLabel22.Name = "UltraLabel22"
        Me.UltraLabel22.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel22.TabIndex = 5
        Me.UltraLabel22.Text = "Indexing server:"
        Me.txtIndexServer.Location = New System.Drawing.Point(150, 47)
        Me.txtIndexServer.ReadOnly = True
        Me.txtIndexServer.Name = "txtIndexServer"
        Me.txtIndexServer.Size = New System.Drawing.Size(180, 21)
        Me.txtIndexServer.TabIndex = 6
        Me.UltraLabel60.Location = New System.Drawing.Point(345, 50)
        Me.UltraLabel60.Name = "UltraLabel60"
        Me.UltraLabel60.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel60.TabIndex = 7
        Me.UltraLabel60.Text = "Reporting server:"
        Me.txtReportingServer.Location = New System.Drawing.Point(487, 47)
        Me.txtReportingServer.ReadOnly = True
        Me.txtReportingServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportingServer.Name = "txtReportingServer"
        Me.txtReportingServer.Size = New System.Drawing.Size(185, 21)
        Me.txtReportingServer.TabIndex = 8
        Me.UltraLabel44.Location = New System.Drawing.Point(8, 73)
        Me.UltraLabel44.Name = "UltraLabel44"
        Me.UltraLabel44.Size = New System.Drawing.Size(140, 17)
        Me.UltraLabel44.TabIndex = 9
        Me.UltraLabel44.Text = "Web URL:"
        Me.txtWebUrl.Location = New System.Drawing.Point(150, 70)
        Me.txtWebUrl.ReadOnly = True
        Me.txtWebUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWebUrl.Name = "txtWebUrl"
        Me.txtWebUrl.Size = New System.Drawing.Size(522, 21)
        Me.txtWebUrl.TabIndex = 10
        Me.pnlButtons.Controls.Add(Me.lblMemory)
        Me.pnlButtons.Controls.Add(Me.cmdCollectGarbage)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 564)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(700, 36)
        Me.pnlButtons.TabIndex = 1
        Me.lblMemory.Location = New System.Drawing.Point(8, 10)
        Me.lblMemory.Name = "lblMemory"
        Me.lblMemory.Size = New System.Drawing.Size(300, 17)
        Me.lblMemory.TabIndex = 0
        Me.lblMemory.Text = "Memory in use:"
        Me.cmdCollectGarbage.Location = New System.Drawing.Point(496, 6)
        Me.cmdCollectGarbage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCollectGarbage.Name = "cmdCollectGarbage"
        Me.cmdCollectGarbage.Size = New System.Drawing.Size(110, 24)
        Me.cmdCollectGarbage.TabIndex = 1
        Me.cmdCollectGarbage.Text = "Collect &Garbage"
        Me.cmdClose.Location = New System.Drawing.Point(612, 6)
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        '
        'Form_SystemInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(700, 600)
        Me.Controls.Add(Me.pnlMainScrollable)
        Me.Controls.Add(Me.pnlButtons)
        Me.MinimumSize = New System.Drawing.Size(480, 300)
        Me.Name = "Form_SystemInfo"
        Me.Text = "System Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpScheduler.ResumeLayout(False)
        Me.grpMessagingManager.ResumeLayout(False)
        Me.grpReporting.ResumeLayout(False)
        Me.grpIndex.ResumeLayout(False)
        Me.grpDBInformation.ResumeLayout(False)
        Me.pnlScheduler.ResumeLayout(False)
        Me.pnlMessagingManager.ResumeLayout(False)
        Me.pnlReporting.ResumeLayout(False)
        Me.pnlIndexing.ResumeLayout(False)
        Me.pnlDBInformation.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlMainContainer.ResumeLayout(False)
        Me.pnlMainScrollable.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents txtServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDBID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtDBType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtItemLibrary As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSchedUser As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSchedStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMsgSMTPServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMsgEmail As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMsgStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMsgLogPath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel19 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel21 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMsgMaxFailures As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel23 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSchedLogPath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDBConnString As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtDBConnType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkUnicode As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtQueryServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel22 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtIndexServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtPluginsMaster As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel15 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtIndexDir As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel24 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkIsIndexed As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel25 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSchemaLevel As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlMainContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlMainScrollable As System.Windows.Forms.Panel
    Friend WithEvents grpIndex As System.Windows.Forms.GroupBox
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel26 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel27 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel28 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel29 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel30 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel31 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel32 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel33 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel34 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel35 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel36 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel37 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel38 As Infragistics.Win.Misc.UltraLabel
End Class
