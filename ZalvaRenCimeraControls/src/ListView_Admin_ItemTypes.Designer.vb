Partial Class ListView_Admin_ItemTypes
  Inherits CimeraListView

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ''''' No special disposal needed for this class ''''''''''''''''''''''''''''''''''''''''''
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If

    ' Call the base class.
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer. 
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
  End Sub

End Class
