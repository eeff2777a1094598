''' <summary>
''' Builds its form controls through InitializeComponent and adds no behaviour of its own.
''' </summary>
Public Class Form_LogonInProgress

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
