<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_DashboardElement
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_DashboardElement))
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.picOpenQuery = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.QueryResults = New ZalvaRen.Cimera.Controls.UserControl_QueryResults()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance1.ForeColor = System.Drawing.Color.White
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTitle.Appearance = Appearance1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(394, 23)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "lblTitle"
        Me.lblTitle.WrapText = False
        '
        'picOpenQuery
        '
        Me.picOpenQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picOpenQuery.BorderShadowColor = System.Drawing.Color.Empty
        Me.picOpenQuery.Image = CType(resources.GetObject("picOpenQuery.Image"), Object)
        Me.picOpenQuery.Location = New System.Drawing.Point(374, 3)
        Me.picOpenQuery.Name = "picOpenQuery"
        Me.picOpenQuery.Size = New System.Drawing.Size(16, 16)
        Me.picOpenQuery.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.picOpenQuery, "Open query in new window")
        '
        'QueryResults
        '
        Me.QueryResults.CurrentView = ZalvaRen.Cimera.Common.UserQuery.ViewType.eGrid
        Me.QueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryResults.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.QueryResults.GridConfig = resources.GetString("QueryResults.GridConfig")
        Me.QueryResults.Location = New System.Drawing.Point(0, 23)
        Me.QueryResults.Name = "QueryResults"
        Me.QueryResults.Padding = New System.Windows.Forms.Padding(5)
        Me.QueryResults.Size = New System.Drawing.Size(394, 275)
        Me.QueryResults.TabIndex = 4
        '
        'UserControl_DashboardElement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.picOpenQuery)
        Me.Controls.Add(Me.QueryResults)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_DashboardElement"
        Me.Size = New System.Drawing.Size(394, 298)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents QueryResults As UserControl_QueryResults
    Friend WithEvents picOpenQuery As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
