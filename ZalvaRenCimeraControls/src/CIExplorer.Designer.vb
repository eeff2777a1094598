<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CIExplorer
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

    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents VerticalSplitter As System.Windows.Forms.Splitter
    Friend WithEvents pnlCIArea As System.Windows.Forms.Panel
    Friend WithEvents BucketTypeTree1 As ZalvaRen.Cimera.Controls.BucketTypeTree
    Friend WithEvents BucketTypeContextMenu As ZalvaRen.Cimera.Controls.CIExplorerBucketTypeTreeviewContextMenu
    Friend WithEvents lblNothingSelected As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblRetrieving As Infragistics.Win.Misc.UltraLabel

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlCIArea = New System.Windows.Forms.Panel
        Me.lblNothingSelected = New Infragistics.Win.Misc.UltraLabel
        Me.VerticalSplitter = New System.Windows.Forms.Splitter
        Me.BucketTypeTree1 = New ZalvaRen.Cimera.Controls.BucketTypeTree
        Me.BucketTypeContextMenu = New ZalvaRen.Cimera.Controls.CIExplorerBucketTypeTreeviewContextMenu
        Me.lblRetrieving = New Infragistics.Win.Misc.UltraLabel
        Me.pnlMain.SuspendLayout()
        Me.pnlCIArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Controls.Add(Me.pnlCIArea)
        Me.pnlMain.Controls.Add(Me.VerticalSplitter)
        Me.pnlMain.Controls.Add(Me.BucketTypeTree1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(760, 373)
        Me.pnlMain.TabIndex = 1
        '
        'pnlCIArea
        '
        Me.pnlCIArea.Controls.Add(Me.lblRetrieving)
        Me.pnlCIArea.Controls.Add(Me.lblNothingSelected)
        Me.pnlCIArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCIArea.Location = New System.Drawing.Point(187, 0)
        Me.pnlCIArea.Name = "pnlCIArea"
        Me.pnlCIArea.Size = New System.Drawing.Size(573, 373)
        Me.pnlCIArea.TabIndex = 2
        '
        'lblNothingSelected
        '
        Appearance2.FontData.SizeInPoints = 16.0!
        Appearance2.ForeColor = System.Drawing.Color.DarkGray
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblNothingSelected.Appearance = Appearance2
        Me.lblNothingSelected.Location = New System.Drawing.Point(106, 162)
        Me.lblNothingSelected.Name = "lblNothingSelected"
        Me.lblNothingSelected.Size = New System.Drawing.Size(360, 70)
        Me.lblNothingSelected.TabIndex = 3
        Me.lblNothingSelected.Text = "Select a bucket and type from the list on the left. If there are no entries in th" & _
            "e list then check the filter"
        '
        'VerticalSplitter
        '
        Me.VerticalSplitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.VerticalSplitter.Location = New System.Drawing.Point(184, 0)
        Me.VerticalSplitter.Name = "VerticalSplitter"
        Me.VerticalSplitter.Size = New System.Drawing.Size(3, 373)
        Me.VerticalSplitter.TabIndex = 1
        Me.VerticalSplitter.TabStop = False
        '
        'BucketTypeTree1
        '
        Me.BucketTypeTree1.Dock = System.Windows.Forms.DockStyle.Left
        Me.BucketTypeTree1.Location = New System.Drawing.Point(0, 0)
        Me.BucketTypeTree1.Name = "BucketTypeTree1"
        Me.BucketTypeTree1.Size = New System.Drawing.Size(184, 373)
        Me.BucketTypeTree1.TabIndex = 4
        '
        'BucketTypeContextMenu
        '
        '
        'lblRetrieving
        '
        Appearance1.FontData.SizeInPoints = 16.0!
        Appearance1.ForeColor = System.Drawing.Color.DarkGray
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblRetrieving.Appearance = Appearance1
        Me.lblRetrieving.Location = New System.Drawing.Point(104, 72)
        Me.lblRetrieving.Name = "lblRetrieving"
        Me.lblRetrieving.Size = New System.Drawing.Size(360, 70)
        Me.lblRetrieving.TabIndex = 4
        Me.lblRetrieving.Text = "Retrieving Data ..."
        '
        'CIExplorer
        '
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "CIExplorer"
        Me.Size = New System.Drawing.Size(760, 373)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlCIArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
