''' <summary>
''' Plain menu item that doubles ampersands so they show literally, and can attach a caller's click
''' handler.
''' </summary>
Public Class CimeraMenuItemBasic
    Inherits ToolStripMenuItem

    Public Sub New(ByVal text As String)
        MyBase.New(text.Replace("&", "&&"))
    End Sub

    Public Sub New(ByVal text As String, ByRef rzOnClick As EventHandler)
        MyBase.New(text.Replace("&", "&&"), Nothing, rzOnClick)
    End Sub

End Class
