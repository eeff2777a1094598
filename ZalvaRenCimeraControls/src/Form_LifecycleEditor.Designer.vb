<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_LifecycleEditor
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LifecycleProperties = New ZalvaRen.Cimera.Controls.uc_PropertyGrid()
        Me.NetworkDiagram = New ZalvaRen.NetworkDiagram.NetworkGraph()
        Me.mnuMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit, Me.mnuAddStatus})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(784, 24)
        Me.mnuMain.TabIndex = 0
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
        'mnuApply
        '
        Me.mnuApply.Image = My.Resources.Resources.Apply
        Me.mnuApply.Name = "mnuApply"
        Me.mnuApply.Size = New System.Drawing.Size(66, 20)
        Me.mnuApply.Text = "&Apply"
        Me.mnuApply.ToolTipText = "Save and reopen in edit mode"
        '
        'mnuEdit
        '
        Me.mnuEdit.Image = My.Resources.Resources.EditItem
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(55, 20)
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEdit.ToolTipText = "Reopen in Edit mode"
        '
        'mnuAddStatus
        '
        Me.mnuAddStatus.Name = "mnuAddStatus"
        Me.mnuAddStatus.Size = New System.Drawing.Size(90, 20)
        Me.mnuAddStatus.Text = "Add S&tatus..."
        Me.mnuAddStatus.ToolTipText = "Add statuses to the lifecycle; right-click a status to add transitions"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.SplitContainer1.Panel1.Controls.Add(Me.LifecycleProperties)
        Me.SplitContainer1.Panel2.Controls.Add(Me.NetworkDiagram)
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 537)
        Me.SplitContainer1.SplitterDistance = 330
        Me.SplitContainer1.TabIndex = 1
        '
        'LifecycleProperties
        '
        Me.LifecycleProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LifecycleProperties.Location = New System.Drawing.Point(0, 0)
        Me.LifecycleProperties.Name = "LifecycleProperties"
        Me.LifecycleProperties.Size = New System.Drawing.Size(330, 537)
        Me.LifecycleProperties.TabIndex = 0
        '
        'NetworkDiagram
        '
        Me.NetworkDiagram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NetworkDiagram.Location = New System.Drawing.Point(0, 0)
        Me.NetworkDiagram.Name = "NetworkDiagram"
        Me.NetworkDiagram.Size = New System.Drawing.Size(450, 537)
        Me.NetworkDiagram.TabIndex = 0
        '
        'Form_LifecycleEditor
        '
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "Form_LifecycleEditor"
        Me.Text = "Lifecycle"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuMain As BetterMenuStrip
    Friend WithEvents mnuSave As ToolStripMenuItem
    Friend WithEvents mnuApply As ToolStripMenuItem
    Friend WithEvents mnuEdit As ToolStripMenuItem
    Friend WithEvents mnuAddStatus As ToolStripMenuItem
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents LifecycleProperties As uc_PropertyGrid
    Friend WithEvents NetworkDiagram As ZalvaRen.NetworkDiagram.NetworkGraph
End Class
