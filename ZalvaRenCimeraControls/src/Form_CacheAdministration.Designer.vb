<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_CacheAdministration
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lvwCacheObjects As ZalvaRen.Cimera.Controls.CacheObjectListView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSelectObject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CacheObjectContextMenu As ZalvaRen.Cimera.Controls.CacheAdminContextMenu
    Friend WithEvents CacheObjectListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    Friend WithEvents staStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CacheAdministration))
        Me.lblSelectObject = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.CacheObjectListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.staStatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.pnlButtons.SuspendLayout()
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSelectObject
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblSelectObject.Appearance = Appearance1
        Me.lblSelectObject.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSelectObject.Location = New System.Drawing.Point(0, 0)
        Me.lblSelectObject.Name = "lblSelectObject"
        Me.lblSelectObject.Size = New System.Drawing.Size(512, 24)
        Me.lblSelectObject.TabIndex = 1
        Me.lblSelectObject.Text = "lblSelectObject"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 198)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(512, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(428, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'CacheObjectListControl
        '
        Me.CacheObjectListControl.AllowRefresh = True
        Me.CacheObjectListControl.BackColor = System.Drawing.SystemColors.Control
        Me.CacheObjectListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.CacheObjectListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CacheObjectListControl.Location = New System.Drawing.Point(0, 24)
        Me.CacheObjectListControl.Name = "CacheObjectListControl"
        Me.CacheObjectListControl.Size = New System.Drawing.Size(512, 174)
        Me.CacheObjectListControl.TabIndex = 2
        '
        'staStatusBar
        '
        Me.staStatusBar.Location = New System.Drawing.Point(0, 238)
        Me.staStatusBar.Name = "staStatusBar"
        UltraStatusPanel1.Key = "DBID"
        UltraStatusPanel1.Text = "DBID"
        Me.staStatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1})
        Me.staStatusBar.Size = New System.Drawing.Size(512, 28)
        Me.staStatusBar.TabIndex = 3
        Me.staStatusBar.Text = "UltraStatusBar1"
        '
        'Form_CacheAdministration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(512, 266)
        Me.Controls.Add(Me.CacheObjectListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblSelectObject)
        Me.Controls.Add(Me.staStatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_CacheAdministration"
        Me.Text = "Administer"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
