<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SelectMultipleItemTypes
    Inherits ZalvaRen.Cimera.Controls.CimeraForm
#Region "Windows Form Designer generated code"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_SelectMultipleItemTypes))
        Me.ItemTypeSelector = New ZalvaRen.Cimera.Controls.usercontrol_admin_SelectTYP()
        Me.lblHeaderText = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ItemTypeSelector
        '
        Me.ItemTypeSelector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemTypeSelector.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ItemTypeSelector.Location = New System.Drawing.Point(0, 37)
        Me.ItemTypeSelector.Name = "ItemTypeSelector"
        Me.ItemTypeSelector.Size = New System.Drawing.Size(684, 212)
        Me.ItemTypeSelector.TabIndex = 1
        '
        'lblHeaderText
        '
        Me.lblHeaderText.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderText.Location = New System.Drawing.Point(0, 0)
        Me.lblHeaderText.Name = "lblHeaderText"
        Me.lblHeaderText.Size = New System.Drawing.Size(684, 37)
        Me.lblHeaderText.TabIndex = 0
        Me.lblHeaderText.Text = "lblHeader"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 249)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(684, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(604, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(524, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'Form_SelectMultipleItemTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 289)
        Me.Controls.Add(Me.ItemTypeSelector)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblHeaderText)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 328)
        Me.Name = "Form_SelectMultipleItemTypes"
        Me.Text = "Select Abstract Item Types"
        Me.Controls.SetChildIndex(Me.lblHeaderText, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.ItemTypeSelector, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ItemTypeSelector As ZalvaRen.Cimera.Controls.usercontrol_admin_SelectTYP
    Friend WithEvents lblHeaderText As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
#End Region
End Class
