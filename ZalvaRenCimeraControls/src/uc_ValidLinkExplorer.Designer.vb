<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_ValidLinkExplorer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboItemTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmdBack = New Infragistics.Win.Misc.UltraButton()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.pnlHeaders = New System.Windows.Forms.Panel()
        Me.PeerHeader = New System.Windows.Forms.Label()
        Me.ParentHeader = New System.Windows.Forms.Label()
        Me.ChildHeader = New System.Windows.Forms.Label()
        Me.ValidLinkExplorerCanvas = New ZalvaRen.Cimera.Controls.uc_ValidLinkExplorerCanvas()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboItemTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.pnlHeaders.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboItemTypes)
        Me.pnlTop.Controls.Add(Me.cmdBack)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(1055, 28)
        Me.pnlTop.TabIndex = 3
        '
        'cboItemTypes
        '
        Me.cboItemTypes.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cboItemTypes.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboItemTypes.Location = New System.Drawing.Point(3, 4)
        Me.cboItemTypes.MaxDropDownItems = 20
        Me.cboItemTypes.Name = "cboItemTypes"
        Me.cboItemTypes.Size = New System.Drawing.Size(218, 24)
        Me.cboItemTypes.TabIndex = 3
        '
        'cmdBack
        '
        Me.cmdBack.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdBack.Location = New System.Drawing.Point(227, 4)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(59, 23)
        Me.cmdBack.TabIndex = 1
        Me.cmdBack.Text = "Back"
        '
        'pnlBottom
        '
        Me.pnlBottom.AutoScroll = True
        Me.pnlBottom.Controls.Add(Me.pnlHeaders)
        Me.pnlBottom.Controls.Add(Me.ValidLinkExplorerCanvas)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 28)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1055, 283)
        Me.pnlBottom.TabIndex = 4
        '
        'pnlHeaders
        '
        Me.pnlHeaders.Controls.Add(Me.PeerHeader)
        Me.pnlHeaders.Controls.Add(Me.ParentHeader)
        Me.pnlHeaders.Controls.Add(Me.ChildHeader)
        Me.pnlHeaders.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlHeaders.ForeColor = System.Drawing.Color.White
        Me.pnlHeaders.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(1052, 35)
        Me.pnlHeaders.TabIndex = 1
        '
        'PeerHeader
        '
        Me.PeerHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PeerHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PeerHeader.Location = New System.Drawing.Point(220, 0)
        Me.PeerHeader.Name = "PeerHeader"
        Me.PeerHeader.Size = New System.Drawing.Size(612, 35)
        Me.PeerHeader.TabIndex = 1
        Me.PeerHeader.Text = "PEERS"
        Me.PeerHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ParentHeader
        '
        Me.ParentHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.ParentHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParentHeader.Location = New System.Drawing.Point(0, 0)
        Me.ParentHeader.Name = "ParentHeader"
        Me.ParentHeader.Size = New System.Drawing.Size(220, 35)
        Me.ParentHeader.TabIndex = 0
        Me.ParentHeader.Text = "PARENTS"
        Me.ParentHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ChildHeader
        '
        Me.ChildHeader.Dock = System.Windows.Forms.DockStyle.Right
        Me.ChildHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChildHeader.Location = New System.Drawing.Point(832, 0)
        Me.ChildHeader.Name = "ChildHeader"
        Me.ChildHeader.Size = New System.Drawing.Size(220, 35)
        Me.ChildHeader.TabIndex = 2
        Me.ChildHeader.Text = "CHILDREN"
        Me.ChildHeader.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ValidLinkExplorerCanvas
        '
        Me.ValidLinkExplorerCanvas.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValidLinkExplorerCanvas.Location = New System.Drawing.Point(0, 35)
        Me.ValidLinkExplorerCanvas.Name = "ValidLinkExplorerCanvas"
        Me.ValidLinkExplorerCanvas.Size = New System.Drawing.Size(227, 156)
        Me.ValidLinkExplorerCanvas.TabIndex = 0
        '
        'uc_ValidLinkExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "uc_ValidLinkExplorer"
        Me.Size = New System.Drawing.Size(1055, 311)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboItemTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlHeaders.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboItemTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmdBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ValidLinkExplorerCanvas As uc_ValidLinkExplorerCanvas
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaders As System.Windows.Forms.Panel
    Friend WithEvents PeerHeader As System.Windows.Forms.Label
    Friend WithEvents ParentHeader As System.Windows.Forms.Label
    Friend WithEvents ChildHeader As System.Windows.Forms.Label
End Class
