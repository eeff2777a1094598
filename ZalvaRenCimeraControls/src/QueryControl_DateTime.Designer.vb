Partial Class QueryControl_DateTime
    Inherits QueryControl_Base

    'Control overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtTime As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents UltraDateTimeEditor1 As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor

    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraDateTimeEditor1 = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.lblTime = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTime = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit()
        CType(Me.UltraDateTimeEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraDateTimeEditor1
        '
        Me.UltraDateTimeEditor1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.UltraDateTimeEditor1.Location = New System.Drawing.Point(0, 0)
        Me.UltraDateTimeEditor1.Name = "UltraDateTimeEditor1"
        Me.UltraDateTimeEditor1.Size = New System.Drawing.Size(88, 24)
        Me.UltraDateTimeEditor1.TabIndex = 0
        '
        'lblTime
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTime.Appearance = Appearance1
        Me.lblTime.Location = New System.Drawing.Point(94, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(33, 24)
        Me.lblTime.TabIndex = 4
        Me.lblTime.Text = "Time:"
        '
        'txtTime
        '
        Me.txtTime.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.Time
        Me.txtTime.InputMask = "{LOC}hh:mm"
        Me.txtTime.Location = New System.Drawing.Point(135, 1)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.NonAutoSizeHeight = 20
        Me.txtTime.Size = New System.Drawing.Size(40, 22)
        Me.txtTime.TabIndex = 3
        Me.txtTime.Text = ":"
        '
        'QueryControl_DateTime
        '
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.UltraDateTimeEditor1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "QueryControl_DateTime"
        Me.Size = New System.Drawing.Size(177, 24)
        CType(Me.UltraDateTimeEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
