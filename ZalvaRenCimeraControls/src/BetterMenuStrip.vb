Public Class BetterMenuStrip
    Inherits MenuStrip

#Region "Windows Overrides"
    ''' <summary>
    ''' Focusing before base handling lets the first click on an unfocused strip act at once.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'Overcomes VS2005 issue
        If (m.Msg = &H21 _
                    AndAlso CanFocus _
                    AndAlso Not Focused) Then
            Focus()
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Mono's strip, focused but not in menu mode, keeps a dialog key from its form, where Windows passes it on:
    ''' Escape reaches the form's Cancel button (Form_DisplayItem focuses the strip to validate the last edit).
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If MyBase.ProcessDialogKey(keyData) Then Return True
        If keyData <> Keys.Escape OrElse FindForm() Is Nothing OrElse FindForm().CancelButton Is Nothing Then Return False
        FindForm().CancelButton.PerformClick()
        Return True
    End Function
#End Region

End Class
