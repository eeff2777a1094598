Partial Class FieldControl_AlphaNum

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
        Me.components = New System.ComponentModel.Container()
        Me.TextEditor = New ZalvaRen.Cimera.Controls.TextBoxWithSpellCheck(Me.components)
        Me.pnlControl.SuspendLayout()
        CType(Me.TextEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.TextEditor)
        Me.pnlControl.Size = New System.Drawing.Size(302, 21)
        '
        'TextEditor
        '
        Me.TextEditor.AlwaysInEditMode = True
        Me.TextEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextEditor.HideSelection = False
        Me.TextEditor.Location = New System.Drawing.Point(0, 0)
        Me.TextEditor.MinimumLines = 1
        Me.TextEditor.Name = "TextEditor"
        Me.TextEditor.Size = New System.Drawing.Size(302, 21)
        Me.TextEditor.SpellChecker = Nothing
        Me.TextEditor.TabIndex = 0
        Me.TextEditor.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'FieldControl_AlphaNum
        '
        Me.Name = "FieldControl_AlphaNum"
        Me.Size = New System.Drawing.Size(305, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.TextEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextEditor As TextBoxWithSpellCheck

End Class
