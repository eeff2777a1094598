<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Promote
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdPromote As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdReason As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtCIObjSpec As System.Windows.Forms.TextBox
    Friend WithEvents cboToStatus As Infragistics.Win.UltraWinEditors.UltraComboEditor
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Promote))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdReason = New Infragistics.Win.Misc.UltraButton()
        Me.cmdPromote = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.txtCIObjSpec = New System.Windows.Forms.TextBox()
        Me.cboToStatus = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        CType(Me.cboToStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Promote"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To:"
        '
        'cmdReason
        '
        Me.cmdReason.Location = New System.Drawing.Point(9, 8)
        Me.cmdReason.Name = "cmdReason"
        Me.cmdReason.Size = New System.Drawing.Size(96, 24)
        Me.cmdReason.TabIndex = 2
        Me.cmdReason.Text = "Add &Reason"
        '
        'cmdPromote
        '
        Me.cmdPromote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPromote.Location = New System.Drawing.Point(329, 8)
        Me.cmdPromote.Name = "cmdPromote"
        Me.cmdPromote.Size = New System.Drawing.Size(72, 24)
        Me.cmdPromote.TabIndex = 0
        Me.cmdPromote.Text = "&Promote"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(409, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'txtCIObjSpec
        '
        Me.txtCIObjSpec.BackColor = System.Drawing.SystemColors.Control
        Me.txtCIObjSpec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCIObjSpec.Location = New System.Drawing.Point(64, 9)
        Me.txtCIObjSpec.Name = "txtCIObjSpec"
        Me.txtCIObjSpec.Size = New System.Drawing.Size(416, 15)
        Me.txtCIObjSpec.TabIndex = 6
        Me.txtCIObjSpec.TabStop = False
        Me.txtCIObjSpec.Text = "CI Spec"
        '
        'cboToStatus
        '
        Me.cboToStatus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.cboToStatus.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboToStatus.Location = New System.Drawing.Point(64, 32)
        Me.cboToStatus.Name = "cboToStatus"
        Me.cboToStatus.Size = New System.Drawing.Size(416, 21)
        Me.cboToStatus.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboToStatus.TabIndex = 7
        Me.cboToStatus.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdReason)
        Me.pnlButtons.Controls.Add(Me.cmdPromote)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 59)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(490, 40)
        Me.pnlButtons.TabIndex = 8
        '
        'Form_Promote
        '
        Me.AcceptButton = Me.cmdPromote
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(490, 99)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.cboToStatus)
        Me.Controls.Add(Me.txtCIObjSpec)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Promote"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Promote Item"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.txtCIObjSpec, 0)
        Me.Controls.SetChildIndex(Me.cboToStatus, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        CType(Me.cboToStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
