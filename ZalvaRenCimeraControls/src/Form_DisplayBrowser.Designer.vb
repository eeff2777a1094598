Imports ZalvaRen.Cimera.Common
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DisplayBrowser
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel
    Friend WithEvents ucWebBrowser_HelpText_Top As ZalvaRen.GUIUtilities.WebBrowser
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DisplayBrowser))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBrowser = New System.Windows.Forms.Panel()
        Me.ucWebBrowser_HelpText_Top = New ZalvaRen.GUIUtilities.WebBrowser()
        Me.pnlButtons.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 302)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(616, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(528, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'pnlBrowser
        '
        Me.pnlBrowser.Controls.Add(Me.ucWebBrowser_HelpText_Top)
        Me.pnlBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBrowser.Location = New System.Drawing.Point(0, 0)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(616, 302)
        Me.pnlBrowser.TabIndex = 3
        '
        'ucWebBrowser_HelpText_Top
        '
        Me.ucWebBrowser_HelpText_Top.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucWebBrowser_HelpText_Top.Location = New System.Drawing.Point(0, 0)
        Me.ucWebBrowser_HelpText_Top.Name = "ucWebBrowser_HelpText_Top"
        Me.ucWebBrowser_HelpText_Top.Size = New System.Drawing.Size(616, 302)
        Me.ucWebBrowser_HelpText_Top.TabIndex = 104
        '
        'Form_DisplayBrowser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(616, 342)
        Me.Controls.Add(Me.pnlBrowser)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(624, 0)
        Me.Name = "Form_DisplayBrowser"
        Me.Text = "Form_DisplayBrowser"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
