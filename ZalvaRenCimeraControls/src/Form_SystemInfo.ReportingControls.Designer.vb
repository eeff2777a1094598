#Region "Imports"

Imports ZalvaRen.Cimera
Imports ZalvaRen.Cimera.Utilities

#End Region

Partial Class Form_SystemInfo
    Inherits Controls.CimeraForm

#Region " Form Controls "


    Friend WithEvents chkReportingEnabled As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkReportingUnicode As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents pnlReporting As System.Windows.Forms.Panel
    Friend WithEvents grpReporting As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReportingError As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtReportingError As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel62 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel64 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingReportingServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel65 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel66 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingUpdateServerAddress As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtReportingUpdateServerPollSec As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtReportingUpdateServerPort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel67 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdReportingRecentEmailLogHistory As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdReportingRecentLogHistory As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel69 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel70 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingServerStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel71 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingManagerStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel76 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingSleepPeriodSeconds As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel77 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingSMTPServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel78 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingEmailFrom As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel79 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingEmailErrors As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel80 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingEmailWarnings As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel81 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingEmailInfo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel82 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingQueryUser As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel83 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingEmailLogFilePath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel84 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingLogFilePath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel86 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel87 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel88 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingConnString As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel63 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel60 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtReportingServer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblMemory As System.Windows.Forms.Label
    Friend WithEvents UltraLabel44 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtWebUrl As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdRefreshSchedStatus As Infragistics.Win.Misc.UltraButton
#End Region

End Class
