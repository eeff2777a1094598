Public Class Form_Cimera_ShowInTaskBarXXXX
	Inherits CimeraForm

	''' <summary>
	''' InitializeComponent runs after MyBase.New, and the designer code only creates the
	''' component container and sets the title.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub CimeraForm_LoadShowInTaskBar(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

	End Sub
End Class
