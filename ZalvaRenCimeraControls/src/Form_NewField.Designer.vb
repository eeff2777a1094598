<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_NewField
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlCmd = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreate = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFieldName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboFieldType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblObjectId = New Infragistics.Win.Misc.UltraLabel()
        Me.txtObjectId = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblObjectIdPrefix = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlCmd.SuspendLayout()
        CType(Me.txtFieldName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFieldType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObjectId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCmd
        '
        Me.pnlCmd.Controls.Add(Me.cmdCancel)
        Me.pnlCmd.Controls.Add(Me.cmdCreate)
        Me.pnlCmd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCmd.Location = New System.Drawing.Point(0, 97)
        Me.pnlCmd.Name = "pnlCmd"
        Me.pnlCmd.Size = New System.Drawing.Size(324, 40)
        Me.pnlCmd.TabIndex = 99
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
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(13, 43)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel1.TabIndex = 5
        Me.UltraLabel1.Text = "Field type"
        '
        'txtFieldName
        '
        Me.txtFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFieldName.Location = New System.Drawing.Point(119, 9)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(196, 24)
        Me.txtFieldName.TabIndex = 0
        Me.txtFieldName.Text = "txtFieldName"
        '
        'cboFieldType
        '
        Me.cboFieldType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFieldType.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VistaComboButton
        Me.cboFieldType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboFieldType.Location = New System.Drawing.Point(119, 39)
        Me.cboFieldType.MaxDropDownItems = 25
        Me.cboFieldType.Name = "cboFieldType"
        Me.cboFieldType.Nullable = False
        Me.cboFieldType.Size = New System.Drawing.Size(196, 24)
        Me.cboFieldType.TabIndex = 1
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(12, 13)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(100, 23)
        Me.UltraLabel2.TabIndex = 9
        Me.UltraLabel2.Text = "Field name"
        '
        'lblObjectId
        '
        Me.lblObjectId.Location = New System.Drawing.Point(12, 72)
        Me.lblObjectId.Name = "lblObjectId"
        Me.lblObjectId.Size = New System.Drawing.Size(55, 23)
        Me.lblObjectId.TabIndex = 11
        Me.lblObjectId.Text = "Object Id"
        '
        'txtObjectId
        '
        Me.txtObjectId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObjectId.Location = New System.Drawing.Point(119, 68)
        Me.txtObjectId.Name = "txtObjectId"
        Me.txtObjectId.Size = New System.Drawing.Size(196, 24)
        Me.txtObjectId.TabIndex = 2
        Me.txtObjectId.Text = "txtObjectId"
        '
        'lblObjectIdPrefix
        '
        Me.lblObjectIdPrefix.Location = New System.Drawing.Point(86, 72)
        Me.lblObjectIdPrefix.Name = "lblObjectIdPrefix"
        Me.lblObjectIdPrefix.Size = New System.Drawing.Size(39, 23)
        Me.lblObjectIdPrefix.TabIndex = 12
        Me.lblObjectIdPrefix.Text = "FLD:A"
        '
        'Form_NewField
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 137)
        Me.Controls.Add(Me.txtObjectId)
        Me.Controls.Add(Me.lblObjectIdPrefix)
        Me.Controls.Add(Me.lblObjectId)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.cboFieldType)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.pnlCmd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_NewField"
        Me.Text = "Create New Field"
        Me.Controls.SetChildIndex(Me.pnlCmd, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtFieldName, 0)
        Me.Controls.SetChildIndex(Me.cboFieldType, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.lblObjectId, 0)
        Me.Controls.SetChildIndex(Me.lblObjectIdPrefix, 0)
        Me.Controls.SetChildIndex(Me.txtObjectId, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlCmd.ResumeLayout(False)
        CType(Me.txtFieldName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFieldType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObjectId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCmd As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFieldName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboFieldType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblObjectId As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtObjectId As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblObjectIdPrefix As Infragistics.Win.Misc.UltraLabel
End Class
