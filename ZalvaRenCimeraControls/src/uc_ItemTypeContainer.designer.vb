<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_ItemTypeContainer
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
    Me.components = New System.ComponentModel.Container()
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Me.pnlItemTypes = New Infragistics.Win.Misc.UltraPanel()
    Me.lblName = New Infragistics.Win.Misc.UltraLabel()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.pnlBack = New Infragistics.Win.Misc.UltraPanel()
    Me.pnlSeparator = New System.Windows.Forms.Panel()
    Me.pnlItemTypes.SuspendLayout
    Me.pnlBack.ClientArea.SuspendLayout
    Me.pnlBack.SuspendLayout
    Me.SuspendLayout
    '
    'pnlItemTypes
    '
    Me.pnlItemTypes.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlItemTypes.Location = New System.Drawing.Point(0, 37)
    Me.pnlItemTypes.Margin = New System.Windows.Forms.Padding(10)
    Me.pnlItemTypes.Name = "pnlItemTypes"
    Me.pnlItemTypes.Size = New System.Drawing.Size(308, 304)
    Me.pnlItemTypes.TabIndex = 0
    '
    'lblName
    '
    Appearance1.TextVAlignAsString = "Middle"
    Me.lblName.Appearance = Appearance1
    Me.lblName.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblName.Font = New System.Drawing.Font("Segoe UI", 8.25!)
    Me.lblName.InnerBorderPadding = New System.Drawing.Size(3, 0)
    Me.lblName.Location = New System.Drawing.Point(0, 0)
    Me.lblName.Name = "lblName"
    Me.lblName.Size = New System.Drawing.Size(308, 32)
    Me.lblName.TabIndex = 1
    Me.lblName.Text = "lblName"
    '
    'pnlBack
    '
    Me.pnlBack.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
    '
    'pnlBack.ClientArea
    '
    Me.pnlBack.ClientArea.Controls.Add(Me.pnlItemTypes)
    Me.pnlBack.ClientArea.Controls.Add(Me.pnlSeparator)
    Me.pnlBack.ClientArea.Controls.Add(Me.lblName)
    Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlBack.Location = New System.Drawing.Point(0, 0)
    Me.pnlBack.Name = "pnlBack"
    Me.pnlBack.Size = New System.Drawing.Size(310, 343)
    Me.pnlBack.TabIndex = 2
    '
    'pnlSeparator
    '
    Me.pnlSeparator.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlSeparator.Location = New System.Drawing.Point(0, 32)
    Me.pnlSeparator.Name = "pnlSeparator"
    Me.pnlSeparator.Size = New System.Drawing.Size(308, 5)
    Me.pnlSeparator.TabIndex = 2
    '
    'uc_ItemTypeContainer
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.pnlBack)
    Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
    Me.Name = "uc_ItemTypeContainer"
    Me.Size = New System.Drawing.Size(310, 343)
    Me.pnlItemTypes.ResumeLayout(false)
    Me.pnlBack.ClientArea.ResumeLayout(false)
    Me.pnlBack.ResumeLayout(false)
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents pnlItemTypes As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlBack As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents pnlSeparator As System.Windows.Forms.Panel

End Class
