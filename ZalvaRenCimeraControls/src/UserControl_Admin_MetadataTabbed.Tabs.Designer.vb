Partial Class UserControl_Admin_MetadataTabbed
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents UltraTabPageControl_ItemTypeHierarchy As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_ValidLinkExplorer As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ItemTypeHierarchy As uc_ItemTypeHierarchy
    Friend WithEvents ValidLinkExplorer As uc_ValidLinkExplorer

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents Tabs As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UserControl_Admin_Generic_ItemType As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Buckets As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Groups As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Users As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Roles As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Statuses As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Lifecycles As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_Links As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UserControl_Admin_Generic_ValidLinks As ZalvaRen.Cimera.Controls.UserControl_Admin_Generic
    Friend WithEvents UltraTabPageControl_Users As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Roles As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Statuses As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Lifecycles As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Links As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_ValidLinks As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_ItemTypes As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Buckets As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl_Groups As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents txtHeader As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFooter As Infragistics.Win.UltraWinEditors.UltraTextEditor

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab20 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab22 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab21 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab17 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab18 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab19 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab27 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab26 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab28 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl_ItemTypeHierarchy = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ItemTypeHierarchy = New ZalvaRen.Cimera.Controls.uc_ItemTypeHierarchy()
        Me.UltraTabPageControl_ValidLinkExplorer = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ValidLinkExplorer = New ZalvaRen.Cimera.Controls.uc_ValidLinkExplorer()
        Me.UltraTabPageControl_ItemTypes = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_ItemType = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Buckets = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Buckets = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Lifecycles = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Lifecycles = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Statuses = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Statuses = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_ValidLinks = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_ValidLinks = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Links = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Links = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Users = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Users = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Groups = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Groups = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.UltraTabPageControl_Roles = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UserControl_Admin_Generic_Roles = New ZalvaRen.Cimera.Controls.UserControl_Admin_Generic()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.txtFooter = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.txtHeader = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Tabs = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabPageControl_ItemTypeHierarchy.SuspendLayout()
        Me.UltraTabPageControl_ValidLinkExplorer.SuspendLayout()
        Me.UltraTabPageControl_ItemTypes.SuspendLayout()
        Me.UltraTabPageControl_Buckets.SuspendLayout()
        Me.UltraTabPageControl_Lifecycles.SuspendLayout()
        Me.UltraTabPageControl_Statuses.SuspendLayout()
        Me.UltraTabPageControl_ValidLinks.SuspendLayout()
        Me.UltraTabPageControl_Links.SuspendLayout()
        Me.UltraTabPageControl_Users.SuspendLayout()
        Me.UltraTabPageControl_Groups.SuspendLayout()
        Me.UltraTabPageControl_Roles.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        CType(Me.txtFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl_ItemTypeHierarchy
        '
        Me.UltraTabPageControl_ItemTypeHierarchy.Controls.Add(Me.ItemTypeHierarchy)
        Me.UltraTabPageControl_ItemTypeHierarchy.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_ItemTypeHierarchy.Name = "UltraTabPageControl_ItemTypeHierarchy"
        Me.UltraTabPageControl_ItemTypeHierarchy.Size = New System.Drawing.Size(588, 251)
        '
        'ItemTypeHierarchy
        '
        Me.ItemTypeHierarchy.AutoScroll = True
        Me.ItemTypeHierarchy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemTypeHierarchy.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemTypeHierarchy.ItemTypeContextMenu = Nothing
        Me.ItemTypeHierarchy.Location = New System.Drawing.Point(0, 0)
        Me.ItemTypeHierarchy.Name = "ItemTypeHierarchy"
        Me.ItemTypeHierarchy.Size = New System.Drawing.Size(588, 251)
        Me.ItemTypeHierarchy.TabIndex = 0
        '
        'UltraTabPageControl_ValidLinkExplorer
        '
        Me.UltraTabPageControl_ValidLinkExplorer.Controls.Add(Me.ValidLinkExplorer)
        Me.UltraTabPageControl_ValidLinkExplorer.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_ValidLinkExplorer.Name = "UltraTabPageControl_ValidLinkExplorer"
        Me.UltraTabPageControl_ValidLinkExplorer.Size = New System.Drawing.Size(588, 251)
        '
        'ValidLinkExplorer
        '
        Me.ValidLinkExplorer.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.ValidLinkExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ValidLinkExplorer.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValidLinkExplorer.Location = New System.Drawing.Point(0, 0)
        Me.ValidLinkExplorer.Name = "ValidLinkExplorer"
        Me.ValidLinkExplorer.Size = New System.Drawing.Size(588, 251)
        Me.ValidLinkExplorer.TabIndex = 0
        '
        'UltraTabPageControl_ItemTypes
        '
        Me.UltraTabPageControl_ItemTypes.Controls.Add(Me.UserControl_Admin_Generic_ItemType)
        Me.UltraTabPageControl_ItemTypes.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_ItemTypes.Name = "UltraTabPageControl_ItemTypes"
        Me.UltraTabPageControl_ItemTypes.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_ItemType
        '
        Me.UserControl_Admin_Generic_ItemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_ItemType.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_ItemType.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_ItemType.Name = "UserControl_Admin_Generic_ItemType"
        Me.UserControl_Admin_Generic_ItemType.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_ItemType.TabIndex = 0
        '
        'UltraTabPageControl_Buckets
        '
        Me.UltraTabPageControl_Buckets.Controls.Add(Me.UserControl_Admin_Generic_Buckets)
        Me.UltraTabPageControl_Buckets.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Buckets.Name = "UltraTabPageControl_Buckets"
        Me.UltraTabPageControl_Buckets.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Buckets
        '
        Me.UserControl_Admin_Generic_Buckets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Buckets.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Buckets.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Buckets.Name = "UserControl_Admin_Generic_Buckets"
        Me.UserControl_Admin_Generic_Buckets.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Buckets.TabIndex = 0
        '
        'UltraTabPageControl_Lifecycles
        '
        Me.UltraTabPageControl_Lifecycles.Controls.Add(Me.UserControl_Admin_Generic_Lifecycles)
        Me.UltraTabPageControl_Lifecycles.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Lifecycles.Name = "UltraTabPageControl_Lifecycles"
        Me.UltraTabPageControl_Lifecycles.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Lifecycles
        '
        Me.UserControl_Admin_Generic_Lifecycles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Lifecycles.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Lifecycles.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Lifecycles.Name = "UserControl_Admin_Generic_Lifecycles"
        Me.UserControl_Admin_Generic_Lifecycles.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Lifecycles.TabIndex = 0
        '
        'UltraTabPageControl_Statuses
        '
        Me.UltraTabPageControl_Statuses.Controls.Add(Me.UserControl_Admin_Generic_Statuses)
        Me.UltraTabPageControl_Statuses.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Statuses.Name = "UltraTabPageControl_Statuses"
        Me.UltraTabPageControl_Statuses.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Statuses
        '
        Me.UserControl_Admin_Generic_Statuses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Statuses.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Statuses.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Statuses.Name = "UserControl_Admin_Generic_Statuses"
        Me.UserControl_Admin_Generic_Statuses.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Statuses.TabIndex = 0
        '
        'UltraTabPageControl_ValidLinks
        '
        Me.UltraTabPageControl_ValidLinks.Controls.Add(Me.UserControl_Admin_Generic_ValidLinks)
        Me.UltraTabPageControl_ValidLinks.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_ValidLinks.Name = "UltraTabPageControl_ValidLinks"
        Me.UltraTabPageControl_ValidLinks.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_ValidLinks
        '
        Me.UserControl_Admin_Generic_ValidLinks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_ValidLinks.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_ValidLinks.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_ValidLinks.Name = "UserControl_Admin_Generic_ValidLinks"
        Me.UserControl_Admin_Generic_ValidLinks.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_ValidLinks.TabIndex = 0
        '
        'UltraTabPageControl_Links
        '
        Me.UltraTabPageControl_Links.Controls.Add(Me.UserControl_Admin_Generic_Links)
        Me.UltraTabPageControl_Links.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl_Links.Name = "UltraTabPageControl_Links"
        Me.UltraTabPageControl_Links.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Links
        '
        Me.UserControl_Admin_Generic_Links.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Links.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Links.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Links.Name = "UserControl_Admin_Generic_Links"
        Me.UserControl_Admin_Generic_Links.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Links.TabIndex = 0
        '
        'UltraTabPageControl_Users
        '
        Me.UltraTabPageControl_Users.Controls.Add(Me.UserControl_Admin_Generic_Users)
        Me.UltraTabPageControl_Users.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Users.Name = "UltraTabPageControl_Users"
        Me.UltraTabPageControl_Users.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Users
        '
        Me.UserControl_Admin_Generic_Users.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Users.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Users.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Users.Name = "UserControl_Admin_Generic_Users"
        Me.UserControl_Admin_Generic_Users.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Users.TabIndex = 0
        '
        'UltraTabPageControl_Groups
        '
        Me.UltraTabPageControl_Groups.Controls.Add(Me.UserControl_Admin_Generic_Groups)
        Me.UltraTabPageControl_Groups.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Groups.Name = "UltraTabPageControl_Groups"
        Me.UltraTabPageControl_Groups.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Groups
        '
        Me.UserControl_Admin_Generic_Groups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Groups.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Groups.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Groups.Name = "UserControl_Admin_Generic_Groups"
        Me.UserControl_Admin_Generic_Groups.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Groups.TabIndex = 0
        '
        'UltraTabPageControl_Roles
        '
        Me.UltraTabPageControl_Roles.Controls.Add(Me.UserControl_Admin_Generic_Roles)
        Me.UltraTabPageControl_Roles.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl_Roles.Name = "UltraTabPageControl_Roles"
        Me.UltraTabPageControl_Roles.Size = New System.Drawing.Size(588, 251)
        '
        'UserControl_Admin_Generic_Roles
        '
        Me.UserControl_Admin_Generic_Roles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_Generic_Roles.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_Generic_Roles.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_Generic_Roles.Name = "UserControl_Admin_Generic_Roles"
        Me.UserControl_Admin_Generic_Roles.Size = New System.Drawing.Size(588, 251)
        Me.UserControl_Admin_Generic_Roles.TabIndex = 0
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.txtFooter)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 342)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(592, 32)
        Me.pnlFooter.TabIndex = 1
        '
        'txtFooter
        '
        Me.txtFooter.AlwaysInEditMode = True
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Me.txtFooter.Appearance = Appearance5
        Me.txtFooter.BackColor = System.Drawing.SystemColors.Control
        Me.txtFooter.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFooter.HideSelection = False
        Me.txtFooter.Location = New System.Drawing.Point(0, 0)
        Me.txtFooter.Multiline = True
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFooter.Size = New System.Drawing.Size(592, 32)
        Me.txtFooter.TabIndex = 1
        Me.txtFooter.Text = "txtMTDTabbedFooter"
        Me.txtFooter.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.txtHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.pnlHeader.Size = New System.Drawing.Size(592, 64)
        Me.pnlHeader.TabIndex = 2
        '
        'txtHeader
        '
        Me.txtHeader.AlwaysInEditMode = True
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.TextVAlignAsString = "Middle"
        Me.txtHeader.Appearance = Appearance12
        Me.txtHeader.BackColor = System.Drawing.SystemColors.Control
        Me.txtHeader.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHeader.HideSelection = False
        Me.txtHeader.Location = New System.Drawing.Point(0, 2)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(592, 62)
        Me.txtHeader.TabIndex = 0
        Me.txtHeader.Text = "txtMTDTabbedHeader"
        Me.txtHeader.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(588, 251)
        '
        'Tabs
        '
        Me.Tabs.AllowTabMoving = True
        Me.Tabs.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Users)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Roles)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Statuses)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Lifecycles)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Links)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_ValidLinks)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_ItemTypes)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Buckets)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_Groups)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_ItemTypeHierarchy)
        Me.Tabs.Controls.Add(Me.UltraTabPageControl_ValidLinkExplorer)
        Me.Tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tabs.Location = New System.Drawing.Point(0, 64)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.Tabs.Size = New System.Drawing.Size(592, 278)
        Me.Tabs.TabIndex = 0
        UltraTab1.Key = "ITEMTYPEHIERARCHY"
        UltraTab1.TabPage = Me.UltraTabPageControl_ItemTypeHierarchy
        UltraTab1.Text = "Item Type Hierarchy"
        UltraTab2.Key = "ITEMTYPES"
        UltraTab2.TabPage = Me.UltraTabPageControl_ItemTypes
        UltraTab2.Text = "Item Types"
        UltraTab20.Key = "VALIDLINKEXPLORER"
        UltraTab20.TabPage = Me.UltraTabPageControl_ValidLinkExplorer
        UltraTab20.Text = "Valid Link Explorer"
        UltraTab22.Key = "VALIDLINKS"
        UltraTab22.TabPage = Me.UltraTabPageControl_ValidLinks
        UltraTab22.Text = "Valid Links"
        UltraTab21.Key = "LINKS"
        UltraTab21.TabPage = Me.UltraTabPageControl_Links
        UltraTab21.Text = "Links"
        UltraTab17.Key = "BUCKETS"
        UltraTab17.TabPage = Me.UltraTabPageControl_Buckets
        UltraTab17.Text = "Buckets"
        UltraTab18.Key = "LIFECYCLES"
        UltraTab18.TabPage = Me.UltraTabPageControl_Lifecycles
        UltraTab18.Text = "Lifecycles"
        UltraTab19.Key = "STATUSES"
        UltraTab19.TabPage = Me.UltraTabPageControl_Statuses
        UltraTab19.Text = "Statuses"
        UltraTab27.Key = "USERS"
        UltraTab27.TabPage = Me.UltraTabPageControl_Users
        UltraTab27.Text = "Users"
        UltraTab26.Key = "GROUPS"
        UltraTab26.TabPage = Me.UltraTabPageControl_Groups
        UltraTab26.Text = "Groups"
        UltraTab28.Key = "ROLES"
        UltraTab28.TabPage = Me.UltraTabPageControl_Roles
        UltraTab28.Text = "Roles"
        Me.Tabs.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab20, UltraTab22, UltraTab21, UltraTab17, UltraTab18, UltraTab19, UltraTab27, UltraTab26, UltraTab28})
        '
        'UserControl_Admin_MetadataTabbed
        '
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_MetadataTabbed"
        Me.Size = New System.Drawing.Size(592, 374)
        Me.UltraTabPageControl_ItemTypeHierarchy.ResumeLayout(False)
        Me.UltraTabPageControl_ValidLinkExplorer.ResumeLayout(False)
        Me.UltraTabPageControl_ItemTypes.ResumeLayout(False)
        Me.UltraTabPageControl_Buckets.ResumeLayout(False)
        Me.UltraTabPageControl_Lifecycles.ResumeLayout(False)
        Me.UltraTabPageControl_Statuses.ResumeLayout(False)
        Me.UltraTabPageControl_ValidLinks.ResumeLayout(False)
        Me.UltraTabPageControl_Links.ResumeLayout(False)
        Me.UltraTabPageControl_Users.ResumeLayout(False)
        Me.UltraTabPageControl_Groups.ResumeLayout(False)
        Me.UltraTabPageControl_Roles.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlFooter.PerformLayout()
        CType(Me.txtFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
