Partial Class ObjectSpecListView

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ReasonsContextMenu As ObjectSpecContextMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ReasonsContextMenu = New ObjectSpecContextMenu

        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Object Spec"
        '
        'ContextMenuStrip
        '
        Me.ContextMenuStrip = Me.ReasonsContextMenu
        '
        'View
        '
        Me.View = System.Windows.Forms.View.List

    End Sub

End Class
