''' <summary>
''' The Windows messages a text control is asked about its text's size (e.g. EM_GETLINECOUNT).
''' </summary>
Friend NotInheritable Class GetTextSize
    Friend Declare Ansi Function SendMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
End Class
