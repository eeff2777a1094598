Partial Class Form_Admin_ItemType
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_ItemType))
    Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
    Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
    Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
    Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
    Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
    Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
    Me.pnlScrollable = New System.Windows.Forms.Panel()
    Me.pnlGeneral = New System.Windows.Forms.Panel()
    Me.txtThresholds_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtThresholds_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblThresholds = New System.Windows.Forms.Label()
    Me.lblAbstractParentItemTypes = New System.Windows.Forms.Label()
    Me.ucWebBrowser_HelpText_Top = New ZalvaRen.GUIUtilities.WebBrowser()
    Me.grpReasons = New System.Windows.Forms.GroupBox()
    Me.lblHelp_Reasons = New Infragistics.Win.Misc.UltraLabel()
    Me.lblReasonItemTypes = New System.Windows.Forms.Label()
    Me.txtReasonItemTypes_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtReasonItemTypes_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.cmdReasonItemTypesSelect = New Infragistics.Win.Misc.UltraButton()
    Me.grpObjectSpecs = New System.Windows.Forms.GroupBox()
    Me.txtObjSpecItemDefault = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblHelp_ObjectSpec = New Infragistics.Win.Misc.UltraLabel()
    Me.lblItemObjectSpec = New System.Windows.Forms.Label()
    Me.txtObjectSpecItem_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtObjectSpecItem_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.pnlObjectSpecVersion = New System.Windows.Forms.Panel()
    Me.txtObjSpecVerDefault = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtObjectSpecVersion_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtObjectSpecVersion_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblVersionObjectSpec = New System.Windows.Forms.Label()
    Me.cmdParentItemTypeClear = New Infragistics.Win.Misc.UltraButton()
    Me.grpFlags = New System.Windows.Forms.GroupBox()
    Me.lblHelp_Flags = New Infragistics.Win.Misc.UltraLabel()
    Me.lblIsCreatable = New System.Windows.Forms.Label()
    Me.lblIsCreatableInherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.optIsListingAllowed = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
    Me.optIsFile_Local = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
    Me.optIsCreatable = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
    Me.optIsChangeAgent_Local = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
    Me.lblListingAllowed = New System.Windows.Forms.Label()
    Me.lblChangeAgent = New System.Windows.Forms.Label()
    Me.lblFile = New System.Windows.Forms.Label()
    Me.lblListingAllowedInherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtIsChangeAgent_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtIsFile_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblObjectID = New System.Windows.Forms.Label()
    Me.txtAbstractItemTypes = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.cmdAbstractItemTypesSelect = New Infragistics.Win.Misc.UltraButton()
    Me.txtParentItemType = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.cmdParentItemTypeSelect = New Infragistics.Win.Misc.UltraButton()
    Me.lblParentItemType = New System.Windows.Forms.Label()
    Me.cmdParentItemTypeDisplay = New Infragistics.Win.Misc.UltraButton()
    Me.txtAutoGenPrefix_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtAutoGenPrefix_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.optAutoGenPrefix_Local = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
    Me.lblAutoGenPrefix_Local = New System.Windows.Forms.Label()
    Me.txtLifecycle_Inherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblAutoGenPrefix = New System.Windows.Forms.Label()
    Me.txtLifecycle_Local = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblDescription = New System.Windows.Forms.Label()
    Me.cmdLifeCycleClear = New Infragistics.Win.Misc.UltraButton()
    Me.cmdLifeCycleSelect = New Infragistics.Win.Misc.UltraButton()
    Me.lblLifecycle = New System.Windows.Forms.Label()
    Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.cmdLifeCycleDisplay = New Infragistics.Win.Misc.UltraButton()
    Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
    Me.pnlItemFields = New System.Windows.Forms.Panel()
    Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
    Me.pnlVersionFields = New System.Windows.Forms.Panel()
    Me.lblIsChangeAgentInherited = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblObjSpecVersion = New System.Windows.Forms.Label()
    Me.lblObjSpecItem = New System.Windows.Forms.Label()
    Me.pnlButtons = New System.Windows.Forms.Panel()
    Me.cmdApply = New Infragistics.Win.Misc.UltraButton()
    Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton()
    Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
    Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
    Me.cmdViewXML = New Infragistics.Win.Misc.UltraButton()
    Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
    Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lblName = New System.Windows.Forms.Label()
    Me.pnlTop = New System.Windows.Forms.Panel()
    Me.txtHeading = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.chkIsVersionable = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
    Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
    Me.pnlMain = New System.Windows.Forms.Panel()
    Me.UltraTabPageControl1.SuspendLayout()
    Me.pnlScrollable.SuspendLayout()
    Me.pnlGeneral.SuspendLayout()
    CType(Me.txtThresholds_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtThresholds_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpReasons.SuspendLayout()
    CType(Me.txtReasonItemTypes_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtReasonItemTypes_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpObjectSpecs.SuspendLayout()
    CType(Me.txtObjSpecItemDefault, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObjectSpecItem_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObjectSpecItem_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlObjectSpecVersion.SuspendLayout()
    CType(Me.txtObjSpecVerDefault, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObjectSpecVersion_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObjectSpecVersion_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpFlags.SuspendLayout()
    CType(Me.lblIsCreatableInherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optIsListingAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optIsFile_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optIsCreatable, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optIsChangeAgent_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblListingAllowedInherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtIsChangeAgent_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtIsFile_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtAbstractItemTypes, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtParentItemType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtAutoGenPrefix_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtAutoGenPrefix_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.optAutoGenPrefix_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtLifecycle_Inherited, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtLifecycle_Local, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.UltraTabPageControl2.SuspendLayout()
    Me.UltraTabPageControl3.SuspendLayout()
    CType(Me.lblIsChangeAgentInherited, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlButtons.SuspendLayout()
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlTop.SuspendLayout()
    CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.chkIsVersionable, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.UltraTabControl1.SuspendLayout()
    Me.pnlMain.SuspendLayout()
    Me.SuspendLayout()
    '
    'UltraTabPageControl1
    '
    Me.UltraTabPageControl1.Controls.Add(Me.pnlScrollable)
    Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
    Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
    Me.UltraTabPageControl1.Size = New System.Drawing.Size(736, 476)
    '
    'pnlScrollable
    '
    Me.pnlScrollable.AutoScroll = True
    Me.pnlScrollable.Controls.Add(Me.pnlGeneral)
    Me.pnlScrollable.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlScrollable.Location = New System.Drawing.Point(0, 0)
    Me.pnlScrollable.Name = "pnlScrollable"
    Me.pnlScrollable.Size = New System.Drawing.Size(736, 476)
    Me.pnlScrollable.TabIndex = 6
    '
    'pnlGeneral
    '
    Me.pnlGeneral.BackColor = System.Drawing.Color.WhiteSmoke
    Me.pnlGeneral.Controls.Add(Me.txtThresholds_Inherited)
    Me.pnlGeneral.Controls.Add(Me.txtThresholds_Local)
    Me.pnlGeneral.Controls.Add(Me.lblThresholds)
    Me.pnlGeneral.Controls.Add(Me.lblAbstractParentItemTypes)
    Me.pnlGeneral.Controls.Add(Me.ucWebBrowser_HelpText_Top)
    Me.pnlGeneral.Controls.Add(Me.grpReasons)
    Me.pnlGeneral.Controls.Add(Me.grpObjectSpecs)
    Me.pnlGeneral.Controls.Add(Me.cmdParentItemTypeClear)
    Me.pnlGeneral.Controls.Add(Me.grpFlags)
    Me.pnlGeneral.Controls.Add(Me.lblObjectID)
    Me.pnlGeneral.Controls.Add(Me.txtAbstractItemTypes)
    Me.pnlGeneral.Controls.Add(Me.cmdAbstractItemTypesSelect)
    Me.pnlGeneral.Controls.Add(Me.txtParentItemType)
    Me.pnlGeneral.Controls.Add(Me.cmdParentItemTypeSelect)
    Me.pnlGeneral.Controls.Add(Me.lblParentItemType)
    Me.pnlGeneral.Controls.Add(Me.cmdParentItemTypeDisplay)
    Me.pnlGeneral.Controls.Add(Me.txtAutoGenPrefix_Inherited)
    Me.pnlGeneral.Controls.Add(Me.txtAutoGenPrefix_Local)
    Me.pnlGeneral.Controls.Add(Me.optAutoGenPrefix_Local)
    Me.pnlGeneral.Controls.Add(Me.lblAutoGenPrefix_Local)
    Me.pnlGeneral.Controls.Add(Me.txtLifecycle_Inherited)
    Me.pnlGeneral.Controls.Add(Me.lblAutoGenPrefix)
    Me.pnlGeneral.Controls.Add(Me.txtLifecycle_Local)
    Me.pnlGeneral.Controls.Add(Me.lblDescription)
    Me.pnlGeneral.Controls.Add(Me.cmdLifeCycleClear)
    Me.pnlGeneral.Controls.Add(Me.cmdLifeCycleSelect)
    Me.pnlGeneral.Controls.Add(Me.lblLifecycle)
    Me.pnlGeneral.Controls.Add(Me.txtDescription)
    Me.pnlGeneral.Controls.Add(Me.cmdLifeCycleDisplay)
    Me.pnlGeneral.Controls.Add(Me.txtObjID)
    Me.pnlGeneral.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlGeneral.Location = New System.Drawing.Point(0, 0)
    Me.pnlGeneral.Name = "pnlGeneral"
    Me.pnlGeneral.Size = New System.Drawing.Size(719, 1162)
    Me.pnlGeneral.TabIndex = 5
    '
    'txtThresholds_Inherited
    '
    Appearance1.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance1.ForeColor = System.Drawing.Color.Blue
    Me.txtThresholds_Inherited.Appearance = Appearance1
    Me.txtThresholds_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtThresholds_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtThresholds_Inherited.Location = New System.Drawing.Point(160, 312)
    Me.txtThresholds_Inherited.Multiline = True
    Me.txtThresholds_Inherited.Name = "txtThresholds_Inherited"
    Me.txtThresholds_Inherited.ReadOnly = True
    Me.txtThresholds_Inherited.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtThresholds_Inherited.Size = New System.Drawing.Size(288, 68)
    Me.txtThresholds_Inherited.TabIndex = 60
    Me.txtThresholds_Inherited.TabStop = False
    Me.txtThresholds_Inherited.Text = "txtThresholds_Inherited"
    Me.txtThresholds_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtThresholds_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtThresholds_Local
    '
    Appearance2.BackColor = System.Drawing.Color.White
    Me.txtThresholds_Local.Appearance = Appearance2
    Me.txtThresholds_Local.BackColor = System.Drawing.Color.White
    Me.txtThresholds_Local.Location = New System.Drawing.Point(160, 385)
    Me.txtThresholds_Local.Multiline = True
    Me.txtThresholds_Local.Name = "txtThresholds_Local"
    Me.txtThresholds_Local.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtThresholds_Local.Size = New System.Drawing.Size(288, 69)
    Me.txtThresholds_Local.TabIndex = 65
    Me.txtThresholds_Local.Text = "txtThresholds_Local"
    Me.txtThresholds_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'lblThresholds
    '
    Me.lblThresholds.ForeColor = System.Drawing.Color.Black
    Me.lblThresholds.Location = New System.Drawing.Point(8, 310)
    Me.lblThresholds.Name = "lblThresholds"
    Me.lblThresholds.Size = New System.Drawing.Size(145, 17)
    Me.lblThresholds.TabIndex = 105
    Me.lblThresholds.Text = "Threshold Colours"
    Me.lblThresholds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblAbstractParentItemTypes
    '
    Me.lblAbstractParentItemTypes.ForeColor = System.Drawing.Color.Black
    Me.lblAbstractParentItemTypes.Location = New System.Drawing.Point(8, 104)
    Me.lblAbstractParentItemTypes.Name = "lblAbstractParentItemTypes"
    Me.lblAbstractParentItemTypes.Size = New System.Drawing.Size(145, 17)
    Me.lblAbstractParentItemTypes.TabIndex = 104
    Me.lblAbstractParentItemTypes.Text = "Abstract Parent Item Types"
    Me.lblAbstractParentItemTypes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'ucWebBrowser_HelpText_Top
    '
    Me.ucWebBrowser_HelpText_Top.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ucWebBrowser_HelpText_Top.Location = New System.Drawing.Point(456, 8)
    Me.ucWebBrowser_HelpText_Top.Name = "ucWebBrowser_HelpText_Top"
    Me.ucWebBrowser_HelpText_Top.Size = New System.Drawing.Size(258, 446)
    Me.ucWebBrowser_HelpText_Top.TabIndex = 103
    '
    'grpReasons
    '
    Me.grpReasons.Controls.Add(Me.lblHelp_Reasons)
    Me.grpReasons.Controls.Add(Me.lblReasonItemTypes)
    Me.grpReasons.Controls.Add(Me.txtReasonItemTypes_Inherited)
    Me.grpReasons.Controls.Add(Me.txtReasonItemTypes_Local)
    Me.grpReasons.Controls.Add(Me.cmdReasonItemTypesSelect)
    Me.grpReasons.Location = New System.Drawing.Point(8, 991)
    Me.grpReasons.Name = "grpReasons"
    Me.grpReasons.Size = New System.Drawing.Size(712, 152)
    Me.grpReasons.TabIndex = 102
    Me.grpReasons.TabStop = False
    Me.grpReasons.Text = "Reasons"
    '
    'lblHelp_Reasons
    '
    Me.lblHelp_Reasons.Location = New System.Drawing.Point(424, 16)
    Me.lblHelp_Reasons.Name = "lblHelp_Reasons"
    Me.lblHelp_Reasons.Size = New System.Drawing.Size(280, 128)
    Me.lblHelp_Reasons.TabIndex = 98
    Me.lblHelp_Reasons.Text = "Descriptive help stuff for reasons"
    '
    'lblReasonItemTypes
    '
    Me.lblReasonItemTypes.ForeColor = System.Drawing.Color.Black
    Me.lblReasonItemTypes.Location = New System.Drawing.Point(16, 24)
    Me.lblReasonItemTypes.Name = "lblReasonItemTypes"
    Me.lblReasonItemTypes.Size = New System.Drawing.Size(145, 17)
    Me.lblReasonItemTypes.TabIndex = 53
    Me.lblReasonItemTypes.Text = "Reason Item Types"
    Me.lblReasonItemTypes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtReasonItemTypes_Inherited
    '
    Appearance35.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance35.ForeColor = System.Drawing.Color.Blue
    Me.txtReasonItemTypes_Inherited.Appearance = Appearance35
    Me.txtReasonItemTypes_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtReasonItemTypes_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtReasonItemTypes_Inherited.Location = New System.Drawing.Point(160, 24)
    Me.txtReasonItemTypes_Inherited.MaxLength = 50
    Me.txtReasonItemTypes_Inherited.Multiline = True
    Me.txtReasonItemTypes_Inherited.Name = "txtReasonItemTypes_Inherited"
    Me.txtReasonItemTypes_Inherited.ReadOnly = True
    Me.txtReasonItemTypes_Inherited.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtReasonItemTypes_Inherited.Size = New System.Drawing.Size(208, 56)
    Me.txtReasonItemTypes_Inherited.TabIndex = 46
    Me.txtReasonItemTypes_Inherited.TabStop = False
    Me.txtReasonItemTypes_Inherited.Text = "txtReasonItemTypes_Inherited"
    Me.txtReasonItemTypes_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtReasonItemTypes_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtReasonItemTypes_Local
    '
    Appearance36.BackColor = System.Drawing.Color.White
    Me.txtReasonItemTypes_Local.Appearance = Appearance36
    Me.txtReasonItemTypes_Local.BackColor = System.Drawing.Color.White
    Me.txtReasonItemTypes_Local.Location = New System.Drawing.Point(160, 88)
    Me.txtReasonItemTypes_Local.MaxLength = 50
    Me.txtReasonItemTypes_Local.Multiline = True
    Me.txtReasonItemTypes_Local.Name = "txtReasonItemTypes_Local"
    Me.txtReasonItemTypes_Local.ReadOnly = True
    Me.txtReasonItemTypes_Local.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtReasonItemTypes_Local.Size = New System.Drawing.Size(208, 56)
    Me.txtReasonItemTypes_Local.TabIndex = 95
    Me.txtReasonItemTypes_Local.Text = "txtReasonItemTypes_Local"
    Me.txtReasonItemTypes_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'cmdReasonItemTypesSelect
    '
    Me.cmdReasonItemTypesSelect.AcceptsFocus = False
    Appearance7.ForeColor = System.Drawing.Color.Black
    Me.cmdReasonItemTypesSelect.Appearance = Appearance7
    Me.cmdReasonItemTypesSelect.Location = New System.Drawing.Point(376, 88)
    Me.cmdReasonItemTypesSelect.Name = "cmdReasonItemTypesSelect"
    Me.cmdReasonItemTypesSelect.Size = New System.Drawing.Size(24, 24)
    Me.cmdReasonItemTypesSelect.TabIndex = 97
    Me.cmdReasonItemTypesSelect.Text = "..."
    Me.cmdReasonItemTypesSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'grpObjectSpecs
    '
    Me.grpObjectSpecs.Controls.Add(Me.txtObjSpecItemDefault)
    Me.grpObjectSpecs.Controls.Add(Me.lblHelp_ObjectSpec)
    Me.grpObjectSpecs.Controls.Add(Me.lblItemObjectSpec)
    Me.grpObjectSpecs.Controls.Add(Me.txtObjectSpecItem_Inherited)
    Me.grpObjectSpecs.Controls.Add(Me.txtObjectSpecItem_Local)
    Me.grpObjectSpecs.Controls.Add(Me.pnlObjectSpecVersion)
    Me.grpObjectSpecs.Location = New System.Drawing.Point(8, 691)
    Me.grpObjectSpecs.Name = "grpObjectSpecs"
    Me.grpObjectSpecs.Size = New System.Drawing.Size(712, 288)
    Me.grpObjectSpecs.TabIndex = 101
    Me.grpObjectSpecs.TabStop = False
    Me.grpObjectSpecs.Text = "Object Specs"
    '
    'txtObjSpecItemDefault
    '
    Me.txtObjSpecItemDefault.AcceptsReturn = True
    Appearance58.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtObjSpecItemDefault.Appearance = Appearance58
    Me.txtObjSpecItemDefault.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtObjSpecItemDefault.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtObjSpecItemDefault.Location = New System.Drawing.Point(168, 168)
    Me.txtObjSpecItemDefault.MaxLength = 50
    Me.txtObjSpecItemDefault.Name = "txtObjSpecItemDefault"
    Me.txtObjSpecItemDefault.ReadOnly = True
    Me.txtObjSpecItemDefault.Size = New System.Drawing.Size(496, 17)
    Me.txtObjSpecItemDefault.TabIndex = 104
    Me.txtObjSpecItemDefault.TabStop = False
    Me.txtObjSpecItemDefault.Text = "txtObjSpecItemDefault"
    Me.txtObjSpecItemDefault.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtObjSpecItemDefault.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'lblHelp_ObjectSpec
    '
    Me.lblHelp_ObjectSpec.Location = New System.Drawing.Point(8, 24)
    Me.lblHelp_ObjectSpec.Name = "lblHelp_ObjectSpec"
    Me.lblHelp_ObjectSpec.Size = New System.Drawing.Size(696, 88)
    Me.lblHelp_ObjectSpec.TabIndex = 99
    Me.lblHelp_ObjectSpec.Text = "Descriptive help stuff for Object Specs"
    '
    'lblItemObjectSpec
    '
    Me.lblItemObjectSpec.ForeColor = System.Drawing.Color.Black
    Me.lblItemObjectSpec.Location = New System.Drawing.Point(16, 120)
    Me.lblItemObjectSpec.Name = "lblItemObjectSpec"
    Me.lblItemObjectSpec.Size = New System.Drawing.Size(145, 17)
    Me.lblItemObjectSpec.TabIndex = 11
    Me.lblItemObjectSpec.Text = "Item Object Spec format"
    Me.lblItemObjectSpec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtObjectSpecItem_Inherited
    '
    Me.txtObjectSpecItem_Inherited.AcceptsReturn = True
    Appearance37.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance37.ForeColor = System.Drawing.Color.Blue
    Me.txtObjectSpecItem_Inherited.Appearance = Appearance37
    Me.txtObjectSpecItem_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtObjectSpecItem_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtObjectSpecItem_Inherited.Location = New System.Drawing.Point(168, 120)
    Me.txtObjectSpecItem_Inherited.MaxLength = 50
    Me.txtObjectSpecItem_Inherited.Name = "txtObjectSpecItem_Inherited"
    Me.txtObjectSpecItem_Inherited.ReadOnly = True
    Me.txtObjectSpecItem_Inherited.Size = New System.Drawing.Size(496, 17)
    Me.txtObjectSpecItem_Inherited.TabIndex = 44
    Me.txtObjectSpecItem_Inherited.TabStop = False
    Me.txtObjectSpecItem_Inherited.Text = "txtObjectSpecItem_Inherited"
    Me.txtObjectSpecItem_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtObjectSpecItem_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtObjectSpecItem_Local
    '
    Appearance38.BackColor = System.Drawing.Color.White
    Me.txtObjectSpecItem_Local.Appearance = Appearance38
    Me.txtObjectSpecItem_Local.BackColor = System.Drawing.Color.White
    Me.txtObjectSpecItem_Local.Location = New System.Drawing.Point(168, 144)
    Me.txtObjectSpecItem_Local.Name = "txtObjectSpecItem_Local"
    Me.txtObjectSpecItem_Local.Size = New System.Drawing.Size(496, 21)
    Me.txtObjectSpecItem_Local.TabIndex = 85
    Me.txtObjectSpecItem_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'pnlObjectSpecVersion
    '
    Me.pnlObjectSpecVersion.Controls.Add(Me.txtObjSpecVerDefault)
    Me.pnlObjectSpecVersion.Controls.Add(Me.txtObjectSpecVersion_Inherited)
    Me.pnlObjectSpecVersion.Controls.Add(Me.txtObjectSpecVersion_Local)
    Me.pnlObjectSpecVersion.Controls.Add(Me.lblVersionObjectSpec)
    Me.pnlObjectSpecVersion.Location = New System.Drawing.Point(8, 184)
    Me.pnlObjectSpecVersion.Name = "pnlObjectSpecVersion"
    Me.pnlObjectSpecVersion.Size = New System.Drawing.Size(680, 96)
    Me.pnlObjectSpecVersion.TabIndex = 103
    '
    'txtObjSpecVerDefault
    '
    Me.txtObjSpecVerDefault.AcceptsReturn = True
    Appearance60.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance60.BackColorDisabled = System.Drawing.Color.WhiteSmoke
    Me.txtObjSpecVerDefault.Appearance = Appearance60
    Me.txtObjSpecVerDefault.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtObjSpecVerDefault.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtObjSpecVerDefault.Location = New System.Drawing.Point(161, 56)
    Me.txtObjSpecVerDefault.MaxLength = 50
    Me.txtObjSpecVerDefault.Multiline = True
    Me.txtObjSpecVerDefault.Name = "txtObjSpecVerDefault"
    Me.txtObjSpecVerDefault.ReadOnly = True
    Me.txtObjSpecVerDefault.Size = New System.Drawing.Size(511, 32)
    Me.txtObjSpecVerDefault.TabIndex = 91
    Me.txtObjSpecVerDefault.TabStop = False
    Me.txtObjSpecVerDefault.Text = "txtObjSpecVerDefault"
    Me.txtObjSpecVerDefault.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtObjSpecVerDefault.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtObjectSpecVersion_Inherited
    '
    Me.txtObjectSpecVersion_Inherited.AcceptsReturn = True
    Appearance59.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance59.BackColorDisabled = System.Drawing.Color.WhiteSmoke
    Appearance59.ForeColor = System.Drawing.Color.Blue
    Me.txtObjectSpecVersion_Inherited.Appearance = Appearance59
    Me.txtObjectSpecVersion_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtObjectSpecVersion_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtObjectSpecVersion_Inherited.Location = New System.Drawing.Point(160, 8)
    Me.txtObjectSpecVersion_Inherited.MaxLength = 50
    Me.txtObjectSpecVersion_Inherited.Name = "txtObjectSpecVersion_Inherited"
    Me.txtObjectSpecVersion_Inherited.ReadOnly = True
    Me.txtObjectSpecVersion_Inherited.Size = New System.Drawing.Size(496, 17)
    Me.txtObjectSpecVersion_Inherited.TabIndex = 45
    Me.txtObjectSpecVersion_Inherited.TabStop = False
    Me.txtObjectSpecVersion_Inherited.Text = "txtObjectSpecVersion_Inherited"
    Me.txtObjectSpecVersion_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtObjectSpecVersion_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtObjectSpecVersion_Local
    '
    Me.txtObjectSpecVersion_Local.AcceptsReturn = True
    Appearance5.BackColor = System.Drawing.Color.White
    Appearance5.BackColorDisabled = System.Drawing.Color.WhiteSmoke
    Me.txtObjectSpecVersion_Local.Appearance = Appearance5
    Me.txtObjectSpecVersion_Local.BackColor = System.Drawing.Color.White
    Me.txtObjectSpecVersion_Local.Location = New System.Drawing.Point(160, 32)
    Me.txtObjectSpecVersion_Local.Name = "txtObjectSpecVersion_Local"
    Me.txtObjectSpecVersion_Local.Size = New System.Drawing.Size(496, 21)
    Me.txtObjectSpecVersion_Local.TabIndex = 90
    Me.txtObjectSpecVersion_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'lblVersionObjectSpec
    '
    Me.lblVersionObjectSpec.ForeColor = System.Drawing.Color.Black
    Me.lblVersionObjectSpec.Location = New System.Drawing.Point(8, 8)
    Me.lblVersionObjectSpec.Name = "lblVersionObjectSpec"
    Me.lblVersionObjectSpec.Size = New System.Drawing.Size(145, 17)
    Me.lblVersionObjectSpec.TabIndex = 12
    Me.lblVersionObjectSpec.Text = "Version Object Spec format"
    Me.lblVersionObjectSpec.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdParentItemTypeClear
    '
    Appearance62.ForeColor = System.Drawing.Color.Black
    Appearance62.Image = CType(resources.GetObject("Appearance12.Image"), Object)
    Me.cmdParentItemTypeClear.Appearance = Appearance62
    Me.cmdParentItemTypeClear.Location = New System.Drawing.Point(376, 80)
    Me.cmdParentItemTypeClear.Name = "cmdParentItemTypeClear"
    Me.cmdParentItemTypeClear.Size = New System.Drawing.Size(24, 24)
    Me.cmdParentItemTypeClear.TabIndex = 26
    Me.cmdParentItemTypeClear.TabStop = False
    Me.ToolTip1.SetToolTip(Me.cmdParentItemTypeClear, "Remove parent Item Type")
    Me.cmdParentItemTypeClear.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'grpFlags
    '
    Me.grpFlags.Controls.Add(Me.lblHelp_Flags)
    Me.grpFlags.Controls.Add(Me.lblIsCreatable)
    Me.grpFlags.Controls.Add(Me.lblIsCreatableInherited)
    Me.grpFlags.Controls.Add(Me.optIsListingAllowed)
    Me.grpFlags.Controls.Add(Me.optIsFile_Local)
    Me.grpFlags.Controls.Add(Me.optIsCreatable)
    Me.grpFlags.Controls.Add(Me.optIsChangeAgent_Local)
    Me.grpFlags.Controls.Add(Me.lblListingAllowed)
    Me.grpFlags.Controls.Add(Me.lblChangeAgent)
    Me.grpFlags.Controls.Add(Me.lblFile)
    Me.grpFlags.Controls.Add(Me.lblListingAllowedInherited)
    Me.grpFlags.Controls.Add(Me.txtIsChangeAgent_Inherited)
    Me.grpFlags.Controls.Add(Me.txtIsFile_Inherited)
    Me.grpFlags.Location = New System.Drawing.Point(8, 461)
    Me.grpFlags.Name = "grpFlags"
    Me.grpFlags.Size = New System.Drawing.Size(712, 216)
    Me.grpFlags.TabIndex = 99
    Me.grpFlags.TabStop = False
    Me.grpFlags.Text = "Flags"
    '
    'lblHelp_Flags
    '
    Me.lblHelp_Flags.Location = New System.Drawing.Point(384, 16)
    Me.lblHelp_Flags.Name = "lblHelp_Flags"
    Me.lblHelp_Flags.Size = New System.Drawing.Size(320, 192)
    Me.lblHelp_Flags.TabIndex = 81
    Me.lblHelp_Flags.Text = "Descriptive help stuff for the flags"
    '
    'lblIsCreatable
    '
    Me.lblIsCreatable.ForeColor = System.Drawing.Color.Black
    Me.lblIsCreatable.Location = New System.Drawing.Point(8, 24)
    Me.lblIsCreatable.Name = "lblIsCreatable"
    Me.lblIsCreatable.Size = New System.Drawing.Size(145, 17)
    Me.lblIsCreatable.TabIndex = 6
    Me.lblIsCreatable.Text = "Creatable"
    Me.lblIsCreatable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblIsCreatableInherited
    '
    Me.lblIsCreatableInherited.AcceptsReturn = True
    Appearance65.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance65.ForeColor = System.Drawing.Color.Blue
    Me.lblIsCreatableInherited.Appearance = Appearance65
    Me.lblIsCreatableInherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.lblIsCreatableInherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.lblIsCreatableInherited.Location = New System.Drawing.Point(160, 24)
    Me.lblIsCreatableInherited.MaxLength = 50
    Me.lblIsCreatableInherited.Name = "lblIsCreatableInherited"
    Me.lblIsCreatableInherited.ReadOnly = True
    Me.lblIsCreatableInherited.Size = New System.Drawing.Size(136, 17)
    Me.lblIsCreatableInherited.TabIndex = 52
    Me.lblIsCreatableInherited.TabStop = False
    Me.lblIsCreatableInherited.Text = "Inheritance not applicable"
    Me.lblIsCreatableInherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.lblIsCreatableInherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'optIsListingAllowed
    '
    Me.optIsListingAllowed.BackColor = System.Drawing.Color.White
    Me.optIsListingAllowed.BackColorInternal = System.Drawing.Color.White
    Me.optIsListingAllowed.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Appearance71.ImageHAlign = Infragistics.Win.HAlign.Left
    Appearance71.ImageVAlign = Infragistics.Win.VAlign.Middle
    Me.optIsListingAllowed.ItemAppearance = Appearance71
    ValueListItem1.DataValue = "1"
    ValueListItem1.DisplayText = "Yes"
    ValueListItem2.DataValue = "0"
    ValueListItem2.DisplayText = "No"
    Me.optIsListingAllowed.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
    Me.optIsListingAllowed.ItemSpacingVertical = 3
    Me.optIsListingAllowed.Location = New System.Drawing.Point(160, 192)
    Me.optIsListingAllowed.Name = "optIsListingAllowed"
    Me.optIsListingAllowed.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optIsListingAllowed.Size = New System.Drawing.Size(96, 17)
    Me.optIsListingAllowed.TabIndex = 80
    Me.optIsListingAllowed.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'optIsFile_Local
    '
    Me.optIsFile_Local.BackColor = System.Drawing.Color.White
    Me.optIsFile_Local.BackColorInternal = System.Drawing.Color.White
    Me.optIsFile_Local.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Appearance3.ImageHAlign = Infragistics.Win.HAlign.Left
    Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
    Me.optIsFile_Local.ItemAppearance = Appearance3
    ValueListItem3.DataValue = "1"
    ValueListItem3.DisplayText = "Yes"
    ValueListItem5.DataValue = "0"
    ValueListItem5.DisplayText = "No"
    Me.optIsFile_Local.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem3, ValueListItem5})
    Me.optIsFile_Local.ItemSpacingVertical = 3
    Me.optIsFile_Local.Location = New System.Drawing.Point(160, 96)
    Me.optIsFile_Local.Name = "optIsFile_Local"
    Me.optIsFile_Local.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optIsFile_Local.Size = New System.Drawing.Size(96, 17)
    Me.optIsFile_Local.TabIndex = 70
    Me.optIsFile_Local.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'optIsCreatable
    '
    Me.optIsCreatable.BackColor = System.Drawing.Color.White
    Me.optIsCreatable.BackColorInternal = System.Drawing.Color.White
    Me.optIsCreatable.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Appearance6.ImageHAlign = Infragistics.Win.HAlign.Left
    Appearance6.ImageVAlign = Infragistics.Win.VAlign.Middle
    Me.optIsCreatable.ItemAppearance = Appearance6
    ValueListItem6.DataValue = "1"
    ValueListItem6.DisplayText = "Yes"
    ValueListItem7.DataValue = "0"
    ValueListItem7.DisplayText = "No"
    Me.optIsCreatable.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem6, ValueListItem7})
    Me.optIsCreatable.ItemSpacingVertical = 3
    Me.optIsCreatable.Location = New System.Drawing.Point(160, 48)
    Me.optIsCreatable.Name = "optIsCreatable"
    Me.optIsCreatable.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optIsCreatable.Size = New System.Drawing.Size(96, 17)
    Me.optIsCreatable.TabIndex = 60
    Me.optIsCreatable.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'optIsChangeAgent_Local
    '
    Me.optIsChangeAgent_Local.BackColor = System.Drawing.Color.White
    Me.optIsChangeAgent_Local.BackColorInternal = System.Drawing.Color.White
    Me.optIsChangeAgent_Local.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Appearance61.ImageHAlign = Infragistics.Win.HAlign.Left
    Appearance61.ImageVAlign = Infragistics.Win.VAlign.Middle
    Me.optIsChangeAgent_Local.ItemAppearance = Appearance61
    ValueListItem8.DataValue = "1"
    ValueListItem8.DisplayText = "Yes"
    ValueListItem9.DataValue = "0"
    ValueListItem9.DisplayText = "No"
    Me.optIsChangeAgent_Local.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem8, ValueListItem9})
    Me.optIsChangeAgent_Local.ItemSpacingVertical = 3
    Me.optIsChangeAgent_Local.Location = New System.Drawing.Point(160, 144)
    Me.optIsChangeAgent_Local.Name = "optIsChangeAgent_Local"
    Me.optIsChangeAgent_Local.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optIsChangeAgent_Local.Size = New System.Drawing.Size(96, 17)
    Me.optIsChangeAgent_Local.TabIndex = 75
    Me.optIsChangeAgent_Local.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'lblListingAllowed
    '
    Me.lblListingAllowed.ForeColor = System.Drawing.Color.Black
    Me.lblListingAllowed.Location = New System.Drawing.Point(8, 168)
    Me.lblListingAllowed.Name = "lblListingAllowed"
    Me.lblListingAllowed.Size = New System.Drawing.Size(145, 17)
    Me.lblListingAllowed.TabIndex = 10
    Me.lblListingAllowed.Text = "Listing Allowed"
    Me.lblListingAllowed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblChangeAgent
    '
    Me.lblChangeAgent.ForeColor = System.Drawing.Color.Black
    Me.lblChangeAgent.Location = New System.Drawing.Point(8, 120)
    Me.lblChangeAgent.Name = "lblChangeAgent"
    Me.lblChangeAgent.Size = New System.Drawing.Size(145, 17)
    Me.lblChangeAgent.TabIndex = 9
    Me.lblChangeAgent.Text = "Change Agent"
    Me.lblChangeAgent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblFile
    '
    Me.lblFile.ForeColor = System.Drawing.Color.Black
    Me.lblFile.Location = New System.Drawing.Point(8, 72)
    Me.lblFile.Name = "lblFile"
    Me.lblFile.Size = New System.Drawing.Size(145, 17)
    Me.lblFile.TabIndex = 8
    Me.lblFile.Text = "File"
    Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblListingAllowedInherited
    '
    Me.lblListingAllowedInherited.AcceptsReturn = True
    Appearance66.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance66.ForeColor = System.Drawing.Color.Blue
    Me.lblListingAllowedInherited.Appearance = Appearance66
    Me.lblListingAllowedInherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.lblListingAllowedInherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.lblListingAllowedInherited.Location = New System.Drawing.Point(160, 168)
    Me.lblListingAllowedInherited.MaxLength = 50
    Me.lblListingAllowedInherited.Name = "lblListingAllowedInherited"
    Me.lblListingAllowedInherited.ReadOnly = True
    Me.lblListingAllowedInherited.Size = New System.Drawing.Size(136, 17)
    Me.lblListingAllowedInherited.TabIndex = 51
    Me.lblListingAllowedInherited.TabStop = False
    Me.lblListingAllowedInherited.Text = "Inheritance not applicable"
    Me.lblListingAllowedInherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.lblListingAllowedInherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtIsChangeAgent_Inherited
    '
    Me.txtIsChangeAgent_Inherited.AcceptsReturn = True
    Appearance4.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance4.ForeColor = System.Drawing.Color.Blue
    Me.txtIsChangeAgent_Inherited.Appearance = Appearance4
    Me.txtIsChangeAgent_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtIsChangeAgent_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtIsChangeAgent_Inherited.Location = New System.Drawing.Point(160, 120)
    Me.txtIsChangeAgent_Inherited.MaxLength = 50
    Me.txtIsChangeAgent_Inherited.Name = "txtIsChangeAgent_Inherited"
    Me.txtIsChangeAgent_Inherited.ReadOnly = True
    Me.txtIsChangeAgent_Inherited.Size = New System.Drawing.Size(200, 17)
    Me.txtIsChangeAgent_Inherited.TabIndex = 42
    Me.txtIsChangeAgent_Inherited.TabStop = False
    Me.txtIsChangeAgent_Inherited.Text = "txtIsChangeAgent_Inherited"
    Me.txtIsChangeAgent_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtIsChangeAgent_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtIsFile_Inherited
    '
    Me.txtIsFile_Inherited.AcceptsReturn = True
    Appearance72.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance72.ForeColor = System.Drawing.Color.Blue
    Me.txtIsFile_Inherited.Appearance = Appearance72
    Me.txtIsFile_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtIsFile_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtIsFile_Inherited.Location = New System.Drawing.Point(160, 72)
    Me.txtIsFile_Inherited.MaxLength = 50
    Me.txtIsFile_Inherited.Name = "txtIsFile_Inherited"
    Me.txtIsFile_Inherited.ReadOnly = True
    Me.txtIsFile_Inherited.Size = New System.Drawing.Size(200, 17)
    Me.txtIsFile_Inherited.TabIndex = 41
    Me.txtIsFile_Inherited.TabStop = False
    Me.txtIsFile_Inherited.Text = "txtIsFile_Inherited"
    Me.txtIsFile_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtIsFile_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'lblObjectID
    '
    Me.lblObjectID.Location = New System.Drawing.Point(8, 8)
    Me.lblObjectID.Name = "lblObjectID"
    Me.lblObjectID.Size = New System.Drawing.Size(145, 17)
    Me.lblObjectID.TabIndex = 0
    Me.lblObjectID.Text = "ItemType Object Id"
    Me.lblObjectID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtAbstractItemTypes
    '
    Appearance73.BackColor = System.Drawing.Color.White
    Me.txtAbstractItemTypes.Appearance = Appearance73
    Me.txtAbstractItemTypes.BackColor = System.Drawing.Color.White
    Me.txtAbstractItemTypes.Location = New System.Drawing.Point(160, 104)
    Me.txtAbstractItemTypes.MaxLength = 50
    Me.txtAbstractItemTypes.Multiline = True
    Me.txtAbstractItemTypes.Name = "txtAbstractItemTypes"
    Me.txtAbstractItemTypes.ReadOnly = True
    Me.txtAbstractItemTypes.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtAbstractItemTypes.Size = New System.Drawing.Size(208, 80)
    Me.txtAbstractItemTypes.TabIndex = 30
    Me.txtAbstractItemTypes.TabStop = False
    Me.txtAbstractItemTypes.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'cmdAbstractItemTypesSelect
    '
    Me.cmdAbstractItemTypesSelect.AcceptsFocus = False
    Appearance44.ForeColor = System.Drawing.Color.Black
    Me.cmdAbstractItemTypesSelect.Appearance = Appearance44
    Me.cmdAbstractItemTypesSelect.Location = New System.Drawing.Point(376, 104)
    Me.cmdAbstractItemTypesSelect.Name = "cmdAbstractItemTypesSelect"
    Me.cmdAbstractItemTypesSelect.Size = New System.Drawing.Size(24, 24)
    Me.cmdAbstractItemTypesSelect.TabIndex = 35
    Me.cmdAbstractItemTypesSelect.TabStop = False
    Me.cmdAbstractItemTypesSelect.Text = "..."
    Me.cmdAbstractItemTypesSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'txtParentItemType
    '
    Appearance57.BackColor = System.Drawing.Color.White
    Me.txtParentItemType.Appearance = Appearance57
    Me.txtParentItemType.BackColor = System.Drawing.Color.White
    Me.txtParentItemType.Location = New System.Drawing.Point(160, 80)
    Me.txtParentItemType.MaxLength = 50
    Me.txtParentItemType.Name = "txtParentItemType"
    Me.txtParentItemType.ReadOnly = True
    Me.txtParentItemType.Size = New System.Drawing.Size(208, 21)
    Me.txtParentItemType.TabIndex = 25
    Me.txtParentItemType.TabStop = False
    Me.txtParentItemType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'cmdParentItemTypeSelect
    '
    Appearance54.ForeColor = System.Drawing.Color.Black
    Me.cmdParentItemTypeSelect.Appearance = Appearance54
    Me.cmdParentItemTypeSelect.Location = New System.Drawing.Point(400, 80)
    Me.cmdParentItemTypeSelect.Name = "cmdParentItemTypeSelect"
    Me.cmdParentItemTypeSelect.Size = New System.Drawing.Size(24, 24)
    Me.cmdParentItemTypeSelect.TabIndex = 27
    Me.cmdParentItemTypeSelect.TabStop = False
    Me.cmdParentItemTypeSelect.Text = "..."
    Me.ToolTip1.SetToolTip(Me.cmdParentItemTypeSelect, "Select a parent Item Type")
    Me.cmdParentItemTypeSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'lblParentItemType
    '
    Me.lblParentItemType.ForeColor = System.Drawing.Color.Black
    Me.lblParentItemType.Location = New System.Drawing.Point(8, 80)
    Me.lblParentItemType.Name = "lblParentItemType"
    Me.lblParentItemType.Size = New System.Drawing.Size(145, 17)
    Me.lblParentItemType.TabIndex = 31
    Me.lblParentItemType.Text = "Parent Item Type"
    Me.lblParentItemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdParentItemTypeDisplay
    '
    Appearance34.ForeColor = System.Drawing.Color.Black
    Appearance34.Image = CType(resources.GetObject("Appearance25.Image"), Object)
    Me.cmdParentItemTypeDisplay.Appearance = Appearance34
    Me.cmdParentItemTypeDisplay.BackColorInternal = System.Drawing.SystemColors.ControlLight
    Me.cmdParentItemTypeDisplay.Location = New System.Drawing.Point(424, 80)
    Me.cmdParentItemTypeDisplay.Name = "cmdParentItemTypeDisplay"
    Me.cmdParentItemTypeDisplay.Size = New System.Drawing.Size(24, 24)
    Me.cmdParentItemTypeDisplay.TabIndex = 28
    Me.cmdParentItemTypeDisplay.TabStop = False
    Me.ToolTip1.SetToolTip(Me.cmdParentItemTypeDisplay, "Display parent Item Type")
    Me.cmdParentItemTypeDisplay.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    Me.cmdParentItemTypeDisplay.WrapText = False
    '
    'txtAutoGenPrefix_Inherited
    '
    Me.txtAutoGenPrefix_Inherited.AcceptsReturn = True
    Appearance10.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance10.ForeColor = System.Drawing.Color.Blue
    Me.txtAutoGenPrefix_Inherited.Appearance = Appearance10
    Me.txtAutoGenPrefix_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtAutoGenPrefix_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtAutoGenPrefix_Inherited.Location = New System.Drawing.Point(160, 192)
    Me.txtAutoGenPrefix_Inherited.MaxLength = 50
    Me.txtAutoGenPrefix_Inherited.Name = "txtAutoGenPrefix_Inherited"
    Me.txtAutoGenPrefix_Inherited.ReadOnly = True
    Me.txtAutoGenPrefix_Inherited.Size = New System.Drawing.Size(280, 17)
    Me.txtAutoGenPrefix_Inherited.TabIndex = 43
    Me.txtAutoGenPrefix_Inherited.TabStop = False
    Me.txtAutoGenPrefix_Inherited.Text = "txtAutoGenPrefix_Inherited"
    Me.txtAutoGenPrefix_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtAutoGenPrefix_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'txtAutoGenPrefix_Local
    '
    Me.txtAutoGenPrefix_Local.AcceptsReturn = True
    Appearance11.BackColor = System.Drawing.Color.White
    Appearance11.BackColorDisabled = System.Drawing.Color.WhiteSmoke
    Me.txtAutoGenPrefix_Local.Appearance = Appearance11
    Me.txtAutoGenPrefix_Local.BackColor = System.Drawing.Color.White
    Me.txtAutoGenPrefix_Local.Location = New System.Drawing.Point(288, 224)
    Me.txtAutoGenPrefix_Local.Name = "txtAutoGenPrefix_Local"
    Me.txtAutoGenPrefix_Local.Size = New System.Drawing.Size(80, 21)
    Me.txtAutoGenPrefix_Local.TabIndex = 45
    Me.txtAutoGenPrefix_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'optAutoGenPrefix_Local
    '
    Me.optAutoGenPrefix_Local.BackColor = System.Drawing.Color.White
    Me.optAutoGenPrefix_Local.BackColorInternal = System.Drawing.Color.White
    Me.optAutoGenPrefix_Local.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Appearance32.ImageHAlign = Infragistics.Win.HAlign.Left
    Appearance32.ImageVAlign = Infragistics.Win.VAlign.Middle
    Me.optAutoGenPrefix_Local.ItemAppearance = Appearance32
    ValueListItem10.DataValue = "1"
    ValueListItem10.DisplayText = "Yes"
    ValueListItem11.DataValue = "0"
    ValueListItem11.DisplayText = "No"
    Me.optAutoGenPrefix_Local.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem10, ValueListItem11})
    Me.optAutoGenPrefix_Local.ItemSpacingVertical = 3
    Me.optAutoGenPrefix_Local.Location = New System.Drawing.Point(160, 226)
    Me.optAutoGenPrefix_Local.Name = "optAutoGenPrefix_Local"
    Me.optAutoGenPrefix_Local.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optAutoGenPrefix_Local.Size = New System.Drawing.Size(80, 16)
    Me.optAutoGenPrefix_Local.TabIndex = 40
    Me.optAutoGenPrefix_Local.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    '
    'lblAutoGenPrefix_Local
    '
    Me.lblAutoGenPrefix_Local.ForeColor = System.Drawing.Color.Black
    Me.lblAutoGenPrefix_Local.Location = New System.Drawing.Point(248, 226)
    Me.lblAutoGenPrefix_Local.Name = "lblAutoGenPrefix_Local"
    Me.lblAutoGenPrefix_Local.Size = New System.Drawing.Size(40, 16)
    Me.lblAutoGenPrefix_Local.TabIndex = 25
    Me.lblAutoGenPrefix_Local.Text = "Prefix"
    Me.lblAutoGenPrefix_Local.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtLifecycle_Inherited
    '
    Me.txtLifecycle_Inherited.AcceptsReturn = True
    Appearance23.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance23.ForeColor = System.Drawing.Color.Blue
    Me.txtLifecycle_Inherited.Appearance = Appearance23
    Me.txtLifecycle_Inherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtLifecycle_Inherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtLifecycle_Inherited.Location = New System.Drawing.Point(160, 256)
    Me.txtLifecycle_Inherited.MaxLength = 50
    Me.txtLifecycle_Inherited.Name = "txtLifecycle_Inherited"
    Me.txtLifecycle_Inherited.ReadOnly = True
    Me.txtLifecycle_Inherited.Size = New System.Drawing.Size(208, 17)
    Me.txtLifecycle_Inherited.TabIndex = 40
    Me.txtLifecycle_Inherited.TabStop = False
    Me.txtLifecycle_Inherited.Text = "txtLifecycle_Inherited"
    Me.txtLifecycle_Inherited.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.txtLifecycle_Inherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'lblAutoGenPrefix
    '
    Me.lblAutoGenPrefix.ForeColor = System.Drawing.Color.Black
    Me.lblAutoGenPrefix.Location = New System.Drawing.Point(8, 192)
    Me.lblAutoGenPrefix.Name = "lblAutoGenPrefix"
    Me.lblAutoGenPrefix.Size = New System.Drawing.Size(145, 17)
    Me.lblAutoGenPrefix.TabIndex = 29
    Me.lblAutoGenPrefix.Text = "Generate Item Name"
    Me.lblAutoGenPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtLifecycle_Local
    '
    Appearance24.BackColor = System.Drawing.Color.White
    Me.txtLifecycle_Local.Appearance = Appearance24
    Me.txtLifecycle_Local.BackColor = System.Drawing.Color.White
    Me.txtLifecycle_Local.Location = New System.Drawing.Point(160, 280)
    Me.txtLifecycle_Local.MaxLength = 50
    Me.txtLifecycle_Local.Name = "txtLifecycle_Local"
    Me.txtLifecycle_Local.ReadOnly = True
    Me.txtLifecycle_Local.Size = New System.Drawing.Size(208, 21)
    Me.txtLifecycle_Local.TabIndex = 50
    Me.txtLifecycle_Local.Text = "txtLifecycle_Local"
    Me.txtLifecycle_Local.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'lblDescription
    '
    Me.lblDescription.ForeColor = System.Drawing.Color.Black
    Me.lblDescription.Location = New System.Drawing.Point(8, 32)
    Me.lblDescription.Name = "lblDescription"
    Me.lblDescription.Size = New System.Drawing.Size(120, 20)
    Me.lblDescription.TabIndex = 0
    Me.lblDescription.Text = "Description"
    Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cmdLifeCycleClear
    '
    Appearance31.ForeColor = System.Drawing.Color.Black
    Appearance31.Image = CType(resources.GetObject("Appearance31.Image"), Object)
    Me.cmdLifeCycleClear.Appearance = Appearance31
    Me.cmdLifeCycleClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdLifeCycleClear.Location = New System.Drawing.Point(376, 279)
    Me.cmdLifeCycleClear.Name = "cmdLifeCycleClear"
    Me.cmdLifeCycleClear.Size = New System.Drawing.Size(24, 24)
    Me.cmdLifeCycleClear.TabIndex = 52
    Me.cmdLifeCycleClear.TabStop = False
    Me.ToolTip1.SetToolTip(Me.cmdLifeCycleClear, "Clear Lifecycle - the Lifecycle defined on the parent will be used")
    Me.cmdLifeCycleClear.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'cmdLifeCycleSelect
    '
    Appearance26.ForeColor = System.Drawing.Color.Black
    Me.cmdLifeCycleSelect.Appearance = Appearance26
    Me.cmdLifeCycleSelect.Location = New System.Drawing.Point(400, 279)
    Me.cmdLifeCycleSelect.Name = "cmdLifeCycleSelect"
    Me.cmdLifeCycleSelect.Size = New System.Drawing.Size(24, 24)
    Me.cmdLifeCycleSelect.TabIndex = 55
    Me.cmdLifeCycleSelect.Text = "..."
    Me.ToolTip1.SetToolTip(Me.cmdLifeCycleSelect, "Select a Lifecycle")
    Me.cmdLifeCycleSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'lblLifecycle
    '
    Me.lblLifecycle.ForeColor = System.Drawing.Color.Black
    Me.lblLifecycle.Location = New System.Drawing.Point(8, 256)
    Me.lblLifecycle.Name = "lblLifecycle"
    Me.lblLifecycle.Size = New System.Drawing.Size(145, 17)
    Me.lblLifecycle.TabIndex = 5
    Me.lblLifecycle.Text = "Lifecycle"
    Me.lblLifecycle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtDescription
    '
    Me.txtDescription.AlwaysInEditMode = True
    Appearance75.BackColor = System.Drawing.Color.White
    Me.txtDescription.Appearance = Appearance75
    Me.txtDescription.BackColor = System.Drawing.Color.White
    Me.txtDescription.Location = New System.Drawing.Point(160, 32)
    Me.txtDescription.Multiline = True
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtDescription.Size = New System.Drawing.Size(288, 40)
    Me.txtDescription.TabIndex = 20
    Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.ToolTip1.SetToolTip(Me.txtDescription, "Optional. A description of the ItemType")
    '
    'cmdLifeCycleDisplay
    '
    Appearance69.ForeColor = System.Drawing.Color.Black
    Appearance69.Image = CType(resources.GetObject("Appearance34.Image"), Object)
    Me.cmdLifeCycleDisplay.Appearance = Appearance69
    Me.cmdLifeCycleDisplay.BackColorInternal = System.Drawing.SystemColors.ControlLight
    Me.cmdLifeCycleDisplay.Location = New System.Drawing.Point(424, 279)
    Me.cmdLifeCycleDisplay.Name = "cmdLifeCycleDisplay"
    Me.cmdLifeCycleDisplay.Size = New System.Drawing.Size(24, 24)
    Me.cmdLifeCycleDisplay.TabIndex = 57
    Me.cmdLifeCycleDisplay.TabStop = False
    Me.cmdLifeCycleDisplay.Text = "."
    Me.ToolTip1.SetToolTip(Me.cmdLifeCycleDisplay, "Display details of the selected Lifecycle")
    Me.cmdLifeCycleDisplay.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    Me.cmdLifeCycleDisplay.WrapText = False
    '
    'txtObjID
    '
    Appearance68.BackColor = System.Drawing.Color.White
    Me.txtObjID.Appearance = Appearance68
    Me.txtObjID.BackColor = System.Drawing.Color.White
    Me.txtObjID.Location = New System.Drawing.Point(160, 8)
    Me.txtObjID.Name = "txtObjID"
    Me.txtObjID.Size = New System.Drawing.Size(288, 21)
    Me.txtObjID.TabIndex = 15
    Me.txtObjID.Text = "txtObjID"
    Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    '
    'UltraTabPageControl2
    '
    Me.UltraTabPageControl2.Controls.Add(Me.pnlItemFields)
    Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
    Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
    Me.UltraTabPageControl2.Size = New System.Drawing.Size(736, 476)
    '
    'pnlItemFields
    '
    Me.pnlItemFields.Location = New System.Drawing.Point(72, 56)
    Me.pnlItemFields.Name = "pnlItemFields"
    Me.pnlItemFields.Size = New System.Drawing.Size(560, 368)
    Me.pnlItemFields.TabIndex = 0
    '
    'UltraTabPageControl3
    '
    Me.UltraTabPageControl3.Controls.Add(Me.pnlVersionFields)
    Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
    Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
    Me.UltraTabPageControl3.Size = New System.Drawing.Size(736, 476)
    '
    'pnlVersionFields
    '
    Me.pnlVersionFields.Location = New System.Drawing.Point(120, 64)
    Me.pnlVersionFields.Name = "pnlVersionFields"
    Me.pnlVersionFields.Size = New System.Drawing.Size(432, 320)
    Me.pnlVersionFields.TabIndex = 1
    '
    'lblIsChangeAgentInherited
    '
    Me.lblIsChangeAgentInherited.AcceptsReturn = True
    Appearance50.BackColor = System.Drawing.Color.WhiteSmoke
    Appearance50.ForeColor = System.Drawing.Color.Blue
    Me.lblIsChangeAgentInherited.Appearance = Appearance50
    Me.lblIsChangeAgentInherited.BackColor = System.Drawing.Color.WhiteSmoke
    Me.lblIsChangeAgentInherited.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.lblIsChangeAgentInherited.Location = New System.Drawing.Point(142, 465)
    Me.lblIsChangeAgentInherited.MaxLength = 50
    Me.lblIsChangeAgentInherited.Name = "lblIsChangeAgentInherited"
    Me.lblIsChangeAgentInherited.ReadOnly = True
    Me.lblIsChangeAgentInherited.Size = New System.Drawing.Size(200, 17)
    Me.lblIsChangeAgentInherited.TabIndex = 42
    Me.lblIsChangeAgentInherited.TabStop = False
    Me.lblIsChangeAgentInherited.Text = "txtIsChangeAgent_Inherited"
    Me.lblIsChangeAgentInherited.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'lblObjSpecVersion
    '
    Me.lblObjSpecVersion.ForeColor = System.Drawing.Color.Black
    Me.lblObjSpecVersion.Location = New System.Drawing.Point(8, 656)
    Me.lblObjSpecVersion.Name = "lblObjSpecVersion"
    Me.lblObjSpecVersion.Size = New System.Drawing.Size(144, 16)
    Me.lblObjSpecVersion.TabIndex = 12
    Me.lblObjSpecVersion.Text = "Version Object Spec format"
    Me.lblObjSpecVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblObjSpecItem
    '
    Me.lblObjSpecItem.ForeColor = System.Drawing.Color.Black
    Me.lblObjSpecItem.Location = New System.Drawing.Point(8, 584)
    Me.lblObjSpecItem.Name = "lblObjSpecItem"
    Me.lblObjSpecItem.Size = New System.Drawing.Size(128, 24)
    Me.lblObjSpecItem.TabIndex = 11
    Me.lblObjSpecItem.Text = "Item Object Spec format"
    Me.lblObjSpecItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdApply)
    Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
    Me.pnlButtons.Controls.Add(Me.cmdCancel)
    Me.pnlButtons.Controls.Add(Me.cmdOK)
    Me.pnlButtons.Controls.Add(Me.cmdViewXML)
    Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.pnlButtons.Location = New System.Drawing.Point(0, 594)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(744, 40)
    Me.pnlButtons.TabIndex = 10
    '
    'cmdApply
    '
    Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdApply.Location = New System.Drawing.Point(504, 8)
    Me.cmdApply.Name = "cmdApply"
    Me.cmdApply.Size = New System.Drawing.Size(72, 24)
    Me.cmdApply.TabIndex = 211
    Me.cmdApply.Text = "&Apply"
    '
    'cmdUpdateMode
    '
    Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdUpdateMode.Location = New System.Drawing.Point(88, 8)
    Me.cmdUpdateMode.Name = "cmdUpdateMode"
    Me.cmdUpdateMode.Size = New System.Drawing.Size(72, 24)
    Me.cmdUpdateMode.TabIndex = 202
    Me.cmdUpdateMode.Text = "&Update"
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(664, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
    Me.cmdCancel.TabIndex = 210
    Me.cmdCancel.Text = "&Cancel"
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.Location = New System.Drawing.Point(584, 8)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(72, 24)
    Me.cmdOK.TabIndex = 205
    Me.cmdOK.Text = "&OK"
    '
    'cmdViewXML
    '
    Me.cmdViewXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdViewXML.Location = New System.Drawing.Point(8, 8)
    Me.cmdViewXML.Name = "cmdViewXML"
    Me.cmdViewXML.Size = New System.Drawing.Size(72, 24)
    Me.cmdViewXML.TabIndex = 9
    Me.cmdViewXML.Text = "View XML"
    '
    'ErrorProvider1
    '
    Me.ErrorProvider1.ContainerControl = Me
    '
    'txtName
    '
    Appearance39.BackColor = System.Drawing.Color.White
    Me.txtName.Appearance = Appearance39
    Me.txtName.BackColor = System.Drawing.Color.White
    Me.txtName.Location = New System.Drawing.Point(72, 56)
    Me.txtName.MaxLength = 50
    Me.txtName.Name = "txtName"
    Me.txtName.Size = New System.Drawing.Size(280, 21)
    Me.txtName.TabIndex = 10
    Me.txtName.Text = "txtName"
    Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
    Me.ToolTip1.SetToolTip(Me.txtName, "Presented name of the ItemType")
    '
    'lblName
    '
    Me.lblName.Location = New System.Drawing.Point(8, 56)
    Me.lblName.Name = "lblName"
    Me.lblName.Size = New System.Drawing.Size(56, 20)
    Me.lblName.TabIndex = 0
    Me.lblName.Text = "Name"
    Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'pnlTop
    '
    Me.pnlTop.AutoScroll = True
    Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
    Me.pnlTop.Controls.Add(Me.txtHeading)
    Me.pnlTop.Controls.Add(Me.txtName)
    Me.pnlTop.Controls.Add(Me.lblName)
    Me.pnlTop.Controls.Add(Me.chkIsVersionable)
    Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlTop.Location = New System.Drawing.Point(0, 0)
    Me.pnlTop.Name = "pnlTop"
    Me.pnlTop.Size = New System.Drawing.Size(744, 88)
    Me.pnlTop.TabIndex = 20
    '
    'txtHeading
    '
    Me.txtHeading.AlwaysInEditMode = True
    Appearance8.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtHeading.Appearance = Appearance8
    Me.txtHeading.BackColor = System.Drawing.Color.WhiteSmoke
    Me.txtHeading.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.txtHeading.Dock = System.Windows.Forms.DockStyle.Top
    Me.txtHeading.Location = New System.Drawing.Point(0, 0)
    Me.txtHeading.Multiline = True
    Me.txtHeading.Name = "txtHeading"
    Me.txtHeading.ReadOnly = True
    Me.txtHeading.Size = New System.Drawing.Size(744, 48)
    Me.txtHeading.TabIndex = 31
    Me.txtHeading.Text = "Text got from Cache"
    Me.txtHeading.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'chkIsVersionable
    '
    Me.chkIsVersionable.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkIsVersionable.Location = New System.Drawing.Point(368, 55)
    Me.chkIsVersionable.Name = "chkIsVersionable"
    Me.chkIsVersionable.Size = New System.Drawing.Size(96, 24)
    Me.chkIsVersionable.TabIndex = 98
    Me.chkIsVersionable.Text = "Versionable"
    '
    'UltraTabControl1
    '
    Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
    Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
    Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
    Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
    Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraTabControl1.Location = New System.Drawing.Point(2, 2)
    Me.UltraTabControl1.Name = "UltraTabControl1"
    Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
    Me.UltraTabControl1.Size = New System.Drawing.Size(740, 502)
    Appearance49.BackColor = System.Drawing.Color.WhiteSmoke
    Me.UltraTabControl1.TabHeaderAreaAppearance = Appearance49
    Me.UltraTabControl1.TabIndex = 21
    Appearance9.BackColor = System.Drawing.SystemColors.ControlLight
    UltraTab1.Appearance = Appearance9
    UltraTab1.Key = "GENERAL"
    UltraTab1.TabPage = Me.UltraTabPageControl1
    UltraTab1.Text = "General"
    UltraTab2.Key = "ITEM"
    UltraTab2.TabPage = Me.UltraTabPageControl2
    UltraTab2.Text = "Item Fields"
    UltraTab3.Key = "VERSION"
    UltraTab3.TabPage = Me.UltraTabPageControl3
    UltraTab3.Text = "Version Fields"
    Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
    '
    'UltraTabSharedControlsPage1
    '
    Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
    Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
    Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(736, 476)
    '
    'pnlMain
    '
    Me.pnlMain.Controls.Add(Me.UltraTabControl1)
    Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlMain.Location = New System.Drawing.Point(0, 88)
    Me.pnlMain.Name = "pnlMain"
    Me.pnlMain.Padding = New System.Windows.Forms.Padding(2)
    Me.pnlMain.Size = New System.Drawing.Size(744, 506)
    Me.pnlMain.TabIndex = 22
    '
    'Form_Admin_ItemType
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(744, 634)
    Me.Controls.Add(Me.pnlMain)
    Me.Controls.Add(Me.pnlButtons)
    Me.Controls.Add(Me.pnlTop)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MinimumSize = New System.Drawing.Size(760, 500)
    Me.Name = "Form_Admin_ItemType"
    Me.Text = "Manage Item Type"
    Me.UltraTabPageControl1.ResumeLayout(False)
    Me.pnlScrollable.ResumeLayout(False)
    Me.pnlGeneral.ResumeLayout(False)
    Me.pnlGeneral.PerformLayout()
    CType(Me.txtThresholds_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtThresholds_Local, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpReasons.ResumeLayout(False)
    Me.grpReasons.PerformLayout()
    CType(Me.txtReasonItemTypes_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtReasonItemTypes_Local, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpObjectSpecs.ResumeLayout(False)
    Me.grpObjectSpecs.PerformLayout()
    CType(Me.txtObjSpecItemDefault, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObjectSpecItem_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObjectSpecItem_Local, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlObjectSpecVersion.ResumeLayout(False)
    Me.pnlObjectSpecVersion.PerformLayout()
    CType(Me.txtObjSpecVerDefault, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObjectSpecVersion_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObjectSpecVersion_Local, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpFlags.ResumeLayout(False)
    Me.grpFlags.PerformLayout()
    CType(Me.lblIsCreatableInherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.optIsListingAllowed, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.optIsFile_Local, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.optIsCreatable, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.optIsChangeAgent_Local, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.lblListingAllowedInherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtIsChangeAgent_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtIsFile_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtAbstractItemTypes, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtParentItemType, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtAutoGenPrefix_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtAutoGenPrefix_Local, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.optAutoGenPrefix_Local, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtLifecycle_Inherited, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtLifecycle_Local, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
    Me.UltraTabPageControl2.ResumeLayout(False)
    Me.UltraTabPageControl3.ResumeLayout(False)
    CType(Me.lblIsChangeAgentInherited, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlButtons.ResumeLayout(False)
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlTop.ResumeLayout(False)
    Me.pnlTop.PerformLayout()
    CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.chkIsVersionable, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.UltraTabControl1.ResumeLayout(False)
    Me.pnlMain.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
