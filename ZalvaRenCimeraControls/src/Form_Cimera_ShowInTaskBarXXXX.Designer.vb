Partial Class Form_Cimera_ShowInTaskBarXXXX
	Inherits CimeraForm

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	' Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'Required by the Windows Form Designer
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
		Me.Text = "Form_Cimera_ShowInTaskBar"
	End Sub

End Class
