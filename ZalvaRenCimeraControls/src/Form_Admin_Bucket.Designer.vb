<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Bucket
    Inherits CimeraForm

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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblObjID As System.Windows.Forms.Label
    Friend WithEvents txtObjID As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblItemTypes As System.Windows.Forms.Label
    Friend WithEvents lstItemTypes As System.Windows.Forms.ListBox
    Friend WithEvents cmdItemTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdXML As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.lblObjID = New System.Windows.Forms.Label()
        Me.txtObjID = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblItemTypes = New System.Windows.Forms.Label()
        Me.lstItemTypes = New System.Windows.Forms.ListBox()
        Me.cmdItemTypes = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton()
        Me.cmdXML = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblObjID.Location = New System.Drawing.Point(12, 13)
        Me.lblObjID.Name = "lblObjID"
        Me.lblObjID.Size = New System.Drawing.Size(120, 18)
        Me.lblObjID.Text = "Object ID"
        Me.txtObjID.Location = New System.Drawing.Point(136, 10)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(372, 20)
        Me.txtObjID.TabIndex = 0
        Me.txtObjID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(12, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(372, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(12, 69)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 66)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(372, 60)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblItemTypes.Location = New System.Drawing.Point(12, 137)
        Me.lblItemTypes.Name = "lblItemTypes"
        Me.lblItemTypes.Size = New System.Drawing.Size(120, 18)
        Me.lblItemTypes.Text = "Valid item types"
        Me.lstItemTypes.Location = New System.Drawing.Point(136, 134)
        Me.lstItemTypes.Name = "lstItemTypes"
        Me.lstItemTypes.Size = New System.Drawing.Size(372, 150)
        Me.lstItemTypes.TabIndex = 3
        Me.lstItemTypes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdItemTypes.Location = New System.Drawing.Point(12, 292)
        Me.cmdItemTypes.Name = "cmdItemTypes"
        Me.cmdItemTypes.Size = New System.Drawing.Size(496, 24)
        Me.cmdItemTypes.TabIndex = 4
        Me.cmdItemTypes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdItemTypes.Text = "Item &Types..."
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(520, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(432, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(352, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(272, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(74, 24)
        Me.cmdUpdateMode.TabIndex = 7
        Me.cmdUpdateMode.Text = "&Update"
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.cmdXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXML.Location = New System.Drawing.Point(192, 8)
        Me.cmdXML.Name = "cmdXML"
        Me.cmdXML.Size = New System.Drawing.Size(74, 24)
        Me.cmdXML.TabIndex = 8
        Me.cmdXML.Text = "&XML"
        Me.pnlButtons.Controls.Add(Me.cmdXML)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(520, 368)
        Me.Controls.Add(Me.lblObjID)
        Me.Controls.Add(Me.txtObjID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblItemTypes)
        Me.Controls.Add(Me.lstItemTypes)
        Me.Controls.Add(Me.cmdItemTypes)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_Bucket"
        Me.Text = "Bucket"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
