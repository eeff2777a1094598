''' <summary>
''' Suspends and resumes painting of a visible control through WM_SETREDRAW, so calls go in pairs:
''' off before bulk changes, on afterwards.
''' </summary>
Module ControlRedraw
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Const WM_SETREDRAW As Integer = 11
    Public Sub TurnOffControlRedraw(cntrl As Control)
        ' Stop redrawing:
        If cntrl.Visible Then SendMessage(cntrl.Handle, WM_SETREDRAW, New IntPtr(0), IntPtr.Zero)
    End Sub

    Public Sub TurnOnControlRedraw(cntrl As Control)
        ' Turn on the redraw.
        If cntrl.Visible Then
            ' Any nonzero wParam re-enables drawing, and Refresh repaints whatever changed while
            ' drawing was off.
            SendMessage(cntrl.Handle, WM_SETREDRAW, New IntPtr(-1), IntPtr.Zero)
            cntrl.Refresh()
        End If
    End Sub
End Module
