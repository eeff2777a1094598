Partial Class Form_Activities
    Inherits CimeraForm

    Friend WithEvents lvwActivities As ZalvaRen.Cimera.Controls.ActivitiesListView

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ActivitiesContextMenu As ZalvaRen.Cimera.Controls.ActivityContextMenu
    Friend WithEvents ActivitiesListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Activities))
        Me.ActivitiesContextMenu = New ZalvaRen.Cimera.Controls.ActivityContextMenu()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.ActivitiesListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ActivitiesContextMenu
        '
        Me.ActivitiesContextMenu.DefaultItem = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 349)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(736, 40)
        Me.Panel1.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(656, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'ActivitiesListControl
        '
        Me.ActivitiesListControl.AllowRefresh = True
        Me.ActivitiesListControl.BackColor = System.Drawing.SystemColors.Control
        Me.ActivitiesListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.ActivitiesListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivitiesListControl.Location = New System.Drawing.Point(0, 0)
        Me.ActivitiesListControl.Name = "ActivitiesListControl"
        Me.ActivitiesListControl.Size = New System.Drawing.Size(736, 349)
        Me.ActivitiesListControl.TabIndex = 2
        '
        'Form_Activities
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(736, 389)
        Me.Controls.Add(Me.ActivitiesListControl)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Activities"
        Me.Text = "Activity List"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
