Partial Class ActionsListView
    Inherits CimeraListView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ListViewToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ActionsListViewContextMenu As ActionContextMenu

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ActionsListViewContextMenu = New ActionContextMenu()
        Me.ListViewToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ActionsListViewContextMenu
        '
        Me.ActionsListViewContextMenu.CurrentObjectID = Nothing
        Me.ActionsListViewContextMenu.DefaultItem = -1
        '
        'ListViewToolTip
        '
        Me.ListViewToolTip.AutoPopDelay = 32767
        Me.ListViewToolTip.InitialDelay = 500
        Me.ListViewToolTip.ReshowDelay = 100
        '
        'ActionsListView
        '
        Me.ContextMenuStrip = Me.ActionsListViewContextMenu
        Me.MultiSelect = False
        Me.ResumeLayout(False)

    End Sub

End Class
