Imports System.ComponentModel

Partial Class Form_Queries
    Inherits CimeraForm

    Friend WithEvents lvwQueries As QueryListView

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkShowAllQueries As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents QueryListControl As CimeraListControl

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Queries))
        Me.QueryListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.chkShowAllQueries = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        CType(Me.chkShowAllQueries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'QueryListControl
        '
        Me.QueryListControl.AllowRefresh = True
        Me.QueryListControl.BackColor = System.Drawing.SystemColors.Control
        Me.QueryListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.QueryListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryListControl.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.QueryListControl.Location = New System.Drawing.Point(0, 0)
        Me.QueryListControl.Name = "QueryListControl"
        Me.QueryListControl.Size = New System.Drawing.Size(560, 222)
        Me.QueryListControl.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.chkShowAllQueries)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 222)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.pnlButtons.TabIndex = 4
        '
        'chkShowAllQueries
        '
        Me.chkShowAllQueries.Location = New System.Drawing.Point(9, 12)
        Me.chkShowAllQueries.Name = "chkShowAllQueries"
        Me.chkShowAllQueries.Size = New System.Drawing.Size(206, 19)
        Me.chkShowAllQueries.TabIndex = 1
        Me.chkShowAllQueries.Text = "Show all private and public queries"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(480, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'Form_Queries
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(560, 262)
        Me.Controls.Add(Me.QueryListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Queries"
        Me.Text = "Manage Queries"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.chkShowAllQueries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
