Partial Class Form_GridHideColumns
    Inherits [CimeraForm]

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_GridHideColumns))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlHideColumns = New System.Windows.Forms.Panel()
        Me.UserControl_Grid_HideColumns1 = New ZalvaRen.Cimera.Controls.UserControl_Grid_HideColumns()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlHideColumns.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdOk)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 350)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(296, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOk.Location = New System.Drawing.Point(216, 9)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "&Close"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlHideColumns)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(296, 350)
        Me.pnlMain.TabIndex = 2
        '
        'pnlHideColumns
        '
        Me.pnlHideColumns.Controls.Add(Me.UserControl_Grid_HideColumns1)
        Me.pnlHideColumns.Controls.Add(Me.UltraLabel7)
        Me.pnlHideColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHideColumns.Location = New System.Drawing.Point(0, 0)
        Me.pnlHideColumns.Name = "pnlHideColumns"
        Me.pnlHideColumns.Size = New System.Drawing.Size(296, 350)
        Me.pnlHideColumns.TabIndex = 2
        '
        'UserControl_Grid_HideColumns1
        '
        Me.UserControl_Grid_HideColumns1.Location = New System.Drawing.Point(0, 46)
        Me.UserControl_Grid_HideColumns1.Name = "UserControl_Grid_HideColumns1"
        Me.UserControl_Grid_HideColumns1.Size = New System.Drawing.Size(296, 111)
        Me.UserControl_Grid_HideColumns1.TabIndex = 0
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel7.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Padding = New System.Windows.Forms.Padding(10, 10, 10, 10)
        Me.UltraLabel7.Size = New System.Drawing.Size(296, 37)
        Me.UltraLabel7.TabIndex = 0
        Me.UltraLabel7.Text = "Select the columns to view"
        '
        'Form_GridHideColumns
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdOk
        Me.ClientSize = New System.Drawing.Size(296, 390)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(304, 0)
        Me.Name = "Form_GridHideColumns"
        Me.Text = "Grid Column Filter"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlHideColumns.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlButtons As Panel
    Friend WithEvents pnlMain As Panel
    Friend WithEvents UserControl_Grid_HideColumns1 As UserControl_Grid_HideColumns
    Friend WithEvents pnlHideColumns As Panel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
End Class
