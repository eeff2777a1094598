<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_PropValue_SelectionList
    Inherits uc_PropValue

    'UserControl overrides Dispose to clean up the component list.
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
        Me.cboList = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlEditControl.SuspendLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlEditControl
        '
        Me.pnlEditControl.Controls.Add(Me.cboList)
        Me.pnlEditControl.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        '
        'cboList
        '
        Me.cboList.AlwaysInEditMode = True
        Me.cboList.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.cboList.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.cboList.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Sparkline
        Me.cboList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboList.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboList.Location = New System.Drawing.Point(0, 2)
        Me.cboList.Name = "cboList"
        Me.cboList.Size = New System.Drawing.Size(400, 17)
        Me.cboList.TabIndex = 0
        Me.cboList.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.cboList.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'uc_PropValue_SelectionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "uc_PropValue_SelectionList"
        Me.pnlEditControl.ResumeLayout(False)
        Me.pnlEditControl.PerformLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboList As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
