<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ReportingDbHelper
    Inherits Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode3 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode5 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode6 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override3 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode7 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override4 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode8 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode9 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override5 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode10 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode11 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode12 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode13 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ReportingDbHelper))
        Me.UltraTree1 = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCopySql = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdGenerateSql = New Infragistics.Win.Misc.UltraButton()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.txtSql = New System.Windows.Forms.TextBox()
        CType(Me.UltraTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTree1
        '
        Me.UltraTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTree1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.UltraTree1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTree1.Name = "UltraTree1"
        Me.UltraTree1.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        UltraTreeNode2.CheckedState = System.Windows.Forms.CheckState.Checked
        Override1.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode2.Override = Override1
        UltraTreeNode2.Text = "ciname (Name)"
        Override2.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode3.Override = Override2
        UltraTreeNode3.Text = "ciowner (Owner)"
        UltraTreeNode6.CheckedState = System.Windows.Forms.CheckState.Checked
        Override3.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode6.Override = Override3
        UltraTreeNode6.Text = "ciname (Name)"
        UltraTreeNode7.CheckedState = System.Windows.Forms.CheckState.Checked
        Override4.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode7.Override = Override4
        UltraTreeNode7.Text = "ciowner (EPL)"
        UltraTreeNode9.Text = "Node11"
        UltraTreeNode8.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode9})
        UltraTreeNode8.Text = "Has E2E Environments"
        UltraTreeNode5.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode6, UltraTreeNode7, UltraTreeNode8})
        UltraTreeNode5.Text = "Project"
        UltraTreeNode4.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode5})
        Override5.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.OptionButton
        UltraTreeNode4.Override = Override5
        UltraTreeNode4.Text = "Has Projects"
        UltraTreeNode1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode2, UltraTreeNode3, UltraTreeNode4})
        UltraTreeNode1.Text = "Programme"
        UltraTreeNode11.Text = "Node12"
        UltraTreeNode10.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode11})
        UltraTreeNode10.Text = "Project"
        UltraTreeNode13.Text = "Node13"
        UltraTreeNode12.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode13})
        UltraTreeNode12.Text = "Server"
        Me.UltraTree1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode1, UltraTreeNode10, UltraTreeNode12})
        Me.UltraTree1.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToFill
        Me.UltraTree1.Size = New System.Drawing.Size(516, 258)
        Me.UltraTree1.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCopySql)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Controls.Add(Me.cmdGenerateSql)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 258)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(516, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdCopySql
        '
        Me.cmdCopySql.Enabled = False
        Me.cmdCopySql.Location = New System.Drawing.Point(112, 8)
        Me.cmdCopySql.Name = "cmdCopySql"
        Me.cmdCopySql.Size = New System.Drawing.Size(132, 24)
        Me.cmdCopySql.TabIndex = 1
        Me.cmdCopySql.Text = "Co&py SQL to clipboard"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(436, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        '
        'cmdGenerateSql
        '
        Me.cmdGenerateSql.Location = New System.Drawing.Point(9, 8)
        Me.cmdGenerateSql.Name = "cmdGenerateSql"
        Me.cmdGenerateSql.Size = New System.Drawing.Size(94, 24)
        Me.cmdGenerateSql.TabIndex = 0
        Me.cmdGenerateSql.Text = "&Generate SQL"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 298)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(516, 4)
        Me.Splitter1.TabIndex = 101
        Me.Splitter1.TabStop = False
        '
        'txtSql
        '
        Me.txtSql.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSql.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtSql.Location = New System.Drawing.Point(0, 302)
        Me.txtSql.Multiline = True
        Me.txtSql.Name = "txtSql"
        Me.txtSql.ReadOnly = True
        Me.txtSql.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSql.Size = New System.Drawing.Size(516, 121)
        Me.txtSql.TabIndex = 2
        Me.txtSql.Text = "txtSql"
        '
        'Form_ReportingDbHelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 423)
        Me.Controls.Add(Me.UltraTree1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.txtSql)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(350, 300)
        Me.Name = "Form_ReportingDbHelper"
        Me.Text = "Reporting DB Assistant"
        Me.Controls.SetChildIndex(Me.txtSql, 0)
        Me.Controls.SetChildIndex(Me.Splitter1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.UltraTree1, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        CType(Me.UltraTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraTree1 As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdGenerateSql As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtSql As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopySql As Infragistics.Win.Misc.UltraButton
End Class
