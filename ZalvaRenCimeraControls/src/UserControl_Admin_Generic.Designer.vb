<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_Generic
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

    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ListControl1 As CimeraListControl
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents txtHeader As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ListControl1 = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.txtHeader = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListControl1
        '
        Me.ListControl1.AllowRefresh = True
        Me.ListControl1.BackColor = System.Drawing.SystemColors.Control
        Me.ListControl1.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.ListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListControl1.Location = New System.Drawing.Point(0, 40)
        Me.ListControl1.Name = "ListControl1"
        Me.ListControl1.Size = New System.Drawing.Size(544, 224)
        Me.ListControl1.TabIndex = 0
        '
        'pnlFooter
        '
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 272)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlFooter.Size = New System.Drawing.Size(544, 240)
        Me.pnlFooter.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 264)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(544, 8)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'txtHeader
        '
        Me.txtHeader.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled
        Me.txtHeader.AlwaysInEditMode = True
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.txtHeader.Appearance = Appearance1
        Me.txtHeader.BackColor = System.Drawing.SystemColors.Control
        Me.txtHeader.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHeader.HideSelection = False
        Me.txtHeader.Location = New System.Drawing.Point(3, 3)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ReadOnly = True
        Me.txtHeader.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(538, 34)
        Me.txtHeader.TabIndex = 0
        Me.txtHeader.Text = "txtHeader"
        Me.txtHeader.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.txtHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlHeader.Size = New System.Drawing.Size(544, 40)
        Me.pnlHeader.TabIndex = 4
        '
        'UserControl_Admin_Generic
        '
        Me.Controls.Add(Me.ListControl1)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlFooter)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Generic"
        Me.Size = New System.Drawing.Size(544, 512)
        CType(Me.txtHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
