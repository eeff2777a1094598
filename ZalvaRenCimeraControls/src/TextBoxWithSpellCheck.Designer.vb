<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextBoxWithSpellCheck
    Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor

    'Component overrides dispose to clean up the component list.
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

    Friend WithEvents textboxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ResizeTimer As System.Windows.Forms.Timer
    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.textboxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ResizeTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'textboxMenu
        '
        Me.textboxMenu.Name = "ContextMenuStrip1"
        Me.textboxMenu.Size = New System.Drawing.Size(61, 4)
        '
        'ResizeTimer
        '
        Me.ResizeTimer.Interval = 200
        '
        'TextBoxWithSpellCheck
        '
        Me.ContextMenuStrip = Me.textboxMenu
        Me.Size = New System.Drawing.Size(100, 21)
        CType(Me,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

End Class
