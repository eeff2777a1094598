Partial Class Form_Admin_SelectTYP
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblLeft As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblHeaderText As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents CimeraListControl1 As ZalvaRen.Cimera.Controls.CimeraListControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_SelectTYP))
        Me.lblLeft = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.lblHeaderText = New Infragistics.Win.Misc.UltraLabel()
        Me.CimeraListControl1 = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLeft
        '
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.TextHAlignAsString = "Center"
        Me.lblLeft.Appearance = Appearance1
        Me.lblLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLeft.Location = New System.Drawing.Point(4, 2)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(376, 20)
        Me.lblLeft.TabIndex = 0
        Me.lblLeft.Text = "Select Status"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 326)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(504, 40)
        Me.pnlButtons.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(424, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(344, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        '
        'lblHeaderText
        '
        Appearance6.TextVAlignAsString = "Middle"
        Me.lblHeaderText.Appearance = Appearance6
        Me.lblHeaderText.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderText.Location = New System.Drawing.Point(0, 0)
        Me.lblHeaderText.Name = "lblHeaderText"
        Me.lblHeaderText.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblHeaderText.Size = New System.Drawing.Size(504, 37)
        Me.lblHeaderText.TabIndex = 4
        Me.lblHeaderText.Text = "lblHeader"
        '
        'CimeraListControl1
        '
        Me.CimeraListControl1.AllowRefresh = True
        Me.CimeraListControl1.BackColor = System.Drawing.SystemColors.Control
        Me.CimeraListControl1.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.CimeraListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CimeraListControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.CimeraListControl1.Location = New System.Drawing.Point(0, 37)
        Me.CimeraListControl1.Name = "CimeraListControl1"
        Me.CimeraListControl1.Size = New System.Drawing.Size(504, 289)
        Me.CimeraListControl1.TabIndex = 6
        '
        'Form_Admin_SelectTYP
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(504, 366)
        Me.Controls.Add(Me.CimeraListControl1)
        Me.Controls.Add(Me.lblHeaderText)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "Form_Admin_SelectTYP"
        Me.Text = "Select ItemType"
        Me.pnlButtons.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
End Class
