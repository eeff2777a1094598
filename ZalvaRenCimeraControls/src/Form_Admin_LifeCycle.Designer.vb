Option Strict Off
Option Explicit On

Partial Class Form_Admin_LifeCycle
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdInitialStatusSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtInitialStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lvwToStatuses As CimeraListView
    Friend WithEvents lvwFromStatuses As CimeraListView
    Friend WithEvents cboExplorerStatus As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblFromStatuses As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblToStatuses As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdDeleteTransition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCopyToFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lvwTransitions As CimeraListView
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdUpdateTransition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdViewXML As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblLifecycleDesc As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdCreateTransition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpTransitionExplorer As System.Windows.Forms.GroupBox
    Friend WithEvents grpTransitionList As System.Windows.Forms.GroupBox
    Friend WithEvents pnlTransitionListBottom As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_LifeCycle))
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdCopyToFile = New Infragistics.Win.Misc.UltraButton
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.cmdViewXML = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.txtInitialStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.cmdInitialStatusSelect = New Infragistics.Win.Misc.UltraButton
        Me.lblLifecycleDesc = New Infragistics.Win.Misc.UltraLabel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.grpTransitionExplorer = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.lblFromStatuses = New Infragistics.Win.Misc.UltraLabel
        Me.lvwToStatuses = New ZalvaRen.Cimera.Controls.CimeraListView
        Me.lvwFromStatuses = New ZalvaRen.Cimera.Controls.CimeraListView
        Me.lblToStatuses = New Infragistics.Win.Misc.UltraLabel
        Me.cboExplorerStatus = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.cmdUpdateTransition = New Infragistics.Win.Misc.UltraButton
        Me.cmdDeleteTransition = New Infragistics.Win.Misc.UltraButton
        Me.cmdCreateTransition = New Infragistics.Win.Misc.UltraButton
        Me.pnlMiddle = New System.Windows.Forms.Panel
        Me.grpTransitionList = New System.Windows.Forms.GroupBox
        Me.lvwTransitions = New ZalvaRen.Cimera.Controls.CimeraListView
        Me.pnlTransitionListBottom = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.txtInitialStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.grpTransitionExplorer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExplorerStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMiddle.SuspendLayout()
        Me.grpTransitionList.SuspendLayout()
        Me.pnlTransitionListBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCopyToFile)
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Controls.Add(Me.cmdViewXML)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 558)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(688, 40)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdCopyToFile
        '
        Me.cmdCopyToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        Me.cmdCopyToFile.Appearance = Appearance1
        Me.cmdCopyToFile.Location = New System.Drawing.Point(8, 8)
        Me.cmdCopyToFile.Name = "cmdCopyToFile"
        Me.cmdCopyToFile.Size = New System.Drawing.Size(24, 24)
        Me.cmdCopyToFile.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cmdCopyToFile, "Display Lifecycle report in a text file")
        Me.cmdCopyToFile.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdUpdateMode
        '
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(120, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(72, 24)
        Me.cmdUpdateMode.TabIndex = 3
        Me.cmdUpdateMode.Text = "&Update"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(608, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(528, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdViewXML
        '
        Me.cmdViewXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdViewXML.Location = New System.Drawing.Point(40, 8)
        Me.cmdViewXML.Name = "cmdViewXML"
        Me.cmdViewXML.Size = New System.Drawing.Size(72, 24)
        Me.cmdViewXML.TabIndex = 9
        Me.cmdViewXML.Text = "View XML"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysInEditMode = True
        Appearance7.BackColor = System.Drawing.Color.White
        Me.txtDescription.Appearance = Appearance7
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(120, 96)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(432, 40)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Text = "txtDescription"
        Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Optional. A description of the LifeCycle")
        '
        'txtName
        '
        Appearance8.BackColor = System.Drawing.Color.White
        Me.txtName.Appearance = Appearance8
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.Location = New System.Drawing.Point(120, 72)
        Me.txtName.MaxLength = 51
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(280, 21)
        Me.txtName.TabIndex = 3
        Me.txtName.Text = "txtName"
        Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtName, "Presented name of the LifeCycle")
        '
        'txtObjID
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.txtObjID.Appearance = Appearance5
        Me.txtObjID.BackColor = System.Drawing.Color.White
        Me.txtObjID.Location = New System.Drawing.Point(120, 48)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(280, 21)
        Me.txtObjID.TabIndex = 1
        Me.txtObjID.Text = "txtObjID"
        Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Description"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Initial Status"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lifecycle Object Id"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.txtInitialStatus)
        Me.pnlTop.Controls.Add(Me.cmdInitialStatusSelect)
        Me.pnlTop.Controls.Add(Me.txtDescription)
        Me.pnlTop.Controls.Add(Me.txtName)
        Me.pnlTop.Controls.Add(Me.txtObjID)
        Me.pnlTop.Controls.Add(Me.Label4)
        Me.pnlTop.Controls.Add(Me.Label3)
        Me.pnlTop.Controls.Add(Me.Label2)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Controls.Add(Me.lblLifecycleDesc)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(688, 176)
        Me.pnlTop.TabIndex = 20
        '
        'txtInitialStatus
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Me.txtInitialStatus.Appearance = Appearance6
        Me.txtInitialStatus.BackColor = System.Drawing.Color.White
        Me.txtInitialStatus.Location = New System.Drawing.Point(120, 138)
        Me.txtInitialStatus.MaxLength = 50
        Me.txtInitialStatus.Name = "txtInitialStatus"
        Me.txtInitialStatus.Size = New System.Drawing.Size(208, 21)
        Me.txtInitialStatus.TabIndex = 11
        Me.txtInitialStatus.Text = "txtInitialStatus"
        Me.txtInitialStatus.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cmdInitialStatusSelect
        '
        Me.cmdInitialStatusSelect.Location = New System.Drawing.Point(360, 138)
        Me.cmdInitialStatusSelect.Name = "cmdInitialStatusSelect"
        Me.cmdInitialStatusSelect.Size = New System.Drawing.Size(24, 24)
        Me.cmdInitialStatusSelect.TabIndex = 10
        Me.cmdInitialStatusSelect.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdInitialStatusSelect, "Select initial status")
        Me.cmdInitialStatusSelect.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblLifecycleDesc
        '
        Me.lblLifecycleDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLifecycleDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblLifecycleDesc.Name = "lblLifecycleDesc"
        Me.lblLifecycleDesc.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.lblLifecycleDesc.Size = New System.Drawing.Size(688, 48)
        Me.lblLifecycleDesc.TabIndex = 14
        Me.lblLifecycleDesc.Text = "lblLifecycleDesc"
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlBottom.Controls.Add(Me.grpTransitionExplorer)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 358)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Size = New System.Drawing.Size(688, 200)
        Me.pnlBottom.TabIndex = 16
        '
        'grpTransitionExplorer
        '
        Me.grpTransitionExplorer.Controls.Add(Me.PictureBox2)
        Me.grpTransitionExplorer.Controls.Add(Me.PictureBox1)
        Me.grpTransitionExplorer.Controls.Add(Me.UltraLabel2)
        Me.grpTransitionExplorer.Controls.Add(Me.lblFromStatuses)
        Me.grpTransitionExplorer.Controls.Add(Me.lvwToStatuses)
        Me.grpTransitionExplorer.Controls.Add(Me.lvwFromStatuses)
        Me.grpTransitionExplorer.Controls.Add(Me.lblToStatuses)
        Me.grpTransitionExplorer.Controls.Add(Me.cboExplorerStatus)
        Me.grpTransitionExplorer.Location = New System.Drawing.Point(8, 8)
        Me.grpTransitionExplorer.Name = "grpTransitionExplorer"
        Me.grpTransitionExplorer.Size = New System.Drawing.Size(656, 176)
        Me.grpTransitionExplorer.TabIndex = 13
        Me.grpTransitionExplorer.TabStop = False
        Me.grpTransitionExplorer.Text = "Transition Explorer"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(405, 93)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(35, 32)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(216, 93)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 32)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(16, 152)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(552, 16)
        Me.UltraLabel2.TabIndex = 8
        Me.UltraLabel2.Text = "Select any Status to show the Transitions to it and from it."
        '
        'lblFromStatuses
        '
        Me.lblFromStatuses.Location = New System.Drawing.Point(16, 24)
        Me.lblFromStatuses.Name = "lblFromStatuses"
        Me.lblFromStatuses.Size = New System.Drawing.Size(208, 40)
        Me.lblFromStatuses.TabIndex = 7
        Me.lblFromStatuses.Text = "The Statuses from which an Item can be promoted to the selected Status"
        '
        'lvwToStatuses
        '
        Me.lvwToStatuses.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lvwToStatuses.AllItems = Nothing
        Me.lvwToStatuses.AllowColumnReorder = True
        Me.lvwToStatuses.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwToStatuses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwToStatuses.FullRowSelect = True
        Me.lvwToStatuses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwToStatuses.HideSelection = False
        Me.lvwToStatuses.IsSortOnColumnClickEnabled = True
        Me.lvwToStatuses.Location = New System.Drawing.Point(443, 64)
        Me.lvwToStatuses.Name = "lvwToStatuses"
        Me.lvwToStatuses.Size = New System.Drawing.Size(200, 80)
        Me.lvwToStatuses.SortedColumn = 0
        Me.lvwToStatuses.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwToStatuses.TabIndex = 0
        Me.lvwToStatuses.UseCompatibleStateImageBehavior = False
        Me.lvwToStatuses.View = System.Windows.Forms.View.Details
        '
        'lvwFromStatuses
        '
        Me.lvwFromStatuses.AllItems = Nothing
        Me.lvwFromStatuses.AllowColumnReorder = True
        Me.lvwFromStatuses.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwFromStatuses.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwFromStatuses.FullRowSelect = True
        Me.lvwFromStatuses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwFromStatuses.HideSelection = False
        Me.lvwFromStatuses.IsSortOnColumnClickEnabled = True
        Me.lvwFromStatuses.Location = New System.Drawing.Point(16, 64)
        Me.lvwFromStatuses.Name = "lvwFromStatuses"
        Me.lvwFromStatuses.Size = New System.Drawing.Size(200, 80)
        Me.lvwFromStatuses.SortedColumn = 0
        Me.lvwFromStatuses.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwFromStatuses.TabIndex = 1
        Me.lvwFromStatuses.UseCompatibleStateImageBehavior = False
        Me.lvwFromStatuses.View = System.Windows.Forms.View.Details
        '
        'lblToStatuses
        '
        Me.lblToStatuses.Location = New System.Drawing.Point(448, 24)
        Me.lblToStatuses.Name = "lblToStatuses"
        Me.lblToStatuses.Size = New System.Drawing.Size(192, 40)
        Me.lblToStatuses.TabIndex = 6
        Me.lblToStatuses.Text = "Status to which items in the selected Status can be promoted"
        '
        'cboExplorerStatus
        '
        Appearance4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboExplorerStatus.Appearance = Appearance4
        Me.cboExplorerStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboExplorerStatus.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboExplorerStatus.Location = New System.Drawing.Point(256, 96)
        Me.cboExplorerStatus.Name = "cboExplorerStatus"
        Me.cboExplorerStatus.Size = New System.Drawing.Size(144, 21)
        Me.cboExplorerStatus.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboExplorerStatus.TabIndex = 2
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(8, 8)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(328, 16)
        Me.UltraLabel3.TabIndex = 15
        Me.UltraLabel3.Text = "Note: flags are Change, Final, Static, Workflow"
        '
        'cmdUpdateTransition
        '
        Me.cmdUpdateTransition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateTransition.Location = New System.Drawing.Point(541, 5)
        Me.cmdUpdateTransition.Name = "cmdUpdateTransition"
        Me.cmdUpdateTransition.Size = New System.Drawing.Size(56, 24)
        Me.cmdUpdateTransition.TabIndex = 14
        Me.cmdUpdateTransition.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.cmdUpdateTransition, "Update the selected Transition")
        Me.cmdUpdateTransition.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDeleteTransition
        '
        Me.cmdDeleteTransition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteTransition.Location = New System.Drawing.Point(605, 5)
        Me.cmdDeleteTransition.Name = "cmdDeleteTransition"
        Me.cmdDeleteTransition.Size = New System.Drawing.Size(56, 24)
        Me.cmdDeleteTransition.TabIndex = 13
        Me.cmdDeleteTransition.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteTransition, "Delete the selected Transition")
        Me.cmdDeleteTransition.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCreateTransition
        '
        Me.cmdCreateTransition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateTransition.Location = New System.Drawing.Point(475, 5)
        Me.cmdCreateTransition.Name = "cmdCreateTransition"
        Me.cmdCreateTransition.Size = New System.Drawing.Size(56, 24)
        Me.cmdCreateTransition.TabIndex = 8
        Me.cmdCreateTransition.Text = "Create"
        Me.ToolTip1.SetToolTip(Me.cmdCreateTransition, "Create a transition")
        Me.cmdCreateTransition.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'pnlMiddle
        '
        Me.pnlMiddle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMiddle.Controls.Add(Me.grpTransitionList)
        Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMiddle.Location = New System.Drawing.Point(0, 176)
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Padding = New System.Windows.Forms.Padding(8, 2, 10, 2)
        Me.pnlMiddle.Size = New System.Drawing.Size(688, 182)
        Me.pnlMiddle.TabIndex = 21
        '
        'grpTransitionList
        '
        Me.grpTransitionList.Controls.Add(Me.lvwTransitions)
        Me.grpTransitionList.Controls.Add(Me.pnlTransitionListBottom)
        Me.grpTransitionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpTransitionList.Location = New System.Drawing.Point(8, 2)
        Me.grpTransitionList.Name = "grpTransitionList"
        Me.grpTransitionList.Size = New System.Drawing.Size(670, 178)
        Me.grpTransitionList.TabIndex = 16
        Me.grpTransitionList.TabStop = False
        Me.grpTransitionList.Text = "List of Transitions"
        '
        'lvwTransitions
        '
        Me.lvwTransitions.AllItems = Nothing
        Me.lvwTransitions.AllowColumnReorder = True
        Me.lvwTransitions.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lvwTransitions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvwTransitions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwTransitions.FullRowSelect = True
        Me.lvwTransitions.HideSelection = False
        Me.lvwTransitions.IsSortOnColumnClickEnabled = True
        Me.lvwTransitions.Location = New System.Drawing.Point(3, 16)
        Me.lvwTransitions.Name = "lvwTransitions"
        Me.lvwTransitions.Size = New System.Drawing.Size(664, 127)
        Me.lvwTransitions.SortedColumn = 0
        Me.lvwTransitions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwTransitions.TabIndex = 15
        Me.lvwTransitions.UseCompatibleStateImageBehavior = False
        Me.lvwTransitions.View = System.Windows.Forms.View.Details
        '
        'pnlTransitionListBottom
        '
        Me.pnlTransitionListBottom.Controls.Add(Me.cmdDeleteTransition)
        Me.pnlTransitionListBottom.Controls.Add(Me.cmdCreateTransition)
        Me.pnlTransitionListBottom.Controls.Add(Me.UltraLabel3)
        Me.pnlTransitionListBottom.Controls.Add(Me.cmdUpdateTransition)
        Me.pnlTransitionListBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTransitionListBottom.Location = New System.Drawing.Point(3, 143)
        Me.pnlTransitionListBottom.Name = "pnlTransitionListBottom"
        Me.pnlTransitionListBottom.Size = New System.Drawing.Size(664, 32)
        Me.pnlTransitionListBottom.TabIndex = 16
        '
        'Form_Admin_LifeCycle
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(688, 598)
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(680, 552)
        Me.Name = "Form_Admin_LifeCycle"
        Me.Text = "Manage LifeCycle"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.txtInitialStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.grpTransitionExplorer.ResumeLayout(False)
        Me.grpTransitionExplorer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExplorerStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMiddle.ResumeLayout(False)
        Me.grpTransitionList.ResumeLayout(False)
        Me.pnlTransitionListBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
