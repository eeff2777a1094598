<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Query_CIsTabbedByType
    Inherits Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents UserControl_CIsTabbedByType1 As Controls.UserControl_CIsTabbedByType
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Query_CIsTabbedByType))
        Me.UserControl_CIsTabbedByType1 = New ZalvaRen.Cimera.Controls.UserControl_CIsTabbedByType()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'UserControl_CIsTabbedByType1
        '
        Me.UserControl_CIsTabbedByType1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_CIsTabbedByType1.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_CIsTabbedByType1.Name = "UserControl_CIsTabbedByType1"
        Me.UserControl_CIsTabbedByType1.NoItemsText = "No matching items found"
        Me.UserControl_CIsTabbedByType1.Size = New System.Drawing.Size(496, 294)
        Me.UserControl_CIsTabbedByType1.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 294)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(496, 40)
        Me.pnlButtons.TabIndex = 5
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(416, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'Form_Query_CIsTabbedByType
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(496, 334)
        Me.Controls.Add(Me.UserControl_CIsTabbedByType1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Query_CIsTabbedByType"
        Me.Text = "Form_Query_DisplayResults"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
