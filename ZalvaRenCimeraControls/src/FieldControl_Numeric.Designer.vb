Partial Class FieldControl_Numeric

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.NumericEditor = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.pnlControl.SuspendLayout()
        CType(Me.NumericEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.NumericEditor)
        Me.pnlControl.Controls.Add(Me.lblUnit)
        Me.pnlControl.Size = New System.Drawing.Size(120, 21)
        '
        'NumericEditor
        '
        Me.NumericEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericEditor.Location = New System.Drawing.Point(0, 0)
        Me.NumericEditor.Name = "NumericEditor"
        Me.NumericEditor.Size = New System.Drawing.Size(104, 21)
        Me.NumericEditor.TabIndex = 0
        '
        'lblUnit
        '
        Me.lblUnit.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblUnit.Location = New System.Drawing.Point(104, 0)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(16, 21)
        Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FieldControl_Numeric
        '
        Me.Name = "FieldControl_Numeric"
        Me.Size = New System.Drawing.Size(123, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.NumericEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NumericEditor As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblUnit As System.Windows.Forms.Label

End Class
