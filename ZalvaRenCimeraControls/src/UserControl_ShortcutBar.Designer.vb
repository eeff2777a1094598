<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_ShortcutBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso mzAllItemsGroup IsNot Nothing Then mzAllItemsGroup.Dispose()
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
        Dim _Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem10 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem11 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem15 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem16 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem17 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarItem18 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim _Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim _Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook1 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Me.ShortcutBar = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        CType(Me.ShortcutBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShortcutBar
        '
        _Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        _Appearance1.FontData.Name = "Segoe UI"
        Me.ShortcutBar.Appearance = _Appearance1
        Me.ShortcutBar.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded4
        Me.ShortcutBar.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarItem1.Settings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[True]
        UltraExplorerBarItem1.Text = "New Item"
        UltraExplorerBarItem2.Text = "New Item"
        UltraExplorerBarItem3.Text = "New Item"
        UltraExplorerBarItem4.Text = "New Item"
        UltraExplorerBarItem5.Text = "New Item"
        UltraExplorerBarItem6.Text = "New Item"
        UltraExplorerBarItem7.Text = "New Item"
        UltraExplorerBarItem8.Text = "New Item"
        UltraExplorerBarItem9.Text = "New Item"
        UltraExplorerBarItem10.Text = "New Item"
        UltraExplorerBarItem11.Text = "New Item"
        UltraExplorerBarItem12.Text = "New Item"
        UltraExplorerBarItem13.Text = "New Item"
        UltraExplorerBarItem14.Text = "New Item"
        UltraExplorerBarItem15.Text = "New Item"
        UltraExplorerBarItem16.Text = "New Item"
        UltraExplorerBarItem17.Text = "New Item"
        UltraExplorerBarItem18.Text = "New Item"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1, UltraExplorerBarItem2, UltraExplorerBarItem3, UltraExplorerBarItem4, UltraExplorerBarItem5, UltraExplorerBarItem6, UltraExplorerBarItem7, UltraExplorerBarItem8, UltraExplorerBarItem9, UltraExplorerBarItem10, UltraExplorerBarItem11, UltraExplorerBarItem12, UltraExplorerBarItem13, UltraExplorerBarItem14, UltraExplorerBarItem15, UltraExplorerBarItem16, UltraExplorerBarItem17, UltraExplorerBarItem18})
        UltraExplorerBarGroup1.Key = "PROBLEM MANAGEMENT"
        UltraExplorerBarGroup1.Text = "Problem Management"
        UltraExplorerBarGroup2.Key = "PROJECT MANAGEMENT"
        UltraExplorerBarGroup2.Text = "Project Management"
        UltraExplorerBarGroup3.Text = "All Items"
        Me.ShortcutBar.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1, UltraExplorerBarGroup2, UltraExplorerBarGroup3})
        Me.ShortcutBar.GroupSettings.AllowDrag = Infragistics.Win.DefaultableBoolean.[False]
        Me.ShortcutBar.GroupSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        Me.ShortcutBar.GroupSettings.AllowItemDrop = Infragistics.Win.DefaultableBoolean.[False]
        Me.ShortcutBar.GroupSettings.AllowItemUncheck = Infragistics.Win.DefaultableBoolean.[False]
        _Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        _Appearance2.ForeColor = System.Drawing.Color.Black
        Me.ShortcutBar.GroupSettings.AppearancesSmall.ActiveHeaderAppearance = _Appearance2
        _Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(111, Byte), Integer))
        _Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        _Appearance3.ForeColor = System.Drawing.Color.White
        Me.ShortcutBar.GroupSettings.AppearancesSmall.HeaderAppearance = _Appearance3
        _Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        _Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        _Appearance4.FontData.BoldAsString = "False"
        _Appearance4.FontData.SizeInPoints = 12.0!
        _Appearance4.ForeColor = System.Drawing.Color.White
        Me.ShortcutBar.GroupSettings.AppearancesSmall.NavigationPaneHeaderAppearance = _Appearance4
        _Appearance5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ShortcutBar.GroupSettings.AppearancesSmall.SelectedAppearance = _Appearance5
        Me.ShortcutBar.ItemSettings.AllowDragCopy = Infragistics.Win.UltraWinExplorerBar.ItemDragStyle.Enabled
        Me.ShortcutBar.ItemSettings.AllowDragMove = Infragistics.Win.UltraWinExplorerBar.ItemDragStyle.Enabled
        Me.ShortcutBar.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.[False]
        _Appearance6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ShortcutBar.ItemSettings.AppearancesSmall.Appearance = _Appearance6
        Me.ShortcutBar.ItemSettings.HotTrackBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.ShortcutBar.ItemSettings.HotTrackStyle = Infragistics.Win.UltraWinExplorerBar.ItemHotTrackStyle.ItemTextColorAndAppearance
        Me.ShortcutBar.ItemSettings.Indent = 0
        Me.ShortcutBar.ItemSettings.UseDefaultImage = Infragistics.Win.DefaultableBoolean.[False]
        Me.ShortcutBar.Location = New System.Drawing.Point(0, 0)
        Me.ShortcutBar.Name = "ShortcutBar"
        Me.ShortcutBar.NavigationAllowGroupReorder = False
        Me.ShortcutBar.NavigationOverflowButtonAreaVisible = False
        _Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        _Appearance7.BorderColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.ShortcutBar.NavigationSplitterAppearance = _Appearance7
        ScrollBarLook1.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.VisualStudio2013
        Me.ShortcutBar.ScrollBarLook = ScrollBarLook1
        Me.ShortcutBar.ShowDefaultContextMenu = False
        Me.ShortcutBar.Size = New System.Drawing.Size(235, 450)
        Me.ShortcutBar.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
        Me.ShortcutBar.TabIndex = 8
        Me.ShortcutBar.UseAppStyling = False
        Me.ShortcutBar.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.ShortcutBar.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005
        '
        'UserControl_ShortcutBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ShortcutBar)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_ShortcutBar"
        Me.Size = New System.Drawing.Size(235, 450)
        CType(Me.ShortcutBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ShortcutBar As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar

End Class
