''' <summary>
''' Exception that carries only the message text supplied by its caller.
''' </summary>
Public Class DataLoaderHeaderException
  Inherits Exception
  Sub New(ByVal rstrMsg As String)
    MyBase.New(rstrMsg)
  End Sub
End Class
