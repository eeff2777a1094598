Option Infer Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Dashboards
    Inherits CimeraForm

    Friend WithEvents lvwDashboards As DashboardListView
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkShowAllDashboards As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents DashboardListControl As CimeraListControl
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Dashboards))
        Me.DashboardListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.chkShowAllDashboards = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        CType(Me.chkShowAllDashboards, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DashboardListControl
        '
        Me.DashboardListControl.AllowRefresh = True
        Me.DashboardListControl.BackColor = System.Drawing.SystemColors.Control
        Me.DashboardListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.DashboardListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DashboardListControl.Location = New System.Drawing.Point(0, 0)
        Me.DashboardListControl.Name = "DashboardListControl"
        Me.DashboardListControl.Size = New System.Drawing.Size(560, 222)
        Me.DashboardListControl.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.chkShowAllDashboards)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 222)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.pnlButtons.TabIndex = 4
        '
        'chkShowAllDashboards
        '
        Me.chkShowAllDashboards.Location = New System.Drawing.Point(9, 10)
        Me.chkShowAllDashboards.Name = "chkShowAllDashboards"
        Me.chkShowAllDashboards.Size = New System.Drawing.Size(220, 23)
        Me.chkShowAllDashboards.TabIndex = 1
        Me.chkShowAllDashboards.Text = "Show all private and public Dashboards"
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
        'Form_Dashboards
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(560, 262)
        Me.Controls.Add(Me.DashboardListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Dashboards"
        Me.Text = "Manage Dashboards"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.chkShowAllDashboards, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
