Partial Class ConfigExplorerTreeView
    Inherits Infragistics.Win.UltraWinTree.UltraTree

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ConfigExplorerMenu As ZalvaRen.Cimera.Controls.ConfigExplorerContextMenu
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigExplorerTreeView))
        Me.ConfigExplorerMenu = New ZalvaRen.Cimera.Controls.ConfigExplorerContextMenu()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConfigExplorerMenu
        '
        Me.ConfigExplorerMenu.DefaultItem = -1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "Parent-Child.png")
        '
        'ConfigExplorerTreeView
        '
        Me.ContextMenuStrip = Me.ConfigExplorerMenu
        Me.HideSelection = False
        Me.ImageList = Me.ImageList1
        Me.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToFill
        Me.ShowRootLines = False
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
