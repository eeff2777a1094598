''' <summary>
''' The errors of an ErrorInfo, in the order they were added.
''' </summary>
<Serializable()>
Public Class CimeraErrorCollection
    Inherits List(Of CimeraError)

    ''' <summary>
    ''' The error added last, or Nothing when there is none.
    ''' </summary>
    Public Function GetLastError() As CimeraError
        If Count = 0 Then Return Nothing
        Return Me(Count - 1)
    End Function

End Class
