<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_RecentItems
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_RecentItems))
        Me.TabbedCIDisplay = New ZalvaRen.Cimera.Controls.UserControl_CIsTabbedByType()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.cboHowManyToList = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlBottom.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.cboHowManyToList,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'TabbedCIDisplay
        '
        Me.TabbedCIDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedCIDisplay.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.TabbedCIDisplay.Location = New System.Drawing.Point(0, 74)
        Me.TabbedCIDisplay.Name = "TabbedCIDisplay"
        Me.TabbedCIDisplay.NoItemsText = "No matching items found"
        Me.TabbedCIDisplay.Size = New System.Drawing.Size(552, 260)
        Me.TabbedCIDisplay.TabIndex = 0
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.cmdClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 334)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(552, 40)
        Me.pnlBottom.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(472, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.UltraLabel2)
        Me.pnlHeader.Controls.Add(Me.cboHowManyToList)
        Me.pnlHeader.Controls.Add(Me.UltraLabel1)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(552, 74)
        Me.pnlHeader.TabIndex = 2
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 40)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(120, 28)
        Me.UltraLabel2.TabIndex = 2
        Me.UltraLabel2.Text = "Number of items to list"
        '
        'cboHowManyToList
        '
        Me.cboHowManyToList.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2013ToolButtonDropDown
        Me.cboHowManyToList.LimitToList = true
        Me.cboHowManyToList.Location = New System.Drawing.Point(128, 37)
        Me.cboHowManyToList.MaxDropDownItems = 20
        Me.cboHowManyToList.Name = "cboHowManyToList"
        Me.cboHowManyToList.Size = New System.Drawing.Size(80, 21)
        Me.cboHowManyToList.TabIndex = 1
        Me.cboHowManyToList.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 6)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(464, 31)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "List of the most recent items than have been displayed, created, updated or promot"& _ 
    "ed"
        '
        'Form_RecentItems
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(552, 374)
        Me.Controls.Add(Me.TabbedCIDisplay)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(456, 222)
        Me.Name = "Form_RecentItems"
        Me.Text = "Recent Items"
        Me.pnlBottom.ResumeLayout(false)
        Me.pnlHeader.ResumeLayout(false)
        Me.pnlHeader.PerformLayout
        CType(Me.cboHowManyToList,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents TabbedCIDisplay As UserControl_CIsTabbedByType
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboHowManyToList As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
End Class
