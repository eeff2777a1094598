Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports ZalvaRen.GUIUtilities
Partial Class Form_Admin_FormDisplayItem
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Public Sub New()
        muc_Att_Section_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_Section_Local = New usercontrol_admin_attributeMaintain
        muc_Att_ControlHeight_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_ControlHeight_Local = New usercontrol_admin_attributeMaintain
        muc_Att_ControlWidth_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_ControlWidth_Local = New usercontrol_admin_attributeMaintain
        muc_Att_LabelText_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_LabelText_Local = New usercontrol_admin_attributeMaintain
        muc_Att_DisplayItemLabelText_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_DisplayItemLabelText_Local = New usercontrol_admin_attributeMaintain
        muc_Att_HelpText_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_HelpText_Local = New usercontrol_admin_attributeMaintain
        muc_Att_PreferredPosition_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_PreferredPosition_Local = New usercontrol_admin_attributeMaintain
        muc_Att_PositionNegotiation_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_PositionNegotiation_Local = New usercontrol_admin_attributeMaintain
        muc_Att_DisplayOnNewLine_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_DisplayOnNewLine_Local = New usercontrol_admin_attributeMaintain
        muc_Att_LabelAlignment_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_LabelAlignment_Local = New usercontrol_admin_attributeMaintain
        muc_Att_PixelsBeforeLabel_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_PixelsBeforeLabel_Local = New usercontrol_admin_attributeMaintain
        muc_Att_PixelsBeforeControl_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_PixelsBeforeControl_Local = New usercontrol_admin_attributeMaintain
        muc_Att_LabelWidth_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_LabelWidth_Local = New usercontrol_admin_attributeMaintain
        muc_Att_LabelHeightLines_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_LabelHeightLines_Local = New usercontrol_admin_attributeMaintain
        muc_Att_HideFromLists_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_HideFromLists_Local = New usercontrol_admin_attributeMaintain
        muc_Att_HideFromDisplayItem_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_HideFromDisplayItem_Local = New usercontrol_admin_attributeMaintain
        muc_Att_ControlFormat_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_ControlFormat_Local = New usercontrol_admin_attributeMaintain
        muc_Att_Comments_Inherited = New usercontrol_admin_attributeMaintain
        muc_Att_Comments_Local = New usercontrol_admin_attributeMaintain
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblHeading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdSelectFieldLocal As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSelectFieldInherited As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlAttributes As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollable As System.Windows.Forms.Panel
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents pnlMiddleRight As System.Windows.Forms.Panel
    Friend WithEvents uc_Att_FieldName As ZalvaRen.Cimera.Controls.usercontrol_admin_attributeMaintain
    Friend WithEvents pnlAttributeFiller As System.Windows.Forms.Panel
    Friend WithEvents cboFDIType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmdDisplayObject As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFDIType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdValidLinksMaintain As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdValidLinkSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ucWebBrowser_HelpText As ZalvaRen.GUIUtilities.WebBrowser

#Region "Helptext Management"

#Region "Layout"
    Private WithEvents muc_Att_PixelsBeforeControl_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_PixelsBeforeControl_Local As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_LabelWidth_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_LabelWidth_Local As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_LabelHeightLines_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_LabelHeightLines_Local As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_HideFromLists_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_HideFromLists_Local As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_HideFromDisplayItem_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_HideFromDisplayItem_Local As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_ControlFormat_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_ControlFormat_Local As usercontrol_admin_attributeMaintain
#End Region
#Region "Other"
    Private WithEvents muc_Att_Comments_Inherited As usercontrol_admin_attributeMaintain
    Private WithEvents muc_Att_Comments_Local As usercontrol_admin_attributeMaintain
#End Region
#End Region 'Helptext management

End Class
