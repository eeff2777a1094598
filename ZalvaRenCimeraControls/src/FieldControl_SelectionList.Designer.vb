Partial Class FieldControl_SelectionList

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

    Friend WithEvents cboList As Infragistics.Win.UltraWinEditors.UltraComboEditor

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboList = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlControl.SuspendLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.cboList)
        Me.pnlControl.Size = New System.Drawing.Size(160, 21)
        '
        'cboList
        '
        Me.cboList.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cboList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboList.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboList.Location = New System.Drawing.Point(0, 0)
        Me.cboList.MaxDropDownItems = 25
        Me.cboList.Name = "cboList"
        Me.cboList.Size = New System.Drawing.Size(160, 21)
        Me.cboList.TabIndex = 1
        '
        'FieldControl_SelectionList
        '
        Me.Name = "FieldControl_SelectionList"
        Me.Size = New System.Drawing.Size(163, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.cboList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
