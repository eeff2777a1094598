' Declares the state and designer controls of a Windows Forms dialog that edits an item type,
' built on CimeraForm and implementing IUpdateHandler. It keeps separate ItemType references for
' the saved version, the working version and a snapshot from load time, along with a mode, a
' success flag and a cloned item type ID. Two UserControl_Admin_FieldSectionSet instances and one
' HelpTextFormatter are created as field initializers, so they exist before the constructor runs
' InitializeComponent to build the designer controls. Dispose frees the designer component
' container only on an explicit dispose, and always passes the call on to the base form.
Imports System.Windows.Forms
Imports System.Web
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports ZalvaRen.Cimera.Controls.ItemTypeFeatures
Imports ZalvaRen.Common.InputValidation

Partial Public Class Form_Admin_ItemType
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " PRIVATE Attributes "
    ''' <summary>
    ''' The saved and working versions are held in two separate fields of the same type, so edits
    ''' can be kept apart from the saved state while both references stay available.
    ''' </summary>
    Private mzRawItemTypeOriginal As ZalvaRen.Cimera.Common.ItemType   ' This variable will contain the "Original" or "Saved" Item Type.
    Private mzRawItemTypeWorking As ZalvaRen.Cimera.Common.ItemType    ' This variable will contain the "Working" version.
    Private mstrClonedItemTypeID As String
    Private meMode As Mode
    ''' <summary>
    ''' Starts False, so the form reports no successful update or creation until code sets it.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    Private mzItemTypePostInitialise As ZalvaRen.Cimera.Common.ItemType   ' This variable contains the "original" Item Type as it was loaded BEFORE being switched from io and iov to $$ATT.
#End Region      ' PRIVATE Attributes
#Region " PRIVATE Attributes That Relate To Tab COntrols "
    ''' <summary>
    ''' Two separate instances of the same user control type are created here. VB runs field
    ''' initializers before the constructor body, so both exist before InitializeComponent is
    ''' called.
    ''' </summary>
    Private mUC_CIFieldSectionSet As New UserControl_Admin_FieldSectionSet
    Private mUC_CIVFieldSectionSet As New UserControl_Admin_FieldSectionSet
#End Region      ' PRIVATE Attributes That Relate To Tab COntrols
#Region " PRIVATE Attributes For On The Fly Validation "
    ''' <summary>
    ''' Starts False, so events are not ignored until code sets the flag.
    ''' </summary>
    Private mblnIgnoreEvents As Boolean = False
#End Region     ' PRIVATE Attributes For On The Fly Validation 
#Region " WYSIWYG Help Methods "
    ''' <summary>
    ''' A single formatter instance is created with the form and lives for the whole life of the
    ''' form.
    ''' </summary>
    Private mzHelp As New HelpTextFormatter
#End Region     ' WYSIWYG Help Methods

    ''' <summary>
    ''' InitializeComponent creates and lays out the designer controls declared below. Until it
    ''' returns, those WithEvents fields are Nothing, so code that touches them must run after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is disposed only when disposing is True, meaning an explicit
        ' Dispose call rather than finalization, when other managed objects may already be gone.
        If disposing Then
            ' The Nothing check covers the case where the designer created no container, so
            ' components.Dispose is never called on an empty field.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is True or False, so the base form always gets to release its own
        ' resources and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The WithEvents declarations let Handles clauses attach event handlers. Assigning a new
    ''' control to one of these fields moves the handlers to the new instance automatically. Friend
    ''' gives access from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdViewXML As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' The tab control has one shared controls page and three page controls, all declared as fields
    ''' here.
    ''' </summary>
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlGeneral As System.Windows.Forms.Panel
    Friend WithEvents lblLifecycle As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblChangeAgent As System.Windows.Forms.Label
    Friend WithEvents lblListingAllowed As System.Windows.Forms.Label
    Friend WithEvents lblItemObjectSpec As System.Windows.Forms.Label
    Friend WithEvents lblVersionObjectSpec As System.Windows.Forms.Label
    Friend WithEvents pnlItemFields As System.Windows.Forms.Panel
    Friend WithEvents pnlVersionFields As System.Windows.Forms.Panel
    Friend WithEvents optIsCreatable As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents optIsListingAllowed As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents cmdLifeCycleSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLifeCycleDisplay As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtParentItemType As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdParentItemTypeSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdParentItemTypeDisplay As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlScrollable As System.Windows.Forms.Panel
    Friend WithEvents cmdAbstractItemTypesSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtAbstractItemTypes As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtLifecycle_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtLifecycle_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents optIsFile_Local As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtIsFile_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents optIsChangeAgent_Local As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtIsChangeAgent_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents optAutoGenPrefix_Local As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtAutoGenPrefix_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtAutoGenPrefix_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblAutoGenPrefix_Local As System.Windows.Forms.Label
    Friend WithEvents txtObjectSpecVersion_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjectSpecItem_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjectSpecItem_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjectSpecVersion_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtReasonItemTypes_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtReasonItemTypes_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    ''' <summary>
    ''' These three fields use a lbl prefix, but they are declared as UltraTextEditor controls, not
    ''' Label controls.
    ''' </summary>
    Friend WithEvents lblIsCreatableInherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblListingAllowedInherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblIsChangeAgentInherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblAutoGenPrefix As System.Windows.Forms.Label
    Friend WithEvents lblObjSpecVersion As System.Windows.Forms.Label
    Friend WithEvents lblObjSpecItem As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblObjectID As System.Windows.Forms.Label
    Friend WithEvents cmdReasonItemTypesSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblIsCreatable As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblReasonItemTypes As System.Windows.Forms.Label
    Friend WithEvents grpFlags As System.Windows.Forms.GroupBox
    Friend WithEvents chkIsVersionable As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdParentItemTypeClear As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpObjectSpecs As System.Windows.Forms.GroupBox
    Friend WithEvents grpReasons As System.Windows.Forms.GroupBox
    Friend WithEvents lblHelp_Flags As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHelp_Reasons As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHelp_ObjectSpec As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlObjectSpecVersion As System.Windows.Forms.Panel
    ''' <summary>
    ''' A web browser control from ZalvaRen.GUIUtilities is placed at the top of the form to show
    ''' help text.
    ''' </summary>
    Friend WithEvents ucWebBrowser_HelpText_Top As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents txtObjSpecItemDefault As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjSpecVerDefault As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdApply As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblParentItemType As System.Windows.Forms.Label
    Friend WithEvents lblAbstractParentItemTypes As System.Windows.Forms.Label
    Friend WithEvents txtHeading As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdLifeCycleClear As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Thresholds follows the same _Local and _Inherited pairing as the other inheritable settings,
    ''' with its own label declared next to it.
    ''' </summary>
    Friend WithEvents txtThresholds_Local As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblThresholds As System.Windows.Forms.Label
    Friend WithEvents txtThresholds_Inherited As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
