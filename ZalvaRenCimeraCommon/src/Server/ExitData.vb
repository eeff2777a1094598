''' <summary>
''' Values the customer's exit routines keep for one another during one request batch, under
''' names of their choosing. Every exit of the batch is given the same ExitData.
''' </summary>
Public Class ExitData

    Private ReadOnly mzValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>A name not set gives Nothing.</summary>
    Default Public Property Item(ByVal rstrName As String) As Object
        Get
            Dim lzValue As Object = Nothing
            mzValues.TryGetValue(rstrName, lzValue)
            Return lzValue
        End Get
        Set(ByVal value As Object)
            mzValues(rstrName) = value
        End Set
    End Property

End Class

''' <summary>
''' What an exit routine reports back: a message for the user and diagnostics for support.
''' </summary>
Public Class ExitMessage

    Public Property Text As String = ""
    Public Property Diagnostics As String = ""

End Class
