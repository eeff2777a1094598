Partial Class UserControl_ItemDisplayStandard
	Inherits UserControl_ItemDisplayBase

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents pnlClientArea As System.Windows.Forms.Panel
	Friend WithEvents pnlScrollingArea As ZalvaRen.Cimera.Controls.ScrollingPanel
	Friend WithEvents pnlDetails As System.Windows.Forms.Panel
  Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
  Friend WithEvents NavBar As GUIUtilities.NavigationBar
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.pnlClientArea = New System.Windows.Forms.Panel()
    Me.pnlScrollingArea = New ZalvaRen.Cimera.Controls.ScrollingPanel(Me.components)
    Me.pnlDetails = New System.Windows.Forms.Panel()
    Me.Splitter1 = New System.Windows.Forms.Splitter()
    Me.NavBar = New GUIUtilities.NavigationBar()
    Me.pnlClientArea.SuspendLayout()
    Me.pnlScrollingArea.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlClientArea
    '
    Me.pnlClientArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.pnlClientArea.Controls.Add(Me.pnlScrollingArea)
    Me.pnlClientArea.Controls.Add(Me.Splitter1)
    Me.pnlClientArea.Controls.Add(Me.NavBar)
    Me.pnlClientArea.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlClientArea.Location = New System.Drawing.Point(0, 0)
    Me.pnlClientArea.Name = "pnlClientArea"
    Me.pnlClientArea.Size = New System.Drawing.Size(672, 424)
    Me.pnlClientArea.TabIndex = 1
    '
    'pnlScrollingArea
    '
    Me.pnlScrollingArea.AutoScroll = True
    Me.pnlScrollingArea.BackColor = System.Drawing.Color.White
    Me.pnlScrollingArea.Controls.Add(Me.pnlDetails)
    Me.pnlScrollingArea.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlScrollingArea.Location = New System.Drawing.Point(153, 0)
    Me.pnlScrollingArea.Name = "pnlScrollingArea"
    Me.pnlScrollingArea.Size = New System.Drawing.Size(519, 424)
    Me.pnlScrollingArea.TabIndex = 2
    '
    'pnlDetails
    '
    Me.pnlDetails.BackColor = System.Drawing.Color.White
    Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlDetails.Location = New System.Drawing.Point(0, 0)
    Me.pnlDetails.MinimumSize = New System.Drawing.Size(600, 0)
    Me.pnlDetails.Name = "pnlDetails"
    Me.pnlDetails.Size = New System.Drawing.Size(600, 100)
    Me.pnlDetails.TabIndex = 0
    Me.pnlDetails.TabStop = True
    '
    'Splitter1
    '
    Me.Splitter1.BackColor = System.Drawing.Color.White
    Me.Splitter1.Location = New System.Drawing.Point(150, 0)
    Me.Splitter1.Name = "Splitter1"
    Me.Splitter1.Size = New System.Drawing.Size(3, 424)
    Me.Splitter1.TabIndex = 2
    Me.Splitter1.TabStop = False
    '
    'NavBar
    '
    Me.NavBar.AutoScroll = True
    Me.NavBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
    Me.NavBar.Dock = System.Windows.Forms.DockStyle.Left
    Me.NavBar.Font = New System.Drawing.Font("Segoe UI", 8.25!)
    Me.NavBar.Location = New System.Drawing.Point(0, 0)
    Me.NavBar.Name = "NavBar"
    Me.NavBar.Padding = New System.Windows.Forms.Padding(1)
    Me.NavBar.Size = New System.Drawing.Size(150, 424)
    Me.NavBar.TabIndex = 1
    Me.NavBar.TabStop = False
    '
    'UserControl_ItemDisplayStandard
    '
    Me.Controls.Add(Me.pnlClientArea)
    Me.Name = "UserControl_ItemDisplayStandard"
    Me.Size = New System.Drawing.Size(672, 424)
    Me.pnlClientArea.ResumeLayout(False)
    Me.pnlScrollingArea.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
