''' <summary>
''' Tool strip that focuses itself when it receives the tested window message while it can take
''' focus but is unfocused, then handles the message normally.
''' </summary>
Public Class BetterToolStrip
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Windows Overrides"
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'Overcomes VS2005 issue
        If (m.Msg = &H21 _
                    AndAlso CanFocus _
                    AndAlso Not Focused) Then
            Focus()
        End If

        MyBase.WndProc(m)
    End Sub
#End Region

End Class
