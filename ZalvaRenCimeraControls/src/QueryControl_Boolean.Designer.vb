Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinEditors

Partial Class QueryControl_Boolean
    Inherits QueryControl_Base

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
    Friend WithEvents cboBoolean As Infragistics.Win.UltraWinEditors.UltraOptionSet
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.cboBoolean = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        CType(Me.cboBoolean, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboBoolean
        '
        Me.cboBoolean.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = "True"
        ValueListItem2.DataValue = "0"
        ValueListItem2.DisplayText = "False"
        Me.cboBoolean.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.cboBoolean.ItemSpacingVertical = 10
        Me.cboBoolean.Location = New System.Drawing.Point(0, 0)
        Me.cboBoolean.Name = "cboBoolean"
        Me.cboBoolean.Size = New System.Drawing.Size(56, 48)
        Me.cboBoolean.TabIndex = 0
        '
        'QueryControl_Boolean
        '
        Me.Controls.Add(Me.cboBoolean)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "QueryControl_Boolean"
        Me.Size = New System.Drawing.Size(56, 48)
        CType(Me.cboBoolean, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
