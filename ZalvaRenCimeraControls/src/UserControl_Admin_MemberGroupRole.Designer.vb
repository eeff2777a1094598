<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_MemberGroupRole
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lvwGroupMemberships As CimeraListView
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdDeleteGM As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAddGM As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnlGroupMemberships As System.Windows.Forms.Panel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvwGroupMemberships = New ZalvaRen.Cimera.Controls.CimeraListView()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmdDeleteGM = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAddGM = New Infragistics.Win.Misc.UltraButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlGroupMemberships = New System.Windows.Forms.Panel()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGroupMemberships.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwGroupMemberships
        '
        Me.lvwGroupMemberships.AllItems = Nothing
        Me.lvwGroupMemberships.AllowColumnReorder = True
        Me.lvwGroupMemberships.BackColor = System.Drawing.SystemColors.Window
        Me.lvwGroupMemberships.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwGroupMemberships.ContextMenuStrip = Nothing
        Me.lvwGroupMemberships.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwGroupMemberships.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwGroupMemberships.FullRowSelect = True
        Me.lvwGroupMemberships.HideSelection = False
        Me.lvwGroupMemberships.IsSortOnColumnClickEnabled = True
        Me.lvwGroupMemberships.Location = New System.Drawing.Point(0, 60)
        Me.lvwGroupMemberships.Name = "lvwGroupMemberships"
        Me.lvwGroupMemberships.Size = New System.Drawing.Size(288, 188)
        Me.lvwGroupMemberships.SortedColumn = 0
        Me.lvwGroupMemberships.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwGroupMemberships.TabIndex = 9
        Me.lvwGroupMemberships.UseCompatibleStateImageBehavior = False
        Me.lvwGroupMemberships.View = System.Windows.Forms.View.Details
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'cmdDeleteGM
        '
        Me.cmdDeleteGM.Location = New System.Drawing.Point(208, 4)
        Me.cmdDeleteGM.Name = "cmdDeleteGM"
        Me.cmdDeleteGM.Size = New System.Drawing.Size(72, 23)
        Me.cmdDeleteGM.TabIndex = 8
        Me.cmdDeleteGM.Text = "&Delete"
        '
        'cmdAddGM
        '
        Me.cmdAddGM.Location = New System.Drawing.Point(130, 4)
        Me.cmdAddGM.Name = "cmdAddGM"
        Me.cmdAddGM.Size = New System.Drawing.Size(72, 23)
        Me.cmdAddGM.TabIndex = 7
        Me.cmdAddGM.Text = "&Add..."
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(116, 21)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Group memberships:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlGroupMemberships
        '
        Me.pnlGroupMemberships.BackColor = System.Drawing.SystemColors.Control
        Me.pnlGroupMemberships.Controls.Add(Me.cmdDeleteGM)
        Me.pnlGroupMemberships.Controls.Add(Me.cmdAddGM)
        Me.pnlGroupMemberships.Controls.Add(Me.Label9)
        Me.pnlGroupMemberships.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGroupMemberships.Location = New System.Drawing.Point(0, 0)
        Me.pnlGroupMemberships.Name = "pnlGroupMemberships"
        Me.pnlGroupMemberships.Size = New System.Drawing.Size(288, 28)
        Me.pnlGroupMemberships.TabIndex = 20
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 28)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(288, 32)
        Me.pnlHeader.TabIndex = 21
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(56, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblHeader.Size = New System.Drawing.Size(96, 16)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'UserControl_Admin_MemberGroupRole
        '
        Me.Controls.Add(Me.lvwGroupMemberships)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlGroupMemberships)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_MemberGroupRole"
        Me.Size = New System.Drawing.Size(288, 248)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGroupMemberships.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
