<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_GroupMembership
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_GroupMembership))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.pnlWorkArea = New System.Windows.Forms.Panel()
        Me.lvwRoles = New ZalvaRen.Cimera.Controls.ListView_Admin_Roles()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.lvwGroups = New ZalvaRen.Cimera.Controls.ListView_Admin_Groups()
        Me.pnlButtons.SuspendLayout()
        Me.pnlWorkArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 245)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(576, 40)
        Me.pnlButtons.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(496, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(416, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(576, 37)
        Me.pnlTitle.TabIndex = 1
        '
        'pnlWorkArea
        '
        Me.pnlWorkArea.Controls.Add(Me.lvwRoles)
        Me.pnlWorkArea.Controls.Add(Me.Splitter1)
        Me.pnlWorkArea.Controls.Add(Me.lvwGroups)
        Me.pnlWorkArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWorkArea.Location = New System.Drawing.Point(0, 37)
        Me.pnlWorkArea.Name = "pnlWorkArea"
        Me.pnlWorkArea.Size = New System.Drawing.Size(576, 208)
        Me.pnlWorkArea.TabIndex = 2
        '
        'lvwRoles
        '
        Me.lvwRoles.AllItems = Nothing
        Me.lvwRoles.AllowColumnReorder = True
        Me.lvwRoles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwRoles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwRoles.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwRoles.FullRowSelect = True
        Me.lvwRoles.HideSelection = False
        Me.lvwRoles.IsSortOnColumnClickEnabled = True
        Me.lvwRoles.Location = New System.Drawing.Point(291, 0)
        Me.lvwRoles.MultiSelect = False
        Me.lvwRoles.Name = "lvwRoles"
        Me.lvwRoles.Size = New System.Drawing.Size(285, 208)
        Me.lvwRoles.SortedColumn = 0
        Me.lvwRoles.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwRoles.TabIndex = 2
        Me.lvwRoles.UseCompatibleStateImageBehavior = False
        Me.lvwRoles.View = System.Windows.Forms.View.Details
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(196, 218, 250)
        Me.Splitter1.Location = New System.Drawing.Point(288, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 208)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lvwGroups
        '
        Me.lvwGroups.AllItems = Nothing
        Me.lvwGroups.AllowColumnReorder = True
        Me.lvwGroups.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwGroups.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvwGroups.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwGroups.FullRowSelect = True
        Me.lvwGroups.HideSelection = False
        Me.lvwGroups.IsSortOnColumnClickEnabled = True
        Me.lvwGroups.Location = New System.Drawing.Point(0, 0)
        Me.lvwGroups.MultiSelect = False
        Me.lvwGroups.Name = "lvwGroups"
        Me.lvwGroups.Size = New System.Drawing.Size(288, 208)
        Me.lvwGroups.SortedColumn = 0
        Me.lvwGroups.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwGroups.TabIndex = 0
        Me.lvwGroups.UseCompatibleStateImageBehavior = False
        Me.lvwGroups.View = System.Windows.Forms.View.Details
        '
        'Form_Admin_GroupMembership
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(576, 285)
        Me.Controls.Add(Me.pnlWorkArea)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 323)
        Me.Name = "Form_Admin_GroupMembership"
        Me.Text = "Select Groups and Roles"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlWorkArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnlWorkArea As System.Windows.Forms.Panel
    Friend WithEvents lvwGroups As ZalvaRen.Cimera.Controls.ListView_Admin_Groups
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lvwRoles As ZalvaRen.Cimera.Controls.ListView_Admin_Roles
End Class
