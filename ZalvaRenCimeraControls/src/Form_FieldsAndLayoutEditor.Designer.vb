<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_FieldsAndLayoutEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_FieldsAndLayoutEditor))
        Me.FormLayout = New ZalvaRen.Cimera.Controls.uc_FormLayout()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormLayout
        '
        Me.FormLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormLayout.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormLayout.Location = New System.Drawing.Point(0, 24)
        Me.FormLayout.Name = "FormLayout"
        Me.FormLayout.Size = New System.Drawing.Size(1015, 539)
        Me.FormLayout.TabIndex = 0
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1015, 24)
        Me.mnuMain.TabIndex = 4
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Resources.save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(59, 20)
        Me.mnuSave.Text = "&Save"
        Me.mnuSave.ToolTipText = "Save and close"
        '
        'Form_FieldsAndLayoutEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 563)
        Me.Controls.Add(Me.FormLayout)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_FieldsAndLayoutEditor"
        Me.Text = "Fields and Layout Editor"
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.Controls.SetChildIndex(Me.mnuMain, 0)
        Me.Controls.SetChildIndex(Me.FormLayout, 0)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Preview As ZalvaRen.Cimera.Controls.UserControl_ItemDisplayStandard
    Friend WithEvents FormLayout As ZalvaRen.Cimera.Controls.uc_FormLayout
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
End Class
