''' <summary>
''' A dictionary of string values keyed by string, adding no members of its own.
''' </summary>
Public Class QuerySymbolicBag
    Inherits System.Collections.Generic.Dictionary(Of String, String)

End Class
