Partial Class Form_SecurityProfiles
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

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ProfileContextMenu As ZalvaRen.Cimera.Controls.SecProfileContextMenu
    Friend WithEvents SecProfileListControl As CimeraListControl
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvwAccessList As AccessListListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_SecurityProfiles))
        Me.ProfileContextMenu = New ZalvaRen.Cimera.Controls.SecProfileContextMenu()
        Me.SecProfileListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvwAccessList = New ZalvaRen.Cimera.Controls.AccessListListView()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlButtons.SuspendLayout()
        Panel1.SuspendLayout()
        Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProfileContextMenu
        '
        Me.ProfileContextMenu.DefaultItem = 0
        '
        'SecProfileListControl
        '
        Me.SecProfileListControl.AllowRefresh = True
        Me.SecProfileListControl.BackColor = System.Drawing.SystemColors.Control
        Me.SecProfileListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.SecProfileListControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.SecProfileListControl.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.SecProfileListControl.Location = New System.Drawing.Point(0, 0)
        Me.SecProfileListControl.Name = "SecProfileListControl"
        Me.SecProfileListControl.Size = New System.Drawing.Size(512, 203)
        Me.SecProfileListControl.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 310)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(512, 40)
        Me.pnlButtons.TabIndex = 4
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(432, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 203)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(512, 9)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Panel1.Controls.Add(Panel2)
        Panel1.Controls.Add(Me.UltraLabel1)
        Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Location = New System.Drawing.Point(0, 212)
        Panel1.Name = "Panel1"
        Panel1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Panel1.Size = New System.Drawing.Size(512, 98)
        Panel1.TabIndex = 6
        '
        'Panel2
        '
        Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Panel2.Controls.Add(Me.lvwAccessList)
        Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Panel2.Location = New System.Drawing.Point(10, 27)
        Panel2.Name = "Panel2"
        Panel2.Padding = New System.Windows.Forms.Padding(1)
        Panel2.Size = New System.Drawing.Size(492, 61)
        Panel2.TabIndex = 1
        '
        'lvwAccessList
        '
        Me.lvwAccessList.AllItems = Nothing
        Me.lvwAccessList.AllowColumnReorder = True
        Me.lvwAccessList.BackColor = System.Drawing.SystemColors.Control
        Me.lvwAccessList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwAccessList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwAccessList.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAccessList.FullRowSelect = True
        Me.lvwAccessList.HideSelection = False
        Me.lvwAccessList.IsSortOnColumnClickEnabled = True
        Me.lvwAccessList.Location = New System.Drawing.Point(1, 1)
        Me.lvwAccessList.Name = "lvwAccessList"
        Me.lvwAccessList.Size = New System.Drawing.Size(490, 59)
        Me.lvwAccessList.SortedColumn = 0
        Me.lvwAccessList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwAccessList.TabIndex = 0
        Me.lvwAccessList.UseCompatibleStateImageBehavior = False
        Me.lvwAccessList.View = System.Windows.Forms.View.Details
        '
        'UltraLabel1
        '
        appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = appearance1
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel1.Location = New System.Drawing.Point(10, 0)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(492, 27)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Access List"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Group"
        Me.ColumnHeader1.Width = 85
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "User Or Role"
        Me.ColumnHeader2.Width = 98
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Access"
        Me.ColumnHeader3.Width = 53
        '
        'Form_SecurityProfiles
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(512, 350)
        Me.Controls.Add(Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SecProfileListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(368, 378)
        Me.Name = "Form_SecurityProfiles"
        Me.Text = "Manage Security Profiles"
        Me.pnlButtons.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
