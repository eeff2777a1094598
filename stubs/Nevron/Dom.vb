' Stand-in for Nevron.Dom: the node base of every diagram element and the node list that
' layer queries return.

Namespace Dom

    ''' <summary>An element of a drawing document.</summary>
    Public MustInherit Class NNode
        Friend Document As Diagram.NDrawingDocument
    End Class

    Public Class NNodeList
        Inherits List(Of NNode)
    End Class

End Namespace
