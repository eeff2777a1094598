''' <summary>
''' Context-menu items that open query forms when clicked. Each class overrides Click_Handler: one
''' opens the query builder in run mode, one opens a stored query in the CQL or builder form, and
''' one opens a blank CQL form.
''' </summary>
Public Class MenuItem_OpenStandardQuery : Inherits CimeraMenuItem
    Public Sub New(rstrStandardQueryName As String)
        MyBase.New(rstrStandardQueryName)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' No query object is kept here; the form receives only the item's Text.
        Form_QueryBuilder.Display(Text, Form_QueryBuilder.Mode.Run)
    End Sub
End Class
Public Class MenuItem_OpenPrivateQuery : Inherits CimeraMenuItem
    Public Query As ZalvaRen.Cimera.Common.NamedQuery
    Public Sub New(rzQuery As ZalvaRen.Cimera.Common.NamedQuery)
        ' rzQuery must not be Nothing, because its Name is read before anything else.
        MyBase.New(rzQuery.Name)

        Query = rzQuery
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' A query with no CIQuery can only be run in the CQL form; any other query opens in the
        ' builder.
        If Query.CIQuery Is Nothing Then
            Form_QueryCQL.Display(Query, ZalvaRen.Cimera.Controls.Form_QueryCQL.Mode.Run)
        Else
            Form_QueryBuilder.Display(Query, ZalvaRen.Cimera.Controls.Form_QueryBuilder.Mode.Run)
        End If
    End Sub
End Class

Public Class MenuItem_CreateFreeformQuery : Inherits CimeraMenuItem
    Public Sub New()
        MyBase.New("New Query (using CQL)")
    End Sub
    Public Sub New(rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' With no arguments, the form opens with no query loaded.
        Form_QueryCQL.Display()
    End Sub
End Class
