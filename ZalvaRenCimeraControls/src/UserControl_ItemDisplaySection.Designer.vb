<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_ItemDisplaySection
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
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlHeader = New Infragistics.Win.Misc.UltraPanel()
        Me.lblToggle = New Infragistics.Win.Misc.UltraLabel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlContent = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlHeader.ClientArea.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(151, Byte), Integer))
        appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.None
        appearance1.ForeColor = System.Drawing.Color.White
        Me.pnlHeader.Appearance = appearance1
        '
        'pnlHeader.ClientArea
        '
        Me.pnlHeader.ClientArea.Controls.Add(Me.lblToggle)
        Me.pnlHeader.ClientArea.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(438, 27)
        Me.pnlHeader.TabIndex = 3
        '
        'lblToggle
        '
        appearance5.BackColorAlpha = Infragistics.Win.Alpha.Transparent
        appearance5.FontData.BoldAsString = "False"
        appearance5.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Contract
        appearance5.TextHAlignAsString = "Center"
        appearance5.TextVAlignAsString = "Middle"
        appearance5.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.lblToggle.Appearance = appearance5
        Me.lblToggle.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.None
        Me.lblToggle.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblToggle.Location = New System.Drawing.Point(422, 0)
        Me.lblToggle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblToggle.Name = "lblToggle"
        Me.lblToggle.Size = New System.Drawing.Size(16, 27)
        Me.lblToggle.TabIndex = 2
        '
        'lblHeader
        '
        appearance6.BackColorAlpha = Infragistics.Win.Alpha.Transparent
        appearance6.ForeColor = System.Drawing.Color.White
        appearance6.TextVAlignAsString = "Middle"
        Me.lblHeader.Appearance = appearance6
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblHeader.Size = New System.Drawing.Size(438, 27)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'pnlContent
        '
        Me.pnlContent.AutoSize = True
        Me.pnlContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlContent.BackColor = System.Drawing.Color.White
        Me.pnlContent.ColumnCount = 1
        Me.pnlContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 27)
        Me.pnlContent.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.pnlContent.RowCount = 1
        Me.pnlContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlContent.Size = New System.Drawing.Size(438, 258)
        Me.pnlContent.TabIndex = 4
        '
        'UserControl_ItemDisplaySection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_ItemDisplaySection"
        Me.Size = New System.Drawing.Size(438, 285)
        Me.pnlHeader.ClientArea.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHeader As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblToggle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContent As TableLayoutPanel
End Class
