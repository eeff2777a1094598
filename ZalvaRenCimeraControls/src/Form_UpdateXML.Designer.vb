<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_UpdateXML
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtXML As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdApply As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUndo As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClearContents As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSelectAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents staStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_UpdateXML))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSelectAll = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClearContents = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUndo = New Infragistics.Win.Misc.UltraButton()
        Me.cmdApply = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.txtXML = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.staStatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.Panel1.SuspendLayout()
        CType(Me.txtXML, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdImport)
        Me.Panel1.Controls.Add(Me.cmdSelectAll)
        Me.Panel1.Controls.Add(Me.cmdClearContents)
        Me.Panel1.Controls.Add(Me.cmdUndo)
        Me.Panel1.Controls.Add(Me.cmdApply)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 475)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 40)
        Me.Panel1.TabIndex = 0
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(248, 9)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(75, 24)
        Me.cmdImport.TabIndex = 6
        Me.cmdImport.Text = "&Import..."
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(168, 9)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(75, 24)
        Me.cmdSelectAll.TabIndex = 5
        Me.cmdSelectAll.Text = "&Select All"
        '
        'cmdClearContents
        '
        Me.cmdClearContents.Location = New System.Drawing.Point(88, 9)
        Me.cmdClearContents.Name = "cmdClearContents"
        Me.cmdClearContents.Size = New System.Drawing.Size(75, 24)
        Me.cmdClearContents.TabIndex = 4
        Me.cmdClearContents.Text = "C&lear"
        '
        'cmdUndo
        '
        Me.cmdUndo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUndo.Location = New System.Drawing.Point(8, 8)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(75, 24)
        Me.cmdUndo.TabIndex = 3
        Me.cmdUndo.Text = "&Undo"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(392, 8)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 24)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(552, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(472, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'txtXML
        '
        Me.txtXML.AcceptsReturn = True
        Me.txtXML.AlwaysInEditMode = True
        Me.txtXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtXML.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXML.HideSelection = False
        Me.txtXML.Location = New System.Drawing.Point(0, 0)
        Me.txtXML.MaxLength = 1024000
        Me.txtXML.Multiline = True
        Me.txtXML.Name = "txtXML"
        Me.txtXML.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtXML.Size = New System.Drawing.Size(632, 475)
        Me.txtXML.TabIndex = 1
        Me.txtXML.Text = "txtXML"
        Me.txtXML.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.txtXML.WordWrap = False
        '
        'staStatusBar
        '
        Me.staStatusBar.Location = New System.Drawing.Point(0, 515)
        Me.staStatusBar.Name = "staStatusBar"
        UltraStatusPanel1.Key = "DBID"
        UltraStatusPanel1.Text = "DBID"
        Me.staStatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1})
        Me.staStatusBar.Size = New System.Drawing.Size(632, 27)
        Me.staStatusBar.TabIndex = 2
        Me.staStatusBar.Text = "UltraStatusBar1"
        '
        'Form_UpdateXML
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(632, 542)
        Me.Controls.Add(Me.txtXML)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.staStatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_UpdateXML"
        Me.Text = "Form_UpdateXML"
        Me.Panel1.ResumeLayout(False)
        CType(Me.txtXML, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.staStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
