Partial Class ChartControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UltraChart As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents cboGroupByField1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboGroupByField2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboChartType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pnlChartOptions As System.Windows.Forms.Panel
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents lblGroupOn As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblChartType As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblMsgSelectField As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents _ChartControlUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _ChartControlUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _ChartControlUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _ChartControlUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _ChartControlAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents pnlChartOptions_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboDatePeriod As Infragistics.Win.UltraWinEditors.UltraComboEditor
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ChartControl))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar4 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("ToolBarChartOptions")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_NewChartWindow")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_PrintChart")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_RefreshData")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_Swap")
        Dim UltraToolbar6 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("ToolBarChartType")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_bar")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_bar_stack")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_column")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_column_stack")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_pie")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_line")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_NewChartWindow")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_Swap")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_RefreshData")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_bar")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_column")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_pie")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_PrintChart")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_column_stack")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_bar_stack")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("toolkey_charttype_line")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DockAreaPane1 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, New System.Guid("9bede058-4b39-407f-9a78-74dd29bab29d"))
        Dim DockableControlPane2 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("7bb1b687-bb48-491a-a19a-5d30c831a6d8"), New System.Guid("00000000-0000-0000-0000-000000000000"), -1, New System.Guid("9bede058-4b39-407f-9a78-74dd29bab29d"), -1)
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlChartOptions = New System.Windows.Forms.Panel
        Me.pnlChartOptions_Fill_Panel = New System.Windows.Forms.Panel
        Me.cboDatePeriod = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.cboChartType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblChartType = New Infragistics.Win.Misc.UltraLabel
        Me.cboGroupByField2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cboGroupByField1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblGroupOn = New Infragistics.Win.Misc.UltraLabel
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.UltraChart = New Infragistics.Win.UltraWinChart.UltraChart
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._ChartControlUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._ChartControlUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._ChartControlUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._ChartControlUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._ChartControlAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.lblMsgSelectField = New Infragistics.Win.Misc.UltraLabel
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.pnlChartOptions.SuspendLayout()
        Me.pnlChartOptions_Fill_Panel.SuspendLayout()
        CType(Me.cboDatePeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChartType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGroupByField2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGroupByField1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._ChartControlAutoHideControl.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlChartOptions
        '
        Me.pnlChartOptions.Controls.Add(Me.pnlChartOptions_Fill_Panel)
        Me.pnlChartOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChartOptions.Location = New System.Drawing.Point(0, 18)
        Me.pnlChartOptions.Name = "pnlChartOptions"
        Me.pnlChartOptions.Size = New System.Drawing.Size(160, 598)
        Me.pnlChartOptions.TabIndex = 1
        '
        'pnlChartOptions_Fill_Panel
        '
        Me.pnlChartOptions_Fill_Panel.AutoScroll = True
        Me.pnlChartOptions_Fill_Panel.BackgroundImage = CType(resources.GetObject("pnlChartOptions_Fill_Panel.BackgroundImage"), System.Drawing.Image)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.cboDatePeriod)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.UltraLabel1)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.cboChartType)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.lblChartType)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.cboGroupByField2)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.cboGroupByField1)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me.lblGroupOn)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top)
        Me.pnlChartOptions_Fill_Panel.Controls.Add(Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom)
        Me.pnlChartOptions_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlChartOptions_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChartOptions_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.pnlChartOptions_Fill_Panel.Name = "pnlChartOptions_Fill_Panel"
        Me.pnlChartOptions_Fill_Panel.Size = New System.Drawing.Size(160, 598)
        Me.pnlChartOptions_Fill_Panel.TabIndex = 0
        '
        'cboDatePeriod
        '
        Me.cboDatePeriod.AutoSize = False
        Me.cboDatePeriod.Location = New System.Drawing.Point(8, 192)
        Me.cboDatePeriod.Name = "cboDatePeriod"
        Me.cboDatePeriod.Size = New System.Drawing.Size(118, 21)
        Me.cboDatePeriod.TabIndex = 22
        '
        'UltraLabel1
        '
        Appearance1.ForeColor = System.Drawing.Color.White
        Appearance1.TextVAlign = Infragistics.Win.VAlign.Bottom
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.BackColor = System.Drawing.Color.Transparent
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 176)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(94, 16)
        Me.UltraLabel1.TabIndex = 21
        Me.UltraLabel1.Text = "Period for dates"
        Me.UltraLabel1.WrapText = False
        '
        'cboChartType
        '
        Me.cboChartType.AutoSize = False
        Me.cboChartType.Location = New System.Drawing.Point(8, 136)
        Me.cboChartType.Name = "cboChartType"
        Me.cboChartType.Size = New System.Drawing.Size(118, 21)
        Me.cboChartType.TabIndex = 6
        '
        'lblChartType
        '
        Appearance5.ForeColor = System.Drawing.Color.White
        Appearance5.TextVAlign = Infragistics.Win.VAlign.Bottom
        Me.lblChartType.Appearance = Appearance5
        Me.lblChartType.BackColor = System.Drawing.Color.Transparent
        Me.lblChartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChartType.Location = New System.Drawing.Point(8, 120)
        Me.lblChartType.Name = "lblChartType"
        Me.lblChartType.Size = New System.Drawing.Size(94, 16)
        Me.lblChartType.TabIndex = 9
        Me.lblChartType.Text = "Chart Type"
        Me.lblChartType.WrapText = False
        '
        'cboGroupByField2
        '
        Me.cboGroupByField2.Location = New System.Drawing.Point(8, 96)
        Me.cboGroupByField2.Name = "cboGroupByField2"
        Me.cboGroupByField2.Size = New System.Drawing.Size(118, 21)
        Me.cboGroupByField2.TabIndex = 5
        '
        'cboGroupByField1
        '
        Me.cboGroupByField1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboGroupByField1.HideSelection = False
        Me.cboGroupByField1.Location = New System.Drawing.Point(8, 72)
        Me.cboGroupByField1.MaxDropDownItems = 25
        Me.cboGroupByField1.Name = "cboGroupByField1"
        Me.cboGroupByField1.Size = New System.Drawing.Size(118, 21)
        Me.cboGroupByField1.TabIndex = 4
        '
        'lblGroupOn
        '
        Appearance6.ForeColor = System.Drawing.Color.White
        Me.lblGroupOn.Appearance = Appearance6
        Me.lblGroupOn.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupOn.Location = New System.Drawing.Point(8, 56)
        Me.lblGroupOn.Name = "lblGroupOn"
        Me.lblGroupOn.Size = New System.Drawing.Size(102, 14)
        Me.lblGroupOn.TabIndex = 7
        Me.lblGroupOn.Text = "Fields to Group on"
        '
        '_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left
        '
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 48)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.Name = "_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left"
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 550)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.AlwaysShowMenusExpanded = Infragistics.Win.DefaultableBoolean.True
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.UltraToolbarsManager1.Appearance = Appearance7
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me.pnlChartOptions_Fill_Panel
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        UltraToolbar4.DockedColumn = 0
        UltraToolbar4.DockedRow = 0
        UltraToolbar4.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar4.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar4.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar4.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar4.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        Appearance8.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(254, Byte), Integer))
        Appearance8.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        UltraToolbar4.Settings.Appearance = Appearance8
        UltraToolbar4.Text = "Options"
        Appearance9.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        ButtonTool5.InstanceProps.AppearancesSmall.Appearance = Appearance9
        UltraToolbar4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool5, ButtonTool7, ButtonTool8})
        UltraToolbar6.DockedColumn = 0
        UltraToolbar6.DockedRow = 1
        UltraToolbar6.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar6.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar6.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar6.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False
        UltraToolbar6.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(254, Byte), Integer))
        Appearance10.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        UltraToolbar6.Settings.Appearance = Appearance10
        UltraToolbar6.Text = "Chart Type"
        UltraToolbar6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool9, ButtonTool10, ButtonTool11, ButtonTool12, ButtonTool13, ButtonTool6})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar4, UltraToolbar6})
        Appearance11.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        ButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance11
        ButtonTool2.SharedProps.Caption = "New Window"
        Appearance12.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance12
        ButtonTool3.SharedProps.Caption = "Swap the Group By fields"
        Appearance13.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        ButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance13
        ButtonTool4.SharedProps.Caption = "Refresh the data"
        Appearance14.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        ButtonTool14.SharedProps.AppearancesSmall.Appearance = Appearance14
        ButtonTool14.SharedProps.Caption = "Bar Chart"
        Appearance15.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        ButtonTool15.SharedProps.AppearancesSmall.Appearance = Appearance15
        ButtonTool15.SharedProps.Caption = "Column Chart"
        Appearance16.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        ButtonTool16.SharedProps.AppearancesSmall.Appearance = Appearance16
        ButtonTool16.SharedProps.Caption = "Pie Chart"
        ButtonTool17.SharedProps.Caption = "Print"
        Appearance17.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        ButtonTool18.SharedProps.AppearancesSmall.Appearance = Appearance17
        ButtonTool18.SharedProps.Caption = "Stacked Column Chart"
        Appearance18.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        ButtonTool19.SharedProps.AppearancesSmall.Appearance = Appearance18
        ButtonTool19.SharedProps.Caption = "Stacked Bar Chart"
        Appearance19.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        ButtonTool20.SharedProps.AppearancesSmall.Appearance = Appearance19
        ButtonTool20.SharedProps.Caption = "Line Chart"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20})
        '
        '_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right
        '
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(160, 48)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.Name = "_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right"
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 550)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top
        '
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.Name = "_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top"
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(160, 48)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom
        '
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(248, Byte), Integer))
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 598)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.Name = "_pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom"
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(160, 0)
        Me._pnlChartOptions_Fill_Panel_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'UltraChart
        '
        Me.UltraChart.Axis.X.Labels.Flip = True
        Me.UltraChart.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.UltraChart.Axis.X.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.X.ScrollScale.Height = 10
        Me.UltraChart.Axis.X.ScrollScale.Visible = False
        Me.UltraChart.Axis.X.ScrollScale.Width = 15
        Me.UltraChart.Axis.X.TickmarkInterval = 0
        Me.UltraChart.Axis.X2.Labels.Flip = False
        Me.UltraChart.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.UltraChart.Axis.X2.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.X2.ScrollScale.Height = 10
        Me.UltraChart.Axis.X2.ScrollScale.Visible = False
        Me.UltraChart.Axis.X2.ScrollScale.Width = 15
        Me.UltraChart.Axis.X2.TickmarkInterval = 0
        Me.UltraChart.Axis.Y.Labels.Flip = False
        Me.UltraChart.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChart.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:00.00>"
        Me.UltraChart.Axis.Y.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.Y.ScrollScale.Height = 10
        Me.UltraChart.Axis.Y.ScrollScale.Visible = False
        Me.UltraChart.Axis.Y.ScrollScale.Width = 15
        Me.UltraChart.Axis.Y.TickmarkInterval = 0
        Me.UltraChart.Axis.Y2.Labels.Flip = False
        Me.UltraChart.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.00>"
        Me.UltraChart.Axis.Y2.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.Y2.ScrollScale.Height = 10
        Me.UltraChart.Axis.Y2.ScrollScale.Visible = False
        Me.UltraChart.Axis.Y2.ScrollScale.Width = 15
        Me.UltraChart.Axis.Y2.TickmarkInterval = 0
        Me.UltraChart.Axis.Z.Labels.Flip = False
        Me.UltraChart.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart.Axis.Z.Labels.ItemFormatString = ""
        Me.UltraChart.Axis.Z.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.Z.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.Z.ScrollScale.Height = 10
        Me.UltraChart.Axis.Z.ScrollScale.Visible = False
        Me.UltraChart.Axis.Z.ScrollScale.Width = 15
        Me.UltraChart.Axis.Z.TickmarkInterval = 0
        Me.UltraChart.Axis.Z2.Labels.Flip = False
        Me.UltraChart.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart.Axis.Z2.Labels.ItemFormatString = ""
        Me.UltraChart.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart.Axis.Z2.Labels.OrientationAngle = 0
        Me.UltraChart.Axis.Z2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart.Axis.Z2.ScrollScale.Height = 10
        Me.UltraChart.Axis.Z2.ScrollScale.Visible = False
        Me.UltraChart.Axis.Z2.ScrollScale.Width = 15
        Me.UltraChart.Axis.Z2.TickmarkInterval = 0
        Me.UltraChart.ContextMenu = Me.ContextMenu1
        Me.UltraChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraChart.Location = New System.Drawing.Point(24, 0)
        Me.UltraChart.Name = "UltraChart"
        Me.UltraChart.Size = New System.Drawing.Size(488, 616)
        Me.UltraChart.TabIndex = 0
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.AnimationSpeed = Infragistics.Win.UltraWinDock.AnimationSpeed.Disabled
        Me.UltraDockManager1.AutoHideDelay = 100
        DockableControlPane2.Control = Me.pnlChartOptions
        DockableControlPane2.FlyoutSize = New System.Drawing.Size(160, -1)
        DockableControlPane2.OriginalControlBounds = New System.Drawing.Rectangle(48, 136, 152, 136)
        DockableControlPane2.Pinned = False
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(162, Byte), Integer), CType(CType(231, Byte), Integer))
        DockableControlPane2.Settings.Appearance = Appearance20
        DockableControlPane2.Size = New System.Drawing.Size(100, 100)
        DockableControlPane2.Text = "pnlChartOptions"
        DockAreaPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane2})
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance21.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        DockAreaPane1.Settings.ActiveTabAppearance = Appearance21
        DockAreaPane1.Size = New System.Drawing.Size(155, 616)
        Me.UltraDockManager1.DockAreas.AddRange(New Infragistics.Win.UltraWinDock.DockAreaPane() {DockAreaPane1})
        Me.UltraDockManager1.HostControl = Me
        Appearance22.BackColor = System.Drawing.SystemColors.Highlight
        Me.UltraDockManager1.SplitterBarAppearance = Appearance22
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.UltraDockManager1.UnpinnedTabAreaAppearance = Appearance24
        Me.UltraDockManager1.UnpinnedTabStyle = Infragistics.Win.UltraWinTabs.TabStyle.Flat
        '
        '_ChartControlUnpinnedTabAreaLeft
        '
        Me._ChartControlUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._ChartControlUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ChartControlUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._ChartControlUnpinnedTabAreaLeft.Name = "_ChartControlUnpinnedTabAreaLeft"
        Me._ChartControlUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._ChartControlUnpinnedTabAreaLeft.Size = New System.Drawing.Size(24, 616)
        Me._ChartControlUnpinnedTabAreaLeft.TabIndex = 2
        '
        '_ChartControlUnpinnedTabAreaRight
        '
        Me._ChartControlUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._ChartControlUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ChartControlUnpinnedTabAreaRight.Location = New System.Drawing.Point(512, 0)
        Me._ChartControlUnpinnedTabAreaRight.Name = "_ChartControlUnpinnedTabAreaRight"
        Me._ChartControlUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._ChartControlUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 616)
        Me._ChartControlUnpinnedTabAreaRight.TabIndex = 3
        '
        '_ChartControlUnpinnedTabAreaTop
        '
        Me._ChartControlUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._ChartControlUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ChartControlUnpinnedTabAreaTop.Location = New System.Drawing.Point(24, 0)
        Me._ChartControlUnpinnedTabAreaTop.Name = "_ChartControlUnpinnedTabAreaTop"
        Me._ChartControlUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._ChartControlUnpinnedTabAreaTop.Size = New System.Drawing.Size(488, 0)
        Me._ChartControlUnpinnedTabAreaTop.TabIndex = 4
        '
        '_ChartControlUnpinnedTabAreaBottom
        '
        Me._ChartControlUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._ChartControlUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ChartControlUnpinnedTabAreaBottom.Location = New System.Drawing.Point(24, 616)
        Me._ChartControlUnpinnedTabAreaBottom.Name = "_ChartControlUnpinnedTabAreaBottom"
        Me._ChartControlUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._ChartControlUnpinnedTabAreaBottom.Size = New System.Drawing.Size(488, 0)
        Me._ChartControlUnpinnedTabAreaBottom.TabIndex = 5
        '
        '_ChartControlAutoHideControl
        '
        Me._ChartControlAutoHideControl.Controls.Add(Me.DockableWindow1)
        Me._ChartControlAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._ChartControlAutoHideControl.Location = New System.Drawing.Point(24, 0)
        Me._ChartControlAutoHideControl.Name = "_ChartControlAutoHideControl"
        Me._ChartControlAutoHideControl.Owner = Me.UltraDockManager1
        Me._ChartControlAutoHideControl.Size = New System.Drawing.Size(45, 616)
        Me._ChartControlAutoHideControl.TabIndex = 6
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Controls.Add(Me.pnlChartOptions)
        Me.DockableWindow1.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.UltraDockManager1
        Me.DockableWindow1.Size = New System.Drawing.Size(160, 616)
        Me.DockableWindow1.TabIndex = 0
        '
        'lblMsgSelectField
        '
        Appearance23.BackColor = System.Drawing.Color.White
        Appearance23.FontData.BoldAsString = "False"
        Appearance23.ForeColor = System.Drawing.Color.Red
        Appearance23.TextHAlign = Infragistics.Win.HAlign.Center
        Appearance23.TextVAlign = Infragistics.Win.VAlign.Middle
        Me.lblMsgSelectField.Appearance = Appearance23
        Me.lblMsgSelectField.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblMsgSelectField.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgSelectField.Location = New System.Drawing.Point(336, 40)
        Me.lblMsgSelectField.Name = "lblMsgSelectField"
        Me.lblMsgSelectField.Size = New System.Drawing.Size(120, 50)
        Me.lblMsgSelectField.TabIndex = 11
        Me.lblMsgSelectField.Text = "Please select a field to group on"
        '
        'WindowDockingArea1
        '
        Me.WindowDockingArea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Left
        Me.WindowDockingArea1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea1.Location = New System.Drawing.Point(24, 0)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.UltraDockManager1
        Me.WindowDockingArea1.Size = New System.Drawing.Size(160, 616)
        Me.WindowDockingArea1.TabIndex = 7
        '
        'ChartControl
        '
        Me.Controls.Add(Me._ChartControlAutoHideControl)
        Me.Controls.Add(Me.lblMsgSelectField)
        Me.Controls.Add(Me.UltraChart)
        Me.Controls.Add(Me.WindowDockingArea1)
        Me.Controls.Add(Me._ChartControlUnpinnedTabAreaTop)
        Me.Controls.Add(Me._ChartControlUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._ChartControlUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._ChartControlUnpinnedTabAreaRight)
        Me.Name = "ChartControl"
        Me.Size = New System.Drawing.Size(512, 616)
        Me.pnlChartOptions.ResumeLayout(False)
        Me.pnlChartOptions_Fill_Panel.ResumeLayout(False)
        CType(Me.cboDatePeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChartType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGroupByField2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGroupByField1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._ChartControlAutoHideControl.ResumeLayout(False)
        Me.DockableWindow1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
