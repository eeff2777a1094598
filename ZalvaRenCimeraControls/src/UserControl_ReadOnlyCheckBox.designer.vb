Partial Class UserControl_ReadOnlyCheckBox
    Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor

    'Control overrides dispose to clean up component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the windows form designer
    Private components As System.ComponentModel.IContainer

    'Note: the following procedure is required by the windows form designer
    'It may be modified using the windows form designer. 
    'Do not modify using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
