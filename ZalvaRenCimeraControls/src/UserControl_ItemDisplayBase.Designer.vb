<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_ItemDisplayBase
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
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SpellChecker = New Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpellChecker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'SpellChecker
        '
        Me.SpellChecker.ContainingControl = Me
        Me.SpellChecker.Mode = Infragistics.Win.UltraWinSpellChecker.SpellCheckingMode.AllControlsInForm
        Me.SpellChecker.SpellOptions.AllowCapitalizedWords = True
        Me.SpellChecker.UnderlineSpellingErrorColor = System.Drawing.Color.Red
        Me.SpellChecker.UnderlineSpellingErrorStyle = Infragistics.Win.UltraWinSpellChecker.UnderlineErrorsStyle.Curvy
        Me.SpellChecker.UnderlineVerticalOffset = -3
        '
        'UserControl_ItemDisplayBase
        '
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_ItemDisplayBase"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpellChecker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
End Class
