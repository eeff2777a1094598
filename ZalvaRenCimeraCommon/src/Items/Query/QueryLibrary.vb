''' <summary>
''' Queries the clients build from a few values.
''' </summary>
Public NotInheritable Class QueryLibrary

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The items, stems and versions whose object IDs are listed.
    ''' </summary>
    Public Shared Function BuildQuery_ItemsFromIDs_PLPLPL(ByVal rzObjectIDs As KeyList) As CIQuery
        Return New CIQuery(CIObject.CIObjectType.All, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Summary,
                           New QueryCondition(CIObject.FLD_OBJID, QueryCondition.QueryOperator.IsAnyOf, rzObjectIDs))
    End Function

End Class
