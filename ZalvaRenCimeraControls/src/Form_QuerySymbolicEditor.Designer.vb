<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_QuerySymbolicEditor
    Inherits CimeraForm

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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents lblItemType As System.Windows.Forms.Label
    Friend WithEvents cboItemType As System.Windows.Forms.ComboBox
    Friend WithEvents lblWhere As System.Windows.Forms.Label
    Friend WithEvents txtWhere As System.Windows.Forms.TextBox
    Friend WithEvents lblContextMenu As System.Windows.Forms.Label
    Friend WithEvents chkContextMenu As System.Windows.Forms.CheckBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.txtPrompt = New System.Windows.Forms.TextBox()
        Me.lblItemType = New System.Windows.Forms.Label()
        Me.cboItemType = New System.Windows.Forms.ComboBox()
        Me.lblWhere = New System.Windows.Forms.Label()
        Me.txtWhere = New System.Windows.Forms.TextBox()
        Me.lblContextMenu = New System.Windows.Forms.Label()
        Me.chkContextMenu = New System.Windows.Forms.CheckBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblName.Location = New System.Drawing.Point(12, 13)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 10)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(312, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.MaxLength = 50
        Me.lblType.Location = New System.Drawing.Point(12, 41)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(120, 18)
        Me.lblType.Text = "Type"
        Me.cboType.Location = New System.Drawing.Point(136, 38)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(312, 21)
        Me.cboType.TabIndex = 1
        Me.cboType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblPrompt.Location = New System.Drawing.Point(12, 70)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(120, 18)
        Me.lblPrompt.Text = "Prompt"
        Me.txtPrompt.Location = New System.Drawing.Point(136, 67)
        Me.txtPrompt.Name = "txtPrompt"
        Me.txtPrompt.Size = New System.Drawing.Size(312, 40)
        Me.txtPrompt.TabIndex = 2
        Me.txtPrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrompt.Multiline = True
        Me.lblItemType.Location = New System.Drawing.Point(12, 118)
        Me.lblItemType.Name = "lblItemType"
        Me.lblItemType.Size = New System.Drawing.Size(120, 18)
        Me.lblItemType.Text = "Item type"
        Me.cboItemType.Location = New System.Drawing.Point(136, 115)
        Me.cboItemType.Name = "cboItemType"
        Me.cboItemType.Size = New System.Drawing.Size(312, 21)
        Me.cboItemType.TabIndex = 3
        Me.cboItemType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemType.Sorted = True
        Me.lblWhere.Location = New System.Drawing.Point(12, 147)
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Size = New System.Drawing.Size(120, 18)
        Me.lblWhere.Text = "Condition"
        Me.txtWhere.Location = New System.Drawing.Point(136, 144)
        Me.txtWhere.Name = "txtWhere"
        Me.txtWhere.Size = New System.Drawing.Size(312, 40)
        Me.txtWhere.TabIndex = 4
        Me.txtWhere.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWhere.Multiline = True
        Me.lblContextMenu.Location = New System.Drawing.Point(12, 195)
        Me.lblContextMenu.Name = "lblContextMenu"
        Me.lblContextMenu.Size = New System.Drawing.Size(120, 18)
        Me.lblContextMenu.Text = "On context menu"
        Me.chkContextMenu.Location = New System.Drawing.Point(136, 192)
        Me.chkContextMenu.Name = "chkContextMenu"
        Me.chkContextMenu.Size = New System.Drawing.Size(312, 20)
        Me.chkContextMenu.TabIndex = 5
        Me.chkContextMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(460, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(372, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(292, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(460, 264)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.txtPrompt)
        Me.Controls.Add(Me.lblItemType)
        Me.Controls.Add(Me.cboItemType)
        Me.Controls.Add(Me.lblWhere)
        Me.Controls.Add(Me.txtWhere)
        Me.Controls.Add(Me.lblContextMenu)
        Me.Controls.Add(Me.chkContextMenu)
        Me.Controls.Add(Me.pnlButtons)
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Form_QuerySymbolicEditor"
        Me.Text = "Symbolic"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
