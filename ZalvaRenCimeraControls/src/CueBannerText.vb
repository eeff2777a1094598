''' <summary>
''' Sets the cue banner, the hint text an empty edit field shows, on a text box or on the edit part
''' of a combo box by sending EM_SETCUEBANNER to the edit window.
''' </summary>
Module CueBannerText

    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
    End Function
    Private Const EM_SETCUEBANNER As Integer = &H1501

    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr

    ''' <summary>
    ''' Controls other than ComboBox and TextBox are ignored; for a combo box the message has to
    ''' reach its child Edit window rather than the combo itself.
    ''' </summary>
    Public Sub SetCueText(cntrl As Control, text As String)
        ' Handle the combo box.
        If TypeOf cntrl Is ComboBox Then
            ' Find the text box.
            Dim editor As IntPtr = FindWindowEx(cntrl.Handle, IntPtr.Zero, "Edit", Nothing)

            ' A combo box without an Edit child, such as a drop-down list, gets no cue text and no
            ' error.
            If editor <> IntPtr.Zero Then
                ' Set the cue text on the text box.
                SendMessage(editor, EM_SETCUEBANNER, 0, text)
            End If
            ' Handle the text box.
        ElseIf TypeOf cntrl Is TextBox Then
            SendMessage(cntrl.Handle, EM_SETCUEBANNER, 0, text)
        End If
    End Sub

End Module
