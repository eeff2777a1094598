<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Reason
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

    Friend WithEvents lblRule As System.Windows.Forms.Label
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents txtReason As System.Windows.Forms.TextBox
    Friend WithEvents lblReasonType As System.Windows.Forms.Label
    Friend WithEvents cboReasonType As System.Windows.Forms.ComboBox
    Friend WithEvents lblItems As System.Windows.Forms.Label
    Friend WithEvents lstItems As System.Windows.Forms.ListBox
    Friend WithEvents cmdAddItems As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRemoveItem As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblRule = New System.Windows.Forms.Label()
        Me.lblReason = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.lblReasonType = New System.Windows.Forms.Label()
        Me.cboReasonType = New System.Windows.Forms.ComboBox()
        Me.lblItems = New System.Windows.Forms.Label()
        Me.lstItems = New System.Windows.Forms.ListBox()
        Me.cmdAddItems = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRemoveItem = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblRule.Location = New System.Drawing.Point(12, 10)
        Me.lblRule.Name = "lblRule"
        Me.lblRule.Size = New System.Drawing.Size(456, 18)
        Me.lblRule.TabIndex = 0
        Me.lblRule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReason.Location = New System.Drawing.Point(12, 39)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(120, 18)
        Me.lblReason.Text = "Comment"
        Me.txtReason.Location = New System.Drawing.Point(136, 36)
        Me.txtReason.Name = "txtReason"
        Me.txtReason.Size = New System.Drawing.Size(332, 80)
        Me.txtReason.TabIndex = 1
        Me.txtReason.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReason.Multiline = True
        Me.txtReason.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReason.MaxLength = 4000
        Me.lblReasonType.Location = New System.Drawing.Point(12, 127)
        Me.lblReasonType.Name = "lblReasonType"
        Me.lblReasonType.Size = New System.Drawing.Size(120, 18)
        Me.lblReasonType.Text = "Item type"
        Me.cboReasonType.Location = New System.Drawing.Point(136, 124)
        Me.cboReasonType.Name = "cboReasonType"
        Me.cboReasonType.Size = New System.Drawing.Size(332, 21)
        Me.cboReasonType.TabIndex = 2
        Me.cboReasonType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReasonType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblItems.Location = New System.Drawing.Point(12, 156)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Size = New System.Drawing.Size(120, 18)
        Me.lblItems.Text = "Items"
        Me.lstItems.Location = New System.Drawing.Point(136, 153)
        Me.lstItems.Name = "lstItems"
        Me.lstItems.Size = New System.Drawing.Size(332, 110)
        Me.lstItems.TabIndex = 3
        Me.lstItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddItems.Location = New System.Drawing.Point(12, 271)
        Me.cmdAddItems.Name = "cmdAddItems"
        Me.cmdAddItems.Size = New System.Drawing.Size(456, 24)
        Me.cmdAddItems.TabIndex = 4
        Me.cmdAddItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddItems.Text = "&Add Items..."
        Me.cmdRemoveItem.Location = New System.Drawing.Point(12, 303)
        Me.cmdRemoveItem.Name = "cmdRemoveItem"
        Me.cmdRemoveItem.Size = New System.Drawing.Size(456, 24)
        Me.cmdRemoveItem.TabIndex = 5
        Me.cmdRemoveItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveItem.Text = "&Remove Item"
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(480, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(392, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(312, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.ClientSize = New System.Drawing.Size(480, 379)
        Me.Controls.Add(Me.lblRule)
        Me.Controls.Add(Me.lblReason)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.lblReasonType)
        Me.Controls.Add(Me.cboReasonType)
        Me.Controls.Add(Me.lblItems)
        Me.Controls.Add(Me.lstItems)
        Me.Controls.Add(Me.cmdAddItems)
        Me.Controls.Add(Me.cmdRemoveItem)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "Form_Reason"
        Me.Text = "Reason"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
