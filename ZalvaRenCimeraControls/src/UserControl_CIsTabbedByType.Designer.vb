Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_CIsTabbedByType
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Controls.Clear leaves two of these off the control; undisposed, the finalizer would dispose
        ' them (and the list's text box) on its own thread.
        If disposing Then
            TypesTab.Dispose()
            CIsAndVersionsList.Dispose()
            lblNoItems.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TypesTab As Infragistics.Win.UltraWinTabControl.UltraTabStripControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents CIsAndVersionsList As UserControl_CIsAndVersions

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TypesTab = New Infragistics.Win.UltraWinTabControl.UltraTabStripControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.CIsAndVersionsList = New ZalvaRen.Cimera.Controls.UserControl_CIsAndVersions
        Me.lblNoItems = New Infragistics.Win.Misc.UltraLabel
        CType(Me.TypesTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypesTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'TypesTab
        '
        Me.TypesTab.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TypesTab.Location = New System.Drawing.Point(16, 24)
        Me.TypesTab.Name = "TypesTab"
        Me.TypesTab.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TypesTab.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.TypesTab.Size = New System.Drawing.Size(200, 100)
        Me.TypesTab.TabIndex = 0
        UltraTab1.Text = "Summary"
        UltraTab2.Text = "Type 1"
        Me.TypesTab.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.TypesTab.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(196, 73)
        '
        'CIsAndVersionsList
        '
        Me.CIsAndVersionsList.BackColor = System.Drawing.SystemColors.Window
        Me.CIsAndVersionsList.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.CIsAndVersionsList.Location = New System.Drawing.Point(16, 136)
        Me.CIsAndVersionsList.Name = "CIsAndVersionsList"
        Me.CIsAndVersionsList.Size = New System.Drawing.Size(472, 272)
        Me.CIsAndVersionsList.TabIndex = 1
        '
        'lblNoItems
        '
        Appearance1.FontData.SizeInPoints = 16.0!
        Appearance1.ForeColor = System.Drawing.Color.DarkGray
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblNoItems.Appearance = Appearance1
        Me.lblNoItems.Location = New System.Drawing.Point(160, 8)
        Me.lblNoItems.Name = "lblNoItems"
        Me.lblNoItems.Size = New System.Drawing.Size(360, 48)
        Me.lblNoItems.TabIndex = 2
        Me.lblNoItems.Text = "No matching items found"
        '
        'UserControl_CIsTabbedByType
        '
        Me.Controls.Add(Me.lblNoItems)
        Me.Controls.Add(Me.CIsAndVersionsList)
        Me.Controls.Add(Me.TypesTab)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_CIsTabbedByType"
        Me.Size = New System.Drawing.Size(528, 416)
        CType(Me.TypesTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypesTab.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNoItems As Infragistics.Win.Misc.UltraLabel

End Class
