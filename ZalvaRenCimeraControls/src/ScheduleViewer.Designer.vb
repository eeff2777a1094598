<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            mzColumnPen.Dispose()
            mzColumnBrush.Dispose()
            mzRowPen.Dispose()
            mzRowBrush.Dispose()
            mzCellPen.Dispose()
            mzCellBrush.Dispose()
            mzGridLinePen.Dispose()
            mzBoxPen.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlColumnArea = New System.Windows.Forms.Panel()
        Me.pnlColumns = New System.Windows.Forms.Panel()
        Me.pnlControlArea = New System.Windows.Forms.Panel()
        Me.pnlRowArea = New System.Windows.Forms.Panel()
        Me.pnlRows = New System.Windows.Forms.Panel()
        Me.pnlDataArea = New System.Windows.Forms.Panel()
        Me.pnlData = New System.Windows.Forms.Panel()
        Me.pnlColumnArea.SuspendLayout()
        Me.pnlRowArea.SuspendLayout()
        Me.pnlDataArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 0
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'pnlColumnArea
        '
        Me.pnlColumnArea.Controls.Add(Me.pnlColumns)
        Me.pnlColumnArea.Location = New System.Drawing.Point(172, 24)
        Me.pnlColumnArea.Name = "pnlColumnArea"
        Me.pnlColumnArea.Size = New System.Drawing.Size(272, 32)
        Me.pnlColumnArea.TabIndex = 5
        '
        'pnlColumns
        '
        Me.pnlColumns.Location = New System.Drawing.Point(8, 8)
        Me.pnlColumns.Name = "pnlColumns"
        Me.pnlColumns.TabIndex = 0
        '
        'pnlControlArea
        '
        Me.pnlControlArea.Location = New System.Drawing.Point(60, 24)
        Me.pnlControlArea.Name = "pnlControlArea"
        Me.pnlControlArea.Size = New System.Drawing.Size(112, 32)
        Me.pnlControlArea.TabIndex = 4
        '
        'pnlRowArea
        '
        Me.pnlRowArea.Controls.Add(Me.pnlRows)
        Me.pnlRowArea.Location = New System.Drawing.Point(60, 56)
        Me.pnlRowArea.Name = "pnlRowArea"
        Me.pnlRowArea.Size = New System.Drawing.Size(112, 256)
        Me.pnlRowArea.TabIndex = 6
        '
        'pnlRows
        '
        Me.pnlRows.Location = New System.Drawing.Point(8, 8)
        Me.pnlRows.Name = "pnlRows"
        Me.pnlRows.Size = New System.Drawing.Size(128, 184)
        Me.pnlRows.TabIndex = 0
        '
        'pnlDataArea
        '
        Me.pnlDataArea.AutoScroll = True
        Me.pnlDataArea.Controls.Add(Me.pnlData)
        Me.pnlDataArea.Location = New System.Drawing.Point(172, 56)
        Me.pnlDataArea.Name = "pnlDataArea"
        Me.pnlDataArea.Size = New System.Drawing.Size(272, 256)
        Me.pnlDataArea.TabIndex = 7
        '
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.SystemColors.Control
        Me.pnlData.Location = New System.Drawing.Point(16, 16)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(264, 100)
        Me.pnlData.TabIndex = 0
        '
        'ScheduleViewer
        '
        Me.Controls.Add(Me.pnlColumnArea)
        Me.Controls.Add(Me.pnlControlArea)
        Me.Controls.Add(Me.pnlRowArea)
        Me.Controls.Add(Me.pnlDataArea)
        Me.Name = "ScheduleViewer"
        Me.Size = New System.Drawing.Size(496, 336)
        Me.pnlColumnArea.ResumeLayout(False)
        Me.pnlRowArea.ResumeLayout(False)
        Me.pnlDataArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlColumnArea As System.Windows.Forms.Panel
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents pnlControlArea As System.Windows.Forms.Panel
    Friend WithEvents pnlRowArea As System.Windows.Forms.Panel
    Friend WithEvents pnlRows As System.Windows.Forms.Panel
    Friend WithEvents pnlDataArea As System.Windows.Forms.Panel
    Friend WithEvents pnlData As System.Windows.Forms.Panel
End Class
