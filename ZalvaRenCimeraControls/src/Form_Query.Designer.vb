Imports ZalvaRen.Cimera.Common
Partial Class Form_Query
    Inherits CimeraForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Me.Contains(pnlDictionary) = False Then
                ' For some reason at dispose time when this panel is not on the form and 
                '   has not been added to the form's disposables collection (by the form_visible event)
                '   the pnldictionary & SplitterDictionary components are not added to the form's
                '   disposables collection when used on this dialog but otherwise are.
                pnlDictionary.Dispose()
                SplitterDictionary.Dispose()
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents lblResults As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents QueryEditor As QueryControl_CIQueryEditor
    Friend WithEvents pnlQueryEditor As System.Windows.Forms.Panel
    Friend WithEvents pnlQuery As System.Windows.Forms.Panel
    Friend WithEvents SplitterResults As System.Windows.Forms.Splitter
    Friend WithEvents MenuStrip1 As BetterMenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_ShowCriteria As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_ShowDictionary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_CQLSyntax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlDictionary As System.Windows.Forms.Panel
    Friend WithEvents DictBrowser As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents cboType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblDictionary As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlQueryCriteria As System.Windows.Forms.Panel
    Friend WithEvents lblQueryCriteria As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents SplitterDictionary As System.Windows.Forms.Splitter
    Friend WithEvents mnuFile_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdToggleDictionary As Infragistics.Win.Misc.UltraButton
    Friend WithEvents mnuView_ShowReportingDbAssistant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueryResults As UserControl_QueryResults
    Friend WithEvents cmdAssistant As Infragistics.Win.Misc.UltraButton
    Friend WithEvents mnuFile_SymbolicsSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_Symbolics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView_ShowResolvedQueryString As ToolStripMenuItem
    Friend WithEvents mnuRun_Run As ToolStripMenuItem
    Friend WithEvents mnuRun_ResetSymbolics As ToolStripMenuItem
    Friend WithEvents txtQuery As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents mnuFile_Properties As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents FocusTimer As Timer

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Query))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FocusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlDictionary = New System.Windows.Forms.Panel()
        Me.DictBrowser = New ZalvaRen.GUIUtilities.WebBrowser()
        Me.cboType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblDictionary = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlQuery = New System.Windows.Forms.Panel()
        Me.pnlResults = New System.Windows.Forms.Panel()
        Me.QueryResults = New ZalvaRen.Cimera.Controls.UserControl_QueryResults()
        Me.lblResults = New Infragistics.Win.Misc.UltraLabel()
        Me.SplitterResults = New System.Windows.Forms.Splitter()
        Me.pnlQueryCriteria = New System.Windows.Forms.Panel()
        Me.cmdAssistant = New Infragistics.Win.Misc.UltraButton()
        Me.cmdToggleDictionary = New Infragistics.Win.Misc.UltraButton()
        Me.pnlQueryEditor = New System.Windows.Forms.Panel()
        Me.txtQuery = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.QueryEditor = New ZalvaRen.Cimera.Controls.QueryControl_CIQueryEditor()
        Me.lblQueryCriteria = New Infragistics.Win.Misc.UltraLabel()
        Me.MenuStrip1 = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_SymbolicsSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Symbolics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Properties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ShowCriteria = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ShowDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ShowReportingDbAssistant = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ShowResolvedQueryString = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRun_Run = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRun_ResetSymbolics = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_CQLSyntax = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.SplitterDictionary = New System.Windows.Forms.Splitter()
        Me.pnlDictionary.SuspendLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlQuery.SuspendLayout()
        Me.pnlResults.SuspendLayout()
        Me.pnlQueryCriteria.SuspendLayout()
        Me.pnlQueryEditor.SuspendLayout()
        CType(Me.txtQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'FocusTimer
        '
        Me.FocusTimer.Interval = 50
        '
        'pnlDictionary
        '
        Me.pnlDictionary.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pnlDictionary.Controls.Add(Me.DictBrowser)
        Me.pnlDictionary.Controls.Add(Me.cboType)
        Me.pnlDictionary.Controls.Add(Me.lblDictionary)
        Me.pnlDictionary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDictionary.Location = New System.Drawing.Point(725, 0)
        Me.pnlDictionary.Name = "pnlDictionary"
        Me.pnlDictionary.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlDictionary.Size = New System.Drawing.Size(124, 500)
        Me.pnlDictionary.TabIndex = 1
        '
        'DictBrowser
        '
        Me.DictBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DictBrowser.Location = New System.Drawing.Point(1, 48)
        Me.DictBrowser.Name = "DictBrowser"
        Me.DictBrowser.Size = New System.Drawing.Size(122, 451)
        Me.DictBrowser.TabIndex = 2
        '
        'cboType
        '
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboType.Location = New System.Drawing.Point(1, 27)
        Me.cboType.MaxDropDownItems = 35
        Me.cboType.Name = "cboType"
        Me.cboType.Nullable = False
        Me.cboType.NullText = "<Select Item Type>"
        Me.cboType.Size = New System.Drawing.Size(122, 21)
        Me.cboType.TabIndex = 1
        Me.cboType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblDictionary
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance1.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblDictionary.Appearance = Appearance1
        Me.lblDictionary.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDictionary.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDictionary.Location = New System.Drawing.Point(1, 1)
        Me.lblDictionary.Name = "lblDictionary"
        Me.lblDictionary.Size = New System.Drawing.Size(122, 26)
        Me.lblDictionary.TabIndex = 0
        Me.lblDictionary.Text = "Dictionary"
        Me.lblDictionary.WrapText = False
        '
        'pnlQuery
        '
        Me.pnlQuery.Controls.Add(Me.pnlResults)
        Me.pnlQuery.Controls.Add(Me.SplitterResults)
        Me.pnlQuery.Controls.Add(Me.pnlQueryCriteria)
        Me.pnlQuery.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQuery.Location = New System.Drawing.Point(0, 0)
        Me.pnlQuery.Name = "pnlQuery"
        Me.pnlQuery.Size = New System.Drawing.Size(722, 500)
        Me.pnlQuery.TabIndex = 0
        '
        'pnlResults
        '
        Me.pnlResults.Controls.Add(Me.QueryResults)
        Me.pnlResults.Controls.Add(Me.lblResults)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 258)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(722, 242)
        Me.pnlResults.TabIndex = 3
        '
        'QueryResults
        '
        Me.QueryResults.CurrentView = ZalvaRen.Cimera.Common.UserQuery.ViewType.grid
        Me.QueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryResults.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.QueryResults.GridConfig = resources.GetString("QueryResults.GridConfig")
        Me.QueryResults.Location = New System.Drawing.Point(0, 27)
        Me.QueryResults.Name = "QueryResults"
        Me.QueryResults.Size = New System.Drawing.Size(722, 215)
        Me.QueryResults.TabIndex = 2
        '
        'lblResults
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance2.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblResults.Appearance = Appearance2
        Me.lblResults.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblResults.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.Location = New System.Drawing.Point(0, 0)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(722, 27)
        Me.lblResults.TabIndex = 1
        Me.lblResults.Text = "Search Results"
        Me.lblResults.WrapText = False
        '
        'SplitterResults
        '
        Me.SplitterResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.SplitterResults.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitterResults.Location = New System.Drawing.Point(0, 255)
        Me.SplitterResults.Name = "SplitterResults"
        Me.SplitterResults.Size = New System.Drawing.Size(722, 3)
        Me.SplitterResults.TabIndex = 0
        Me.SplitterResults.TabStop = False
        '
        'pnlQueryCriteria
        '
        Me.pnlQueryCriteria.Controls.Add(Me.cmdAssistant)
        Me.pnlQueryCriteria.Controls.Add(Me.cmdToggleDictionary)
        Me.pnlQueryCriteria.Controls.Add(Me.pnlQueryEditor)
        Me.pnlQueryCriteria.Controls.Add(Me.lblQueryCriteria)
        Me.pnlQueryCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQueryCriteria.Location = New System.Drawing.Point(0, 0)
        Me.pnlQueryCriteria.Name = "pnlQueryCriteria"
        Me.pnlQueryCriteria.Size = New System.Drawing.Size(722, 255)
        Me.pnlQueryCriteria.TabIndex = 5
        '
        'cmdAssistant
        '
        Me.cmdAssistant.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAssistant.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdAssistant.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.cmdAssistant.Location = New System.Drawing.Point(628, 1)
        Me.cmdAssistant.Name = "cmdAssistant"
        Me.cmdAssistant.ShowFocusRect = False
        Me.cmdAssistant.Size = New System.Drawing.Size(91, 23)
        Me.cmdAssistant.TabIndex = 10
        Me.cmdAssistant.TabStop = False
        Me.cmdAssistant.Text = "Show Assistant"
        Me.cmdAssistant.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdToggleDictionary
        '
        Me.cmdToggleDictionary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdToggleDictionary.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdToggleDictionary.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.cmdToggleDictionary.Location = New System.Drawing.Point(604, 1)
        Me.cmdToggleDictionary.Name = "cmdToggleDictionary"
        Me.cmdToggleDictionary.ShowFocusRect = False
        Me.cmdToggleDictionary.Size = New System.Drawing.Size(116, 23)
        Me.cmdToggleDictionary.TabIndex = 9
        Me.cmdToggleDictionary.TabStop = False
        Me.cmdToggleDictionary.Text = "Show Dictionary >>"
        Me.cmdToggleDictionary.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlQueryEditor
        '
        Me.pnlQueryEditor.Controls.Add(Me.txtQuery)
        Me.pnlQueryEditor.Controls.Add(Me.QueryEditor)
        Me.pnlQueryEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlQueryEditor.Location = New System.Drawing.Point(0, 27)
        Me.pnlQueryEditor.Name = "pnlQueryEditor"
        Me.pnlQueryEditor.Size = New System.Drawing.Size(722, 228)
        Me.pnlQueryEditor.TabIndex = 2
        '
        'txtQuery
        '
        Me.txtQuery.AcceptsReturn = True
        Me.txtQuery.AlwaysInEditMode = True
        Me.txtQuery.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuery.HideSelection = False
        Me.txtQuery.Location = New System.Drawing.Point(21, 36)
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtQuery.Size = New System.Drawing.Size(100, 106)
        Me.txtQuery.TabIndex = 1
        Me.txtQuery.Text = "txtQuery"
        Me.txtQuery.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtQuery.WordWrap = False
        '
        'QueryEditor
        '
        Me.QueryEditor.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.QueryEditor.Location = New System.Drawing.Point(142, 6)
        Me.QueryEditor.MinimumSize = New System.Drawing.Size(561, 187)
        Me.QueryEditor.Name = "QueryEditor"
        Me.QueryEditor.Size = New System.Drawing.Size(561, 216)
        Me.QueryEditor.TabIndex = 3
        '
        'lblQueryCriteria
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance3.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblQueryCriteria.Appearance = Appearance3
        Me.lblQueryCriteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblQueryCriteria.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQueryCriteria.Location = New System.Drawing.Point(0, 0)
        Me.lblQueryCriteria.Name = "lblQueryCriteria"
        Me.lblQueryCriteria.Size = New System.Drawing.Size(722, 27)
        Me.lblQueryCriteria.TabIndex = 0
        Me.lblQueryCriteria.Text = "Criteria"
        Me.lblQueryCriteria.WrapText = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuRun, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(849, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_New, Me.ToolStripMenuItem1, Me.mnuFile_Save, Me.mnuFile_SaveAs, Me.mnuFile_SymbolicsSep, Me.mnuFile_Symbolics, Me.ToolStripMenuItem2, Me.mnuFile_Properties})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_New
        '
        Me.mnuFile_New.Name = "mnuFile_New"
        Me.mnuFile_New.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_New.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_New.Text = "&New"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Save
        '
        Me.mnuFile_Save.Name = "mnuFile_Save"
        Me.mnuFile_Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFile_Save.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Save.Text = "&Save"
        '
        'mnuFile_SaveAs
        '
        Me.mnuFile_SaveAs.Name = "mnuFile_SaveAs"
        Me.mnuFile_SaveAs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFile_SaveAs.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_SaveAs.Text = "Save &As..."
        '
        'mnuFile_SymbolicsSep
        '
        Me.mnuFile_SymbolicsSep.Name = "mnuFile_SymbolicsSep"
        Me.mnuFile_SymbolicsSep.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Symbolics
        '
        Me.mnuFile_Symbolics.Name = "mnuFile_Symbolics"
        Me.mnuFile_Symbolics.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Symbolics.Text = "&Manage Symbolics..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Properties
        '
        Me.mnuFile_Properties.Name = "mnuFile_Properties"
        Me.mnuFile_Properties.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuFile_Properties.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Properties.Text = "Properties..."
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_ShowCriteria, Me.mnuView_ShowDictionary, Me.mnuView_ShowReportingDbAssistant, Me.mnuView_ShowResolvedQueryString})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuView_ShowCriteria
        '
        Me.mnuView_ShowCriteria.Name = "mnuView_ShowCriteria"
        Me.mnuView_ShowCriteria.Size = New System.Drawing.Size(226, 22)
        Me.mnuView_ShowCriteria.Text = "Show Query &Criteria"
        '
        'mnuView_ShowDictionary
        '
        Me.mnuView_ShowDictionary.Name = "mnuView_ShowDictionary"
        Me.mnuView_ShowDictionary.Size = New System.Drawing.Size(226, 22)
        Me.mnuView_ShowDictionary.Text = "Show &Dictionary"
        '
        'mnuView_ShowReportingDbAssistant
        '
        Me.mnuView_ShowReportingDbAssistant.Name = "mnuView_ShowReportingDbAssistant"
        Me.mnuView_ShowReportingDbAssistant.Size = New System.Drawing.Size(226, 22)
        Me.mnuView_ShowReportingDbAssistant.Text = "Show &Reporting DB Assistant"
        '
        'mnuView_ShowResolvedQueryString
        '
        Me.mnuView_ShowResolvedQueryString.Name = "mnuView_ShowResolvedQueryString"
        Me.mnuView_ShowResolvedQueryString.Size = New System.Drawing.Size(226, 22)
        Me.mnuView_ShowResolvedQueryString.Text = "Show Resolved Query String"
        '
        'mnuRun
        '
        Me.mnuRun.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRun_Run, Me.mnuRun_ResetSymbolics})
        Me.mnuRun.Name = "mnuRun"
        Me.mnuRun.Size = New System.Drawing.Size(40, 20)
        Me.mnuRun.Text = "&Run"
        '
        'mnuRun_Run
        '
        Me.mnuRun_Run.Name = "mnuRun_Run"
        Me.mnuRun_Run.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRun_Run.Size = New System.Drawing.Size(233, 22)
        Me.mnuRun_Run.Text = "&Run"
        '
        'mnuRun_ResetSymbolics
        '
        Me.mnuRun_ResetSymbolics.Name = "mnuRun_ResetSymbolics"
        Me.mnuRun_ResetSymbolics.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuRun_ResetSymbolics.Size = New System.Drawing.Size(233, 22)
        Me.mnuRun_ResetSymbolics.Text = "Run (reset &symbolics)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_CQLSyntax})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_CQLSyntax
        '
        Me.mnuHelp_CQLSyntax.Name = "mnuHelp_CQLSyntax"
        Me.mnuHelp_CQLSyntax.Size = New System.Drawing.Size(134, 22)
        Me.mnuHelp_CQLSyntax.Text = "CQL &Syntax"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlDictionary)
        Me.pnlMain.Controls.Add(Me.SplitterDictionary)
        Me.pnlMain.Controls.Add(Me.pnlQuery)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 24)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(849, 500)
        Me.pnlMain.TabIndex = 5
        '
        'SplitterDictionary
        '
        Me.SplitterDictionary.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.SplitterDictionary.Location = New System.Drawing.Point(722, 0)
        Me.SplitterDictionary.Name = "SplitterDictionary"
        Me.SplitterDictionary.Size = New System.Drawing.Size(3, 500)
        Me.SplitterDictionary.TabIndex = 2
        Me.SplitterDictionary.TabStop = False
        '
        'Form_Query
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(849, 524)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(691, 381)
        Me.Name = "Form_Query"
        Me.Text = "New Query"
        Me.pnlDictionary.ResumeLayout(False)
        Me.pnlDictionary.PerformLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlQuery.ResumeLayout(False)
        Me.pnlResults.ResumeLayout(False)
        Me.pnlQueryCriteria.ResumeLayout(False)
        Me.pnlQueryEditor.ResumeLayout(False)
        Me.pnlQueryEditor.PerformLayout()
        CType(Me.txtQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
