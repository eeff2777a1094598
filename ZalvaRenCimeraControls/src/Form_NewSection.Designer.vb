<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_NewSection
    Inherits CimeraForm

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
        Me.pnlCmd = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreate = New Infragistics.Win.Misc.UltraButton()
        Me.txtObjectId = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblObjectIdPrefix = New Infragistics.Win.Misc.UltraLabel()
        Me.lblObjectId = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSectionName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlCmd.SuspendLayout()
        CType(Me.txtObjectId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSectionName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCmd
        '
        Me.pnlCmd.Controls.Add(Me.cmdCancel)
        Me.pnlCmd.Controls.Add(Me.cmdCreate)
        Me.pnlCmd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCmd.Location = New System.Drawing.Point(0, 71)
        Me.pnlCmd.Name = "pnlCmd"
        Me.pnlCmd.Size = New System.Drawing.Size(324, 40)
        Me.pnlCmd.TabIndex = 107
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(242, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdCreate
        '
        Me.cmdCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreate.Location = New System.Drawing.Point(162, 8)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(72, 24)
        Me.cmdCreate.TabIndex = 0
        Me.cmdCreate.Text = "&Create"
        '
        'txtObjectId
        '
        Me.txtObjectId.Location = New System.Drawing.Point(118, 39)
        Me.txtObjectId.Name = "txtObjectId"
        Me.txtObjectId.Size = New System.Drawing.Size(196, 24)
        Me.txtObjectId.TabIndex = 102
        Me.txtObjectId.Text = "txtObjectId"
        '
        'lblObjectIdPrefix
        '
        Me.lblObjectIdPrefix.Location = New System.Drawing.Point(85, 43)
        Me.lblObjectIdPrefix.Name = "lblObjectIdPrefix"
        Me.lblObjectIdPrefix.Size = New System.Drawing.Size(45, 24)
        Me.lblObjectIdPrefix.TabIndex = 106
        Me.lblObjectIdPrefix.Text = "TAB:"
        '
        'lblObjectId
        '
        Me.lblObjectId.Location = New System.Drawing.Point(11, 43)
        Me.lblObjectId.Name = "lblObjectId"
        Me.lblObjectId.Size = New System.Drawing.Size(61, 24)
        Me.lblObjectId.TabIndex = 105
        Me.lblObjectId.Text = "Object Id"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(11, 13)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(106, 24)
        Me.UltraLabel2.TabIndex = 104
        Me.UltraLabel2.Text = "Section name"
        '
        'txtSectionName
        '
        Me.txtSectionName.Location = New System.Drawing.Point(118, 9)
        Me.txtSectionName.Name = "txtSectionName"
        Me.txtSectionName.Size = New System.Drawing.Size(196, 24)
        Me.txtSectionName.TabIndex = 100
        Me.txtSectionName.Text = "txtSectionName"
        '
        'Form_NewSection
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 111)
        Me.Controls.Add(Me.pnlCmd)
        Me.Controls.Add(Me.txtObjectId)
        Me.Controls.Add(Me.lblObjectIdPrefix)
        Me.Controls.Add(Me.lblObjectId)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.txtSectionName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_NewSection"
        Me.Text = "Create New Section"
        Me.Controls.SetChildIndex(Me.txtSectionName, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.lblObjectId, 0)
        Me.Controls.SetChildIndex(Me.lblObjectIdPrefix, 0)
        Me.Controls.SetChildIndex(Me.txtObjectId, 0)
        Me.Controls.SetChildIndex(Me.pnlCmd, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlCmd.ResumeLayout(False)
        CType(Me.txtObjectId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSectionName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCmd As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtObjectId As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblObjectIdPrefix As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblObjectId As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSectionName As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
