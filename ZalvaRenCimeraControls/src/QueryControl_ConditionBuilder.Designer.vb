<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryControl_ConditionBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboField = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.pnlValue = New System.Windows.Forms.Panel()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboField, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboOperator)
        Me.pnlTop.Controls.Add(Me.cboField)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(568, 25)
        Me.pnlTop.TabIndex = 0
        '
        'cboField
        '
        Me.cboField.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboField.Location = New System.Drawing.Point(3, 2)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(280, 21)
        Me.cboField.TabIndex = 0
        '
        'cboOperator
        '
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.Location = New System.Drawing.Point(289, 2)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(200, 21)
        Me.cboOperator.TabIndex = 1
        '
        'pnlValue
        '
        Me.pnlValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValue.Location = New System.Drawing.Point(0, 25)
        Me.pnlValue.Name = "pnlValue"
        Me.pnlValue.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlValue.Size = New System.Drawing.Size(568, 21)
        Me.pnlValue.TabIndex = 2
        '
        'QueryControl_ConditionBuilder
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlValue)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "QueryControl_ConditionBuilder"
        Me.Size = New System.Drawing.Size(568, 46)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.cboField, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboField As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents pnlValue As System.Windows.Forms.Panel

End Class
