<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControl_Admin_Panel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lvwFieldDefs As CimeraListView
    Friend WithEvents cmdMore As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLess As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlAll As System.Windows.Forms.Panel
    Friend WithEvents pnlMain1 As System.Windows.Forms.Panel
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents ExplorerBarContainer1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents pnlMain As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Me.ExplorerBarContainer1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlMain1 = New System.Windows.Forms.Panel
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel
        Me.cmdMore = New Infragistics.Win.Misc.UltraButton
        Me.cmdLess = New Infragistics.Win.Misc.UltraButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlAll = New System.Windows.Forms.Panel
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.ExplorerBarContainer1.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.pnlAll.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExplorerBarContainer1
        '
        Me.ExplorerBarContainer1.Controls.Add(Me.pnlMain)
        Me.ExplorerBarContainer1.Location = New System.Drawing.Point(15, 36)
        Me.ExplorerBarContainer1.Name = "ExplorerBarContainer1"
        Me.ExplorerBarContainer1.Size = New System.Drawing.Size(669, 292)
        Me.ExplorerBarContainer1.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(669, 292)
        Me.pnlMain.TabIndex = 0
        '
        'pnlMain1
        '
        Me.pnlMain1.BackColor = System.Drawing.Color.Chartreuse
        Me.pnlMain1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain1.Location = New System.Drawing.Point(1, 27)
        Me.pnlMain1.Name = "pnlMain1"
        Me.pnlMain1.Size = New System.Drawing.Size(692, 8)
        Me.pnlMain1.TabIndex = 1
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Controls.Add(Me.cmdMore)
        Me.pnlHeader.Controls.Add(Me.cmdLess)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(1, 1)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(692, 26)
        Me.pnlHeader.TabIndex = 2
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(424, 14)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'cmdMore
        '
        Me.cmdMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMore.Location = New System.Drawing.Point(636, 3)
        Me.cmdMore.Name = "cmdMore"
        Me.cmdMore.Size = New System.Drawing.Size(20, 20)
        Me.cmdMore.TabIndex = 0
        Me.cmdMore.Text = "V"
        '
        'cmdLess
        '
        Me.cmdLess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLess.Location = New System.Drawing.Point(660, 3)
        Me.cmdLess.Name = "cmdLess"
        Me.cmdLess.Size = New System.Drawing.Size(20, 20)
        Me.cmdLess.TabIndex = 1
        Me.cmdLess.Text = "^"
        '
        'pnlAll
        '
        Me.pnlAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAll.Controls.Add(Me.UltraExplorerBar1)
        Me.pnlAll.Controls.Add(Me.pnlMain1)
        Me.pnlAll.Controls.Add(Me.pnlHeader)
        Me.pnlAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAll.Location = New System.Drawing.Point(0, 0)
        Me.pnlAll.Name = "pnlAll"
        Me.pnlAll.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlAll.Size = New System.Drawing.Size(696, 384)
        Me.pnlAll.TabIndex = 3
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer1)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup1.Container = Me.ExplorerBarContainer1
        UltraExplorerBarItem1.Text = "New Item"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1})
        UltraExplorerBarGroup1.Settings.ContainerHeight = 292
        UltraExplorerBarGroup1.Text = "Header"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(1, 35)
        Me.UltraExplorerBar1.Margins.Bottom = 0
        Me.UltraExplorerBar1.Margins.Left = 2
        Me.UltraExplorerBar1.Margins.Right = 2
        Me.UltraExplorerBar1.Margins.Top = 2
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(692, 346)
        Me.UltraExplorerBar1.TabIndex = 3
        Me.UltraExplorerBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UserControl_Admin_Panel
        '
        Me.Controls.Add(Me.pnlAll)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Panel"
        Me.Size = New System.Drawing.Size(696, 384)
        Me.ExplorerBarContainer1.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlAll.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
