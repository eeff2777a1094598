Imports System.ComponentModel
Imports Infragistics.Win.Misc

Partial Class Form_QueryType
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlCriterion As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As UltraLabel
    Friend WithEvents QueryControl As UserControl_QueryWithinType

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_QueryType))
        Me.pnlCriterion = New System.Windows.Forms.Panel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.QueryControl = New ZalvaRen.Cimera.Controls.UserControl_QueryWithinType()
        Me.cmdHiddenCancelButton = New System.Windows.Forms.Button()
        Me.pnlCriterion.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCriterion
        '
        Me.pnlCriterion.Controls.Add(Me.lblTitle)
        Me.pnlCriterion.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCriterion.Location = New System.Drawing.Point(0, 0)
        Me.pnlCriterion.Name = "pnlCriterion"
        Me.pnlCriterion.Size = New System.Drawing.Size(672, 37)
        Me.pnlCriterion.TabIndex = 5
        '
        'lblTitle
        '
        Appearance.TextVAlignAsString = "Middle"
        Me.lblTitle.Appearance = Appearance
        Me.lblTitle.Location = New System.Drawing.Point(8, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(384, 26)
        Me.lblTitle.TabIndex = 14
        Me.lblTitle.Text = "Enter criteria to search on or press ""Advanced"" for advanced query options"
        '
        'QueryControl
        '
        Me.QueryControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryControl.Location = New System.Drawing.Point(0, 37)
        Me.QueryControl.Name = "QueryControl"
        Me.QueryControl.Size = New System.Drawing.Size(672, 257)
        Me.QueryControl.TabIndex = 6
        '
        'cmdHiddenCancelButton
        '
        Me.cmdHiddenCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdHiddenCancelButton.Location = New System.Drawing.Point(100, 46)
        Me.cmdHiddenCancelButton.Name = "cmdHiddenCancelButton"
        Me.cmdHiddenCancelButton.Size = New System.Drawing.Size(120, 19)
        Me.cmdHiddenCancelButton.TabIndex = 15
        Me.cmdHiddenCancelButton.Text = "Hidden Cancel Button"
        '
        'Form_QueryType
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdHiddenCancelButton
        Me.ClientSize = New System.Drawing.Size(672, 294)
        Me.Controls.Add(Me.QueryControl)
        Me.Controls.Add(Me.pnlCriterion)
        Me.Controls.Add(Me.cmdHiddenCancelButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(576, 332)
        Me.Name = "Form_QueryType"
        Me.Text = "Find [typename]"
        Me.pnlCriterion.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdHiddenCancelButton As System.Windows.Forms.Button

End Class
