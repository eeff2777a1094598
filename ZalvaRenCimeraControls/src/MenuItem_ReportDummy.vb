''' <summary>
''' Menu item that passes either "Dummy Report" or caller-given text to its base, and whose click
''' handler does nothing.
''' </summary>
Public Class MenuItem_ReportDummy
	Inherits CimeraMenuItem
#Region "Constructors"
	Public Sub New()
		MyBase.New("Dummy Report")
	End Sub

	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

#Region "Methods"
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
	End Sub

#End Region
End Class
