<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Delete
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstCIs As System.Windows.Forms.ListBox
    Friend WithEvents cmdReason As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblCIText As System.Windows.Forms.Label
    Friend WithEvents lblReasonText As System.Windows.Forms.Label
    Friend WithEvents pnlCmd As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Delete))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstCIs = New System.Windows.Forms.ListBox()
        Me.lblCIText = New System.Windows.Forms.Label()
        Me.lblReasonText = New System.Windows.Forms.Label()
        Me.cmdReason = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDelete = New Infragistics.Win.Misc.UltraButton()
        Me.pnlCmd = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlCmd.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(378, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Are you sure you want to delete the following item(s)?"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstCIs
        '
        Me.lstCIs.BackColor = System.Drawing.SystemColors.Control
        Me.lstCIs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstCIs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstCIs.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCIs.Location = New System.Drawing.Point(8, 8)
        Me.lstCIs.Name = "lstCIs"
        Me.lstCIs.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lstCIs.Size = New System.Drawing.Size(362, 61)
        Me.lstCIs.TabIndex = 3
        Me.lstCIs.TabStop = False
        '
        'lblCIText
        '
        Me.lblCIText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCIText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCIText.Location = New System.Drawing.Point(0, 95)
        Me.lblCIText.Name = "lblCIText"
        Me.lblCIText.Size = New System.Drawing.Size(378, 37)
        Me.lblCIText.TabIndex = 4
        Me.lblCIText.Text = "This will delete the item, any child items, any versions it may have and any links" &
    " that it may have to other items."
        '
        'lblReasonText
        '
        Me.lblReasonText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblReasonText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReasonText.Location = New System.Drawing.Point(0, 132)
        Me.lblReasonText.Name = "lblReasonText"
        Me.lblReasonText.Size = New System.Drawing.Size(378, 27)
        Me.lblReasonText.TabIndex = 6
        Me.lblReasonText.Text = "Any reason supplied will be used for the deletion of every item in the list"
        '
        'cmdReason
        '
        Me.cmdReason.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReason.Location = New System.Drawing.Point(8, 9)
        Me.cmdReason.Name = "cmdReason"
        Me.cmdReason.Size = New System.Drawing.Size(96, 24)
        Me.cmdReason.TabIndex = 2
        Me.cmdReason.Text = "Add &Reason"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(296, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(216, 9)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(72, 24)
        Me.cmdDelete.TabIndex = 0
        Me.cmdDelete.Text = "&Delete"
        '
        'pnlCmd
        '
        Me.pnlCmd.Controls.Add(Me.cmdReason)
        Me.pnlCmd.Controls.Add(Me.cmdCancel)
        Me.pnlCmd.Controls.Add(Me.cmdDelete)
        Me.pnlCmd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCmd.Location = New System.Drawing.Point(0, 159)
        Me.pnlCmd.Name = "pnlCmd"
        Me.pnlCmd.Size = New System.Drawing.Size(378, 40)
        Me.pnlCmd.TabIndex = 10
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstCIs)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 18)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(8)
        Me.Panel2.Size = New System.Drawing.Size(378, 77)
        Me.Panel2.TabIndex = 11
        '
        'Form_Delete
        '
        Me.AcceptButton = Me.cmdDelete
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(378, 199)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblCIText)
        Me.Controls.Add(Me.lblReasonText)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlCmd)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Delete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirm Deletion"
        Me.pnlCmd.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
