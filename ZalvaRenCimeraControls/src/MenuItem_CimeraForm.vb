' Menu entry that brings one CimeraForm to the front, restoring it first if it is minimized and
' then activating it.
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_CimeraForm
    Inherits CimeraMenuItem
    Public Form As CimeraForm

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Public Sub New(ByVal rstrText As String, ByRef rzForm As CimeraForm)
        MyBase.New(rstrText)
        Form = rzForm
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' Form must be set before a click, because the one-argument constructor leaves it Nothing.
		If Form.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
			Form.Restore()
		End If
		Form.Activate()
	End Sub
End Class
