<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ExternalDataSources
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Friend WithEvents lvwDataSources As ZalvaRen.Cimera.Controls.ExternalDataSourceListView
    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataSourceListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    Friend WithEvents cmdAddEDS As Infragistics.Win.Misc.UltraButton
    Friend WithEvents EdsContextMenu As ZalvaRen.Cimera.Controls.XDataSourceContextMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
              Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ExternalDataSources))
        Me.DataSourceListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdAddEDS = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.EdsContextMenu = New ZalvaRen.Cimera.Controls.XDataSourceContextMenu()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataSourceListControl
        '
        Me.DataSourceListControl.AllowRefresh = True
        Me.DataSourceListControl.BackColor = System.Drawing.SystemColors.Control
        Me.DataSourceListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.DataSourceListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataSourceListControl.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DataSourceListControl.HideItemsInFinalState = False
        Me.DataSourceListControl.Location = New System.Drawing.Point(0, 0)
        Me.DataSourceListControl.Name = "DataSourceListControl"
        Me.DataSourceListControl.Size = New System.Drawing.Size(560, 222)
        Me.DataSourceListControl.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAddEDS)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 222)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.pnlButtons.TabIndex = 4
        '
        'cmdAddEDS
        '
        Me.cmdAddEDS.Location = New System.Drawing.Point(8, 8)
        Me.cmdAddEDS.Name = "cmdAddEDS"
        Me.cmdAddEDS.Size = New System.Drawing.Size(118, 24)
        Me.cmdAddEDS.TabIndex = 3
        Me.cmdAddEDS.Text = "&New Data Source..."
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
        'EdsContextMenu
        '
        Me.EdsContextMenu.DefaultItem = 0
        Me.EdsContextMenu.Name = "EdsContextMenu"
        Me.EdsContextMenu.Size = New System.Drawing.Size(236, 154)
        '
        'Form_ExternalDataSources
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(560, 262)
        Me.Controls.Add(Me.DataSourceListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_ExternalDataSources"
        Me.Text = "Manage External Data Sources"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
