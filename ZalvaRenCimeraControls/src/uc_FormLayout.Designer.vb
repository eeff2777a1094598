<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_FormLayout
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
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.BottomArea = New ZalvaRen.Cimera.Controls.uc_FormArea()
        Me.MiddleArea = New ZalvaRen.Cimera.Controls.uc_FormArea()
        Me.TopArea = New ZalvaRen.Cimera.Controls.uc_FormArea()
        Me.splitProperties = New System.Windows.Forms.Splitter()
        Me.PropertyGrid = New ZalvaRen.Cimera.Controls.uc_PropertyGrid()
        Me.pnlForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlForm
        '
        Me.pnlForm.AutoScroll = True
        Me.pnlForm.Controls.Add(Me.BottomArea)
        Me.pnlForm.Controls.Add(Me.MiddleArea)
        Me.pnlForm.Controls.Add(Me.TopArea)
        Me.pnlForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(417, 400)
        Me.pnlForm.TabIndex = 0
        '
        'TopArea
        '
        Me.TopArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopArea.Name = "TopArea"
        Me.TopArea.TabIndex = 0
        Me.TopArea.Title = "Top"
        '
        'MiddleArea
        '
        Me.MiddleArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.MiddleArea.Name = "MiddleArea"
        Me.MiddleArea.TabIndex = 1
        Me.MiddleArea.Title = "Middle"
        '
        'BottomArea
        '
        Me.BottomArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.BottomArea.Name = "BottomArea"
        Me.BottomArea.TabIndex = 2
        Me.BottomArea.Title = "Bottom"
        '
        'splitProperties
        '
        Me.splitProperties.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitProperties.Location = New System.Drawing.Point(417, 0)
        Me.splitProperties.Name = "splitProperties"
        Me.splitProperties.Size = New System.Drawing.Size(3, 400)
        Me.splitProperties.TabIndex = 1
        '
        'PropertyGrid
        '
        Me.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Right
        Me.PropertyGrid.Location = New System.Drawing.Point(420, 0)
        Me.PropertyGrid.Name = "PropertyGrid"
        Me.PropertyGrid.Size = New System.Drawing.Size(300, 400)
        Me.PropertyGrid.TabIndex = 2
        '
        'uc_FormLayout
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlForm)
        Me.Controls.Add(Me.splitProperties)
        Me.Controls.Add(Me.PropertyGrid)
        Me.Name = "uc_FormLayout"
        Me.Size = New System.Drawing.Size(720, 400)
        Me.pnlForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlForm As System.Windows.Forms.Panel
    Friend WithEvents TopArea As ZalvaRen.Cimera.Controls.uc_FormArea
    Friend WithEvents MiddleArea As ZalvaRen.Cimera.Controls.uc_FormArea
    Friend WithEvents BottomArea As ZalvaRen.Cimera.Controls.uc_FormArea
    Friend WithEvents splitProperties As System.Windows.Forms.Splitter
    Friend WithEvents PropertyGrid As ZalvaRen.Cimera.Controls.uc_PropertyGrid

End Class
