<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ValidLinkTypesSelector
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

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
        Dim TypeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode10 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode11 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode12 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override3 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Override4 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode13 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode14 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override5 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode15 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override6 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode16 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override7 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Override8 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode17 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode18 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override9 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode19 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim UltraTreeNode20 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override10 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode21 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override11 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim UltraTreeNode22 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override12 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Override13 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ValidLinkTypesSelector))
        Me.pnlCmd = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton()
        Me.TypeAndStatusTree = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.lblInstructions = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlCmd.SuspendLayout()
        CType(Me.TypeAndStatusTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCmd
        '
        Me.pnlCmd.Controls.Add(Me.cmdCancel)
        Me.pnlCmd.Controls.Add(Me.cmdOk)
        Me.pnlCmd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCmd.Location = New System.Drawing.Point(0, 321)
        Me.pnlCmd.Name = "pnlCmd"
        Me.pnlCmd.Size = New System.Drawing.Size(384, 40)
        Me.pnlCmd.TabIndex = 5
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(302, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(222, 8)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "&OK"
        '
        'TypeAndStatusTree
        '
        Me.TypeAndStatusTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TypeAndStatusTree.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TypeAndStatusTree.Location = New System.Drawing.Point(0, 44)
        Me.TypeAndStatusTree.Name = "TypeAndStatusTree"
        Me.TypeAndStatusTree.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        Override1.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode10.Override = Override1
        UltraTreeNode10.Text = "Open"
        Override2.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode11.Override = Override2
        UltraTreeNode11.Text = "Closed"
        Override3.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode12.Override = Override3
        UltraTreeNode12.Text = "Any state"
        TypeNode1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode10, UltraTreeNode11, UltraTreeNode12})
        Override4.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        TypeNode1.Override = Override4
        TypeNode1.Text = "Problem"
        Override5.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode14.Override = Override5
        UltraTreeNode14.Text = "Raised"
        Override6.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode15.Override = Override6
        UltraTreeNode15.Text = "Complete"
        Override7.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode16.Override = Override7
        UltraTreeNode16.Text = "Any state"
        UltraTreeNode13.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode14, UltraTreeNode15, UltraTreeNode16})
        Override8.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode13.Override = Override8
        UltraTreeNode13.Text = "Change"
        UltraTreeNode18.Text = "[no states for stem]"
        UltraTreeNode17.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode18})
        Override9.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode17.Override = Override9
        UltraTreeNode17.Text = "Product"
        Override10.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode20.Override = Override10
        UltraTreeNode20.Text = "Planned"
        Override11.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode21.Override = Override11
        UltraTreeNode21.Text = "Released"
        Override12.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode22.Override = Override12
        UltraTreeNode22.Text = "Any state"
        UltraTreeNode19.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode20, UltraTreeNode21, UltraTreeNode22})
        Override13.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        UltraTreeNode19.Override = Override13
        UltraTreeNode19.Text = "Product Version"
        Me.TypeAndStatusTree.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TypeNode1, UltraTreeNode13, UltraTreeNode17, UltraTreeNode19})
        Me.TypeAndStatusTree.Size = New System.Drawing.Size(384, 277)
        Me.TypeAndStatusTree.TabIndex = 6
        '
        'lblInstructions
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblInstructions.Appearance = Appearance1
        Me.lblInstructions.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInstructions.Location = New System.Drawing.Point(0, 0)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblInstructions.Size = New System.Drawing.Size(384, 44)
        Me.lblInstructions.TabIndex = 7
        Me.lblInstructions.Text = "lblInstructions"
        '
        'Form_ValidLinkTypesSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 361)
        Me.Controls.Add(Me.TypeAndStatusTree)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.pnlCmd)
        Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "Form_ValidLinkTypesSelector"
        Me.Text = "Valid Link Type Criteria"
        Me.Controls.SetChildIndex(Me.pnlCmd, 0)
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.TypeAndStatusTree, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlCmd.ResumeLayout(False)
        CType(Me.TypeAndStatusTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCmd As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TypeAndStatusTree As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents lblInstructions As Infragistics.Win.Misc.UltraLabel
End Class
