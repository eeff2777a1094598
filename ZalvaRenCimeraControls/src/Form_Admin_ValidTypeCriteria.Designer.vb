<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_ValidTypeCriteria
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

    Friend WithEvents lblObjectType As System.Windows.Forms.Label
    Friend WithEvents cboObjectType As System.Windows.Forms.ComboBox
    Friend WithEvents lblItemType As System.Windows.Forms.Label
    Friend WithEvents cboItemType As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatuses As System.Windows.Forms.Label
    Friend WithEvents txtStatuses As System.Windows.Forms.TextBox
    Friend WithEvents cmdStatuses As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblObjectType = New System.Windows.Forms.Label()
        Me.cboObjectType = New System.Windows.Forms.ComboBox()
        Me.lblItemType = New System.Windows.Forms.Label()
        Me.cboItemType = New System.Windows.Forms.ComboBox()
        Me.lblStatuses = New System.Windows.Forms.Label()
        Me.txtStatuses = New System.Windows.Forms.TextBox()
        Me.cmdStatuses = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblObjectType.Location = New System.Drawing.Point(12, 13)
        Me.lblObjectType.Name = "lblObjectType"
        Me.lblObjectType.Size = New System.Drawing.Size(120, 18)
        Me.lblObjectType.Text = "Object type"
        Me.cboObjectType.Location = New System.Drawing.Point(136, 10)
        Me.cboObjectType.Name = "cboObjectType"
        Me.cboObjectType.Size = New System.Drawing.Size(312, 21)
        Me.cboObjectType.TabIndex = 0
        Me.cboObjectType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboObjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblItemType.Location = New System.Drawing.Point(12, 42)
        Me.lblItemType.Name = "lblItemType"
        Me.lblItemType.Size = New System.Drawing.Size(120, 18)
        Me.lblItemType.Text = "Item type"
        Me.cboItemType.Location = New System.Drawing.Point(136, 39)
        Me.cboItemType.Name = "cboItemType"
        Me.cboItemType.Size = New System.Drawing.Size(312, 21)
        Me.cboItemType.TabIndex = 1
        Me.cboItemType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemType.Sorted = True
        Me.lblStatuses.Location = New System.Drawing.Point(12, 71)
        Me.lblStatuses.Name = "lblStatuses"
        Me.lblStatuses.Size = New System.Drawing.Size(120, 18)
        Me.lblStatuses.Text = "Statuses"
        Me.txtStatuses.Location = New System.Drawing.Point(136, 68)
        Me.txtStatuses.Name = "txtStatuses"
        Me.txtStatuses.Size = New System.Drawing.Size(312, 40)
        Me.txtStatuses.TabIndex = 2
        Me.txtStatuses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatuses.Multiline = True
        Me.txtStatuses.ReadOnly = True
        Me.cmdStatuses.Location = New System.Drawing.Point(12, 116)
        Me.cmdStatuses.Name = "cmdStatuses"
        Me.cmdStatuses.Size = New System.Drawing.Size(436, 24)
        Me.cmdStatuses.TabIndex = 3
        Me.cmdStatuses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStatuses.Text = "&Statuses..."
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(460, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(372, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(292, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.ClientSize = New System.Drawing.Size(460, 192)
        Me.Controls.Add(Me.lblObjectType)
        Me.Controls.Add(Me.cboObjectType)
        Me.Controls.Add(Me.lblItemType)
        Me.Controls.Add(Me.cboItemType)
        Me.Controls.Add(Me.lblStatuses)
        Me.Controls.Add(Me.txtStatuses)
        Me.Controls.Add(Me.cmdStatuses)
        Me.Controls.Add(Me.pnlButtons)
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Form_Admin_ValidTypeCriteria"
        Me.Text = "Valid Type Criteria"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
