Partial Public Class CimeraListView
    Inherits ListView

    ' We also need to insure that any context menus are disposed of properly since
    ' ListView doesn't automatically dispose them correctly.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then

            If (ContextMenuStrip IsNot Nothing) Then
                ContextMenuStrip.Dispose()
                ContextMenuStrip = Nothing
            End If

            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        SuspendLayout()
        '
        'CimeraListView
        '
        AllowColumnReorder = True
        BorderStyle = System.Windows.Forms.BorderStyle.None
        FullRowSelect = True
        HideSelection = False
        View = System.Windows.Forms.View.Details
        ResumeLayout(False)

    End Sub

End Class
