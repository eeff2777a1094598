Imports System.ComponentModel
Imports Infragistics.Win.Misc

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WebBrowser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BrowserControl = New System.Windows.Forms.WebBrowser()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblPageTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlHeaderTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdBack = New Infragistics.Win.Misc.UltraButton()
        Me.cmdForward = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOpenExternal = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlHeader.SuspendLayout()
        Me.pnlHeaderTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'BrowserControl
        '
        Me.BrowserControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrowserControl.Location = New System.Drawing.Point(0, 38)
        Me.BrowserControl.MinimumSize = New System.Drawing.Size(20, 20)
        Me.BrowserControl.Name = "BrowserControl"
        Me.BrowserControl.Size = New System.Drawing.Size(415, 112)
        Me.BrowserControl.TabIndex = 0
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.lblPageTitle)
        Me.pnlHeader.Controls.Add(Me.pnlHeaderTop)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(415, 38)
        Me.pnlHeader.TabIndex = 23
        '
        'lblPageTitle
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Appearance1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblPageTitle.Appearance = Appearance1
        Me.lblPageTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPageTitle.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.lblPageTitle.Location = New System.Drawing.Point(0, 23)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.Size = New System.Drawing.Size(415, 15)
        Me.lblPageTitle.TabIndex = 28
        Me.lblPageTitle.Text = "lblPageTitle"
        Me.lblPageTitle.WrapText = False
        '
        'pnlHeaderTop
        '
        Me.pnlHeaderTop.Controls.Add(Me.lblTitle)
        Me.pnlHeaderTop.Controls.Add(Me.cmdBack)
        Me.pnlHeaderTop.Controls.Add(Me.cmdForward)
        Me.pnlHeaderTop.Controls.Add(Me.cmdOpenExternal)
        Me.pnlHeaderTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaderTop.Name = "pnlHeaderTop"
        Me.pnlHeaderTop.Size = New System.Drawing.Size(415, 23)
        Me.pnlHeaderTop.TabIndex = 29
        '
        'lblTitle
        '
        Appearance2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTitle.Appearance = Appearance2
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(343, 23)
        Me.lblTitle.TabIndex = 23
        Me.lblTitle.Text = "lblTitle"
        Me.lblTitle.WrapText = False
        '
        'cmdBack
        '
        Appearance3.Image = My.Resources.Resources.Back
        Me.cmdBack.Appearance = Appearance3
        Me.cmdBack.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VS2010TaskbarButton
        Me.cmdBack.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdBack.Location = New System.Drawing.Point(343, 0)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.ShowFocusRect = False
        Me.cmdBack.ShowOutline = False
        Me.cmdBack.Size = New System.Drawing.Size(24, 23)
        Me.cmdBack.TabIndex = 25
        Me.cmdBack.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdBack, "Go back")
        Me.cmdBack.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdForward
        '
        Appearance4.Image = My.Resources.Resources.Forward
        Me.cmdForward.Appearance = Appearance4
        Me.cmdForward.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VS2010TaskbarButton
        Me.cmdForward.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdForward.Location = New System.Drawing.Point(367, 0)
        Me.cmdForward.Name = "cmdForward"
        Me.cmdForward.ShowFocusRect = False
        Me.cmdForward.ShowOutline = False
        Me.cmdForward.Size = New System.Drawing.Size(24, 23)
        Me.cmdForward.TabIndex = 26
        Me.cmdForward.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdForward, "Go forward")
        Me.cmdForward.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdOpenExternal
        '
        Appearance5.Image = My.Resources.Resources.Open
        Me.cmdOpenExternal.Appearance = Appearance5
        Me.cmdOpenExternal.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VS2010TaskbarButton
        Me.cmdOpenExternal.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdOpenExternal.Location = New System.Drawing.Point(391, 0)
        Me.cmdOpenExternal.Name = "cmdOpenExternal"
        Me.cmdOpenExternal.ShowFocusRect = False
        Me.cmdOpenExternal.ShowOutline = False
        Me.cmdOpenExternal.Size = New System.Drawing.Size(24, 23)
        Me.cmdOpenExternal.TabIndex = 27
        Me.cmdOpenExternal.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdOpenExternal, "Show in browser")
        Me.cmdOpenExternal.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'WebBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BrowserControl)
        Me.Controls.Add(Me.pnlHeader)
        Me.Name = "WebBrowser"
        Me.Size = New System.Drawing.Size(415, 150)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeaderTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BrowserControl As System.Windows.Forms.WebBrowser
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As UltraLabel
    Friend WithEvents cmdBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdForward As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOpenExternal As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblPageTitle As UltraLabel
    Friend WithEvents pnlHeaderTop As Panel
End Class
