<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_CIList
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabbedCIDisplay As ZalvaRen.Cimera.Controls.UserControl_CIsTabbedByType

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CIList))
        Me.TabbedCIDisplay = New ZalvaRen.Cimera.Controls.UserControl_CIsTabbedByType()
        Me.ButtonStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.ShowHideFinalStateButton = New System.Windows.Forms.ToolStripButton()
        Me.ButtonStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabbedCIDisplay
        '
        Me.TabbedCIDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedCIDisplay.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.TabbedCIDisplay.Location = New System.Drawing.Point(0, 25)
        Me.TabbedCIDisplay.Name = "TabbedCIDisplay"
        Me.TabbedCIDisplay.NoItemsText = "No matching items found"
        Me.TabbedCIDisplay.Size = New System.Drawing.Size(504, 437)
        Me.TabbedCIDisplay.TabIndex = 0
        '
        'ButtonStrip
        '
        Me.ButtonStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowHideFinalStateButton})
        Me.ButtonStrip.Location = New System.Drawing.Point(0, 0)
        Me.ButtonStrip.Name = "ButtonStrip"
        Me.ButtonStrip.Size = New System.Drawing.Size(504, 25)
        Me.ButtonStrip.TabIndex = 2
        Me.ButtonStrip.Text = "ToolStrip1"
        '
        'ShowHideFinalStateButton
        '
        Me.ShowHideFinalStateButton.Image = CType(resources.GetObject("ShowHideFinalStateButton.Image"), System.Drawing.Image)
        Me.ShowHideFinalStateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ShowHideFinalStateButton.Name = "ShowHideFinalStateButton"
        Me.ShowHideFinalStateButton.Size = New System.Drawing.Size(151, 22)
        Me.ShowHideFinalStateButton.Text = "Hide Items in final state"
        '
        'Form_CIList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(504, 462)
        Me.Controls.Add(Me.TabbedCIDisplay)
        Me.Controls.Add(Me.ButtonStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_CIList"
        Me.Text = "Form_CIList"
        Me.ButtonStrip.ResumeLayout(False)
        Me.ButtonStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonStrip As BetterToolStrip
    Friend WithEvents ShowHideFinalStateButton As System.Windows.Forms.ToolStripButton
End Class
