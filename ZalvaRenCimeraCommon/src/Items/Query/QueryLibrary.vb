''' <summary>
''' Ready-made item queries.
''' </summary>
Public NotInheritable Class QueryLibrary

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The listed items (non-versionable items and versions) in summary detail, final states
    ''' included: what the Cimera clipboard holds.
    ''' </summary>
    Public Shared Function BuildQuery_ItemsFromIDs_PLPLPL(ByVal rzObjectIDs As KeyList) As CIQuery
        Return New CIQuery(CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Version, ge_CIDetail.Summary, ge_CIDetail.Summary, ge_CIDetail.Summary,
                           New QueryCondition(CIObject.FLD_OBJID, QueryCondition.QueryOperator.IsAnyOf, rzObjectIDs))
    End Function

End Class
