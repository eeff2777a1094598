<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_CIObject
    Inherits ZalvaRen.Cimera.Controls.FieldControl_Base

    'Form overrides dispose to clean up the component list.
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtCIObject = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdShow = New Infragistics.Win.Misc.UltraButton()
        Me.pnlControl.SuspendLayout()
        CType(Me.txtCIObject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.txtCIObject)
        Me.pnlControl.Controls.Add(Me.cmdShow)
        Me.pnlControl.Size = New System.Drawing.Size(278, 21)
        '
        'txtCIObject
        '
        Me.txtCIObject.AlwaysInEditMode = True
        Me.txtCIObject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCIObject.HideSelection = False
        Me.txtCIObject.Location = New System.Drawing.Point(0, 0)
        Me.txtCIObject.Name = "txtCIObject"
        Me.txtCIObject.ReadOnly = True
        Me.txtCIObject.Scrollbars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtCIObject.Size = New System.Drawing.Size(232, 21)
        Me.txtCIObject.TabIndex = 1
        Me.txtCIObject.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'cmdShow
        '
        Me.cmdShow.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.cmdShow.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdShow.Location = New System.Drawing.Point(232, 0)
        Me.cmdShow.Name = "cmdShow"
        Me.cmdShow.Size = New System.Drawing.Size(46, 21)
        Me.cmdShow.TabIndex = 2
        Me.cmdShow.Text = "Show"
        Me.cmdShow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'FieldControl_CIObject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FieldControl_CIObject"
        Me.Size = New System.Drawing.Size(281, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.txtCIObject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCIObject As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdShow As Infragistics.Win.Misc.UltraButton
End Class
