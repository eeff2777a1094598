''' <summary>
''' Exception subclass whose only constructor passes the given message to Exception.
''' </summary>
Public Class CircularReferenceException
    Inherits Exception

    Public Sub New(ByVal rstrMsg As String)
        MyBase.New(rstrMsg)
    End Sub
End Class
