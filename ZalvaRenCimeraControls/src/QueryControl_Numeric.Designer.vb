<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryControl_Numeric
    Inherits QueryControl_Base

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtValue As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtValue = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.txtValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtValue
        '
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtValue.Location = New System.Drawing.Point(0, 0)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(250, 21)
        Me.txtValue.TabIndex = 0
        Me.txtValue.Text = "txtValue"
        Me.txtValue.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'QueryControl_Numeric
        '
        Me.Controls.Add(Me.txtValue)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "QueryControl_Numeric"
        Me.Size = New System.Drawing.Size(250, 21)
        CType(Me.txtValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
