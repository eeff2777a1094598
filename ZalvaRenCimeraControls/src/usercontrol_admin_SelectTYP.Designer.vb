<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usercontrol_admin_SelectTYP
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usercontrol_admin_SelectTYP))
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.pnlLeftListview = New System.Windows.Forms.Panel()
        Me.lblLeft = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlMiddleButtons = New System.Windows.Forms.Panel()
        Me.cmdMoveDown = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveUp = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRemoveSelected = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAddAll = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRemoveAll = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAddSelected = New Infragistics.Win.Misc.UltraButton()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlRightListview = New System.Windows.Forms.Panel()
        Me.lblRight = New Infragistics.Win.Misc.UltraLabel()
        Me.SplitterLeft = New System.Windows.Forms.Splitter()
        Me.SplitterRight = New System.Windows.Forms.Splitter()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlLeft.SuspendLayout()
        Me.pnlMiddleButtons.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.pnlLeftListview)
        Me.pnlLeft.Controls.Add(Me.lblLeft)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlLeft.Size = New System.Drawing.Size(384, 360)
        Me.pnlLeft.TabIndex = 0
        '
        'pnlLeftListview
        '
        Me.pnlLeftListview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeftListview.Location = New System.Drawing.Point(4, 22)
        Me.pnlLeftListview.Name = "pnlLeftListview"
        Me.pnlLeftListview.Size = New System.Drawing.Size(376, 336)
        Me.pnlLeftListview.TabIndex = 2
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
        Me.lblLeft.Text = "lblLeft"
        '
        'pnlMiddleButtons
        '
        Me.pnlMiddleButtons.Controls.Add(Me.cmdMoveDown)
        Me.pnlMiddleButtons.Controls.Add(Me.cmdMoveUp)
        Me.pnlMiddleButtons.Controls.Add(Me.cmdRemoveSelected)
        Me.pnlMiddleButtons.Controls.Add(Me.cmdAddAll)
        Me.pnlMiddleButtons.Controls.Add(Me.cmdRemoveAll)
        Me.pnlMiddleButtons.Controls.Add(Me.cmdAddSelected)
        Me.pnlMiddleButtons.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMiddleButtons.Location = New System.Drawing.Point(392, 0)
        Me.pnlMiddleButtons.Name = "pnlMiddleButtons"
        Me.pnlMiddleButtons.Size = New System.Drawing.Size(42, 360)
        Me.pnlMiddleButtons.TabIndex = 1
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = resources.GetObject("Appearance2.Image")
        Me.cmdMoveDown.Appearance = Appearance2
        Me.cmdMoveDown.Location = New System.Drawing.Point(8, 328)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDown.TabIndex = 5
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = resources.GetObject("Appearance3.Image")
        Me.cmdMoveUp.Appearance = Appearance3
        Me.cmdMoveUp.Location = New System.Drawing.Point(8, 296)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveUp.TabIndex = 4
        '
        'cmdRemoveSelected
        '
        Me.cmdRemoveSelected.Location = New System.Drawing.Point(5, 88)
        Me.cmdRemoveSelected.Name = "cmdRemoveSelected"
        Me.cmdRemoveSelected.Size = New System.Drawing.Size(32, 24)
        Me.cmdRemoveSelected.TabIndex = 3
        Me.cmdRemoveSelected.Text = "<"
        Me.ToolTip1.SetToolTip(Me.cmdRemoveSelected, "Exclude the selected Item Type")
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Location = New System.Drawing.Point(5, 48)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(32, 24)
        Me.cmdAddAll.TabIndex = 2
        Me.cmdAddAll.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.cmdAddAll, "Include all Item Types")
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Location = New System.Drawing.Point(5, 120)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(32, 24)
        Me.cmdRemoveAll.TabIndex = 1
        Me.cmdRemoveAll.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.cmdRemoveAll, "Exclude all currently included Item TYpes")
        '
        'cmdAddSelected
        '
        Me.cmdAddSelected.Location = New System.Drawing.Point(5, 16)
        Me.cmdAddSelected.Name = "cmdAddSelected"
        Me.cmdAddSelected.Size = New System.Drawing.Size(32, 24)
        Me.cmdAddSelected.TabIndex = 0
        Me.cmdAddSelected.Text = ">"
        Me.ToolTip1.SetToolTip(Me.cmdAddSelected, "Include the selected Item Types")
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlRightListview)
        Me.pnlRight.Controls.Add(Me.lblRight)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(436, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlRight.Size = New System.Drawing.Size(300, 360)
        Me.pnlRight.TabIndex = 2
        '
        'pnlRightListview
        '
        Me.pnlRightListview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRightListview.Location = New System.Drawing.Point(4, 22)
        Me.pnlRightListview.Name = "pnlRightListview"
        Me.pnlRightListview.Size = New System.Drawing.Size(292, 336)
        Me.pnlRightListview.TabIndex = 1
        '
        'lblRight
        '
        Appearance4.FontData.BoldAsString = "True"
        Appearance4.TextHAlignAsString = "Center"
        Me.lblRight.Appearance = Appearance4
        Me.lblRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRight.Location = New System.Drawing.Point(4, 2)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(292, 20)
        Me.lblRight.TabIndex = 0
        Me.lblRight.Text = "lblRight"
        '
        'SplitterLeft
        '
        Me.SplitterLeft.BackColor = System.Drawing.Color.FromArgb(196, 218, 250)
        Me.SplitterLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitterLeft.Location = New System.Drawing.Point(384, 0)
        Me.SplitterLeft.Name = "SplitterLeft"
        Me.SplitterLeft.Size = New System.Drawing.Size(8, 360)
        Me.SplitterLeft.TabIndex = 3
        Me.SplitterLeft.TabStop = False
        '
        'SplitterRight
        '
        Me.SplitterRight.BackColor = System.Drawing.Color.FromArgb(196, 218, 250)
        Me.SplitterRight.Location = New System.Drawing.Point(434, 0)
        Me.SplitterRight.Name = "SplitterRight"
        Me.SplitterRight.Size = New System.Drawing.Size(2, 360)
        Me.SplitterRight.TabIndex = 4
        Me.SplitterRight.TabStop = False
        '
        'usercontrol_admin_SelectTYP
        '
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.SplitterRight)
        Me.Controls.Add(Me.pnlMiddleButtons)
        Me.Controls.Add(Me.SplitterLeft)
        Me.Controls.Add(Me.pnlLeft)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "usercontrol_admin_SelectTYP"
        Me.Size = New System.Drawing.Size(736, 360)
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlMiddleButtons.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents SplitterLeft As System.Windows.Forms.Splitter
    Friend WithEvents cmdAddSelected As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRemoveAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRemoveSelected As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlMiddleButtons As System.Windows.Forms.Panel
    Friend WithEvents SplitterRight As System.Windows.Forms.Splitter
    Friend WithEvents cmdAddAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblRight As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblLeft As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlRightListview As Panel
    Friend WithEvents pnlLeftListview As Panel
    Friend WithEvents cmdMoveUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDown As Infragistics.Win.Misc.UltraButton
End Class
