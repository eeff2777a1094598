' Stand-in for Nevron.Diagram.Filters: the filter that picks the 2D shapes (not connectors)
' out of a layer.

Imports Nevron.Dom

Namespace Diagram.Filters

    Public Class NFilter
        Private mzTest As Func(Of NNode, Boolean)
        Friend Sub New(ByVal rzTest As Func(Of NNode, Boolean))
            mzTest = rzTest
        End Sub
        Public Function Filter(ByVal rzNode As NNode) As Boolean
            Return mzTest(rzNode)
        End Function
    End Class

    Public NotInheritable Class NFilters
        Public Shared ReadOnly Shape2D As New NFilter(Function(N) TypeOf N Is NShape AndAlso Not TypeOf N Is NRoutableConnector)
    End Class

End Namespace
