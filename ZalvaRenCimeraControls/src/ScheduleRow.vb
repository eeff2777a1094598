''' <summary>
''' Holds a schedule row's display text plus an arbitrary object attached in Tag.
''' </summary>
Public Class ScheduleRow

    Public Text As String
    Public Tag As Object

    Sub New()

    End Sub

    Public Sub New(ByVal rstrText As String)

        Text = rstrText

    End Sub

End Class
