''' <summary>
''' Validation messages gathered before a change is made (see ItemType.CacheValidation_Inheritance),
''' handed on to an ErrorInfo under one heading naming the object.
''' </summary>
Public Class CacheValidationMessages
    Inherits ErrorInfo

    Public Sub AddToValidationError(ByVal rstrObjectKind As String, ByVal rstrName As String, ByVal rzErr As ErrorInfo)
        rzErr.AddError(New CimeraError("CIM200E", rstrObjectKind & " '" & rstrName & "' fails validation.", "", RC, 0))
        rzErr.AddError(Me)
    End Sub

End Class
