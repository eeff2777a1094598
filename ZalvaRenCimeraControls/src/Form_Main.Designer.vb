Partial Class Form_Main
    Inherits CimeraForm

    Friend WithEvents mnuAudit_ActivitiesSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_ActivitiesToday As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_SaveSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_MetadataReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_MetadataExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_ActivitiesWeek As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_Activities60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_HideItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_ManageXDS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_Jobs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuery_ManageQueries As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_OpenItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_SystemInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuStatusBar_OpenItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusBar_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusBar_HideItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusBar_AdminMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_ManageSecProfiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_ActivitiesYear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuery_FullTextQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_ProcessModeller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin_ImportLinks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_ActivitiesPrompted As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_AllowFullColumnWidths As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_OpenMessageArchive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_ShowAllFormsInTaskbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRecent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudit_Connections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuery_NewQueryCQL As System.Windows.Forms.ToolStripMenuItem
End Class
