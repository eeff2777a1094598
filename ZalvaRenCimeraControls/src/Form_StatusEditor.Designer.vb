<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_StatusEditor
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
    Friend WithEvents mnuMain As ZalvaRen.Cimera.Controls.BetterMenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents lblStatic As System.Windows.Forms.Label
    Friend WithEvents chkStatic As System.Windows.Forms.CheckBox
    Friend WithEvents lblWorkflow As System.Windows.Forms.Label
    Friend WithEvents chkWorkflow As System.Windows.Forms.CheckBox
    Friend WithEvents lblChange As System.Windows.Forms.Label
    Friend WithEvents chkChange As System.Windows.Forms.CheckBox
    Friend WithEvents lblFinal As System.Windows.Forms.Label
    Friend WithEvents chkFinal As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.mnuMain = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblId = New System.Windows.Forms.Label()
        Me.txtId = New System.Windows.Forms.TextBox()
        Me.lblStatic = New System.Windows.Forms.Label()
        Me.chkStatic = New System.Windows.Forms.CheckBox()
        Me.lblWorkflow = New System.Windows.Forms.Label()
        Me.chkWorkflow = New System.Windows.Forms.CheckBox()
        Me.lblChange = New System.Windows.Forms.Label()
        Me.chkChange = New System.Windows.Forms.CheckBox()
        Me.lblFinal = New System.Windows.Forms.Label()
        Me.chkFinal = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Text = "&Save"
        Me.mnuSave.Image = My.Resources.Resources.save
        Me.mnuApply.Name = "mnuApply"
        Me.mnuApply.Text = "&Apply"
        Me.mnuApply.Image = My.Resources.Resources.Apply
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEdit.Image = My.Resources.Resources.EditItem
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(460, 24)
        Me.lblName.Location = New System.Drawing.Point(12, 35)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 32)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(312, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(12, 63)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 60)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(312, 60)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblId.Location = New System.Drawing.Point(12, 131)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(120, 18)
        Me.lblId.Text = "Id"
        Me.txtId.Location = New System.Drawing.Point(136, 128)
        Me.txtId.Name = "txtId"
        Me.txtId.Size = New System.Drawing.Size(312, 20)
        Me.txtId.TabIndex = 2
        Me.txtId.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatic.Location = New System.Drawing.Point(12, 159)
        Me.lblStatic.Name = "lblStatic"
        Me.lblStatic.Size = New System.Drawing.Size(120, 18)
        Me.lblStatic.Text = "Static"
        Me.chkStatic.Location = New System.Drawing.Point(136, 156)
        Me.chkStatic.Name = "chkStatic"
        Me.chkStatic.Size = New System.Drawing.Size(312, 20)
        Me.chkStatic.TabIndex = 3
        Me.chkStatic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWorkflow.Location = New System.Drawing.Point(12, 187)
        Me.lblWorkflow.Name = "lblWorkflow"
        Me.lblWorkflow.Size = New System.Drawing.Size(120, 18)
        Me.lblWorkflow.Text = "Workflow"
        Me.chkWorkflow.Location = New System.Drawing.Point(136, 184)
        Me.chkWorkflow.Name = "chkWorkflow"
        Me.chkWorkflow.Size = New System.Drawing.Size(312, 20)
        Me.chkWorkflow.TabIndex = 4
        Me.chkWorkflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChange.Location = New System.Drawing.Point(12, 215)
        Me.lblChange.Name = "lblChange"
        Me.lblChange.Size = New System.Drawing.Size(120, 18)
        Me.lblChange.Text = "Change"
        Me.chkChange.Location = New System.Drawing.Point(136, 212)
        Me.chkChange.Name = "chkChange"
        Me.chkChange.Size = New System.Drawing.Size(312, 20)
        Me.chkChange.TabIndex = 5
        Me.chkChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFinal.Location = New System.Drawing.Point(12, 243)
        Me.lblFinal.Name = "lblFinal"
        Me.lblFinal.Size = New System.Drawing.Size(120, 18)
        Me.lblFinal.Text = "Final"
        Me.chkFinal.Location = New System.Drawing.Point(136, 240)
        Me.chkFinal.Name = "chkFinal"
        Me.chkFinal.Size = New System.Drawing.Size(312, 20)
        Me.chkFinal.TabIndex = 6
        Me.chkFinal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(460, 272)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblId)
        Me.Controls.Add(Me.txtId)
        Me.Controls.Add(Me.lblStatic)
        Me.Controls.Add(Me.chkStatic)
        Me.Controls.Add(Me.lblWorkflow)
        Me.Controls.Add(Me.chkWorkflow)
        Me.Controls.Add(Me.lblChange)
        Me.Controls.Add(Me.chkChange)
        Me.Controls.Add(Me.lblFinal)
        Me.Controls.Add(Me.chkFinal)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "Form_StatusEditor"
        Me.Text = "Status"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
