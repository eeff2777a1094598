Partial Class FieldControl_Boolean
    Inherits FieldControl_Base

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cboBoolean As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.cboBoolean = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlControl.SuspendLayout()
        CType(Me.cboBoolean, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.cboBoolean)
        Me.pnlControl.Size = New System.Drawing.Size(80, 21)
        '
        'cboBoolean
        '
        Me.cboBoolean.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cboBoolean.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboBoolean.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem1.DataValue = ""
        ValueListItem1.DisplayText = ""
        ValueListItem2.DataValue = "1"
        ValueListItem2.DisplayText = "Yes"
        ValueListItem3.DataValue = "0"
        ValueListItem3.DisplayText = "No"
        Me.cboBoolean.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.cboBoolean.Location = New System.Drawing.Point(0, 0)
        Me.cboBoolean.MaxDropDownItems = 25
        Me.cboBoolean.Name = "cboBoolean"
        Me.cboBoolean.Size = New System.Drawing.Size(80, 21)
        Me.cboBoolean.TabIndex = 1
        Me.cboBoolean.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'FieldControl_Boolean
        '
        Me.Name = "FieldControl_Boolean"
        Me.Size = New System.Drawing.Size(83, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.cboBoolean, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
