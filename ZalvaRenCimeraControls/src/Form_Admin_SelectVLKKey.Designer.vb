<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_SelectVLKKey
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

    Friend WithEvents lblHeaderText As System.Windows.Forms.Label
    Friend WithEvents lvwKeys As System.Windows.Forms.ListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblHeaderText = New System.Windows.Forms.Label()
        Me.lvwKeys = New System.Windows.Forms.ListView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblHeaderText.Location = New System.Drawing.Point(12, 10)
        Me.lblHeaderText.Name = "lblHeaderText"
        Me.lblHeaderText.Size = New System.Drawing.Size(596, 34)
        Me.lblHeaderText.TabIndex = 0
        Me.lblHeaderText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwKeys.Location = New System.Drawing.Point(12, 52)
        Me.lvwKeys.Name = "lvwKeys"
        Me.lvwKeys.Size = New System.Drawing.Size(596, 260)
        Me.lvwKeys.TabIndex = 1
        Me.lvwKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwKeys.View = System.Windows.Forms.View.Details
        Me.lvwKeys.FullRowSelect = True
        Me.lvwKeys.HideSelection = False
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(620, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(532, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(452, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.ClientSize = New System.Drawing.Size(620, 364)
        Me.Controls.Add(Me.lblHeaderText)
        Me.Controls.Add(Me.lvwKeys)
        Me.Controls.Add(Me.pnlButtons)
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_SelectVLKKey"
        Me.Text = "Select Valid Link"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
