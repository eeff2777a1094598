''' <summary>
''' Thrown where a Select Case over an enumeration meets a value it has no case for.
''' </summary>
Public Class UnexpectedEnumValueException(Of T)
    Inherits Exception

    Public Sub New(ByVal rzValue As T)
        MyBase.New("Unexpected value " & Convert.ToString(rzValue) & " (" & Convert.ToInt64(rzValue) & ") of " & GetType(T).Name & ".")
    End Sub

End Class
