''' <summary>
''' Grid-specific exception that only passes its message to the base Exception.
''' </summary>
Public Class CimeraGridException
    Inherits System.Exception
    Public Sub New(ByVal rstrMsg As String)
        MyBase.New(rstrMsg)
    End Sub
End Class
