<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryControl_GroupUser
    Inherits ZalvaRen.Cimera.Controls.QueryControl_Base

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

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents pnlListBox As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents AddButtonContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGroupAnyUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddGroupUserByGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddGroupUserByUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserAnyGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupNoUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAdd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRemove As Infragistics.Win.Misc.UltraButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdAdd = New Infragistics.Win.Misc.UltraButton()
        Me.AddButtonContextMenu = New System.Windows.Forms.ContextMenuStrip()
        Me.mnuGroupAnyUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupNoUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserAnyGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddGroupUserByGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddGroupUserByUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRemove = New Infragistics.Win.Misc.UltraButton()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.pnlListBox = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.pnlListBox.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.ContextMenuStrip = Me.AddButtonContextMenu
        Me.cmdAdd.Location = New System.Drawing.Point(8, 8)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "Add..."
        '
        'AddButtonContextMenu
        '
        Me.AddButtonContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupAnyUser, Me.mnuGroupNoUser, Me.mnuUserAnyGroup, Me.mnuAddGroupUserByGroup, Me.mnuAddGroupUserByUser})
        '
        'mnuGroupAnyUser
        '
        Me.mnuGroupAnyUser.MergeIndex = 0
        Me.mnuGroupAnyUser.Text = "Add group (any user)"
        '
        'mnuGroupNoUser
        '
        Me.mnuGroupNoUser.MergeIndex = 1
        Me.mnuGroupNoUser.Text = "Add group (no user)"
        '
        'mnuUserAnyGroup
        '
        Me.mnuUserAnyGroup.MergeIndex = 2
        Me.mnuUserAnyGroup.Text = "Add user (any group)"
        '
        'mnuAddGroupUserByGroup
        '
        Me.mnuAddGroupUserByGroup.MergeIndex = 3
        Me.mnuAddGroupUserByGroup.Text = "Add group && user (find by group)"
        '
        'mnuAddGroupUserByUser
        '
        Me.mnuAddGroupUserByUser.MergeIndex = 4
        Me.mnuAddGroupUserByUser.Text = "Add group && user (find by user)"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(8, 40)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(75, 23)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.Text = "Remove"
        '
        'ListBox1
        '
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.Location = New System.Drawing.Point(1, 1)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(190, 78)
        Me.ListBox1.TabIndex = 10
        '
        'pnlListBox
        '
        Me.pnlListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.pnlListBox.Controls.Add(Me.ListBox1)
        Me.pnlListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListBox.Location = New System.Drawing.Point(0, 0)
        Me.pnlListBox.Name = "pnlListBox"
        Me.pnlListBox.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlListBox.Size = New System.Drawing.Size(192, 80)
        Me.pnlListBox.TabIndex = 11
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdRemove)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlButtons.Location = New System.Drawing.Point(192, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(88, 80)
        Me.pnlButtons.TabIndex = 12
        '
        'QueryControl_GroupUser
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlListBox)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "QueryControl_GroupUser"
        Me.Size = New System.Drawing.Size(280, 80)
        Me.pnlListBox.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
