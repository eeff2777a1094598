' Specialises DataloadLinkResolver so that its queries run through the shared global session, with
' results and error details passed back by reference.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.QueryWebService

Public Class DataloaderLinkResolver
  Inherits DataloadLinkResolver

  Public Sub New(ByVal rCache As CacheBase, ByVal rGroupsAndUsersList As KeyList, ByVal rItemType As ItemType)
    MyBase.New(rCache, rGroupsAndUsersList, rItemType)
  End Sub

  Public Overrides Function RunQuery(rQuery As CIQuery, ByRef rResults As LiveObjects, ByRef rErr As ErrorInfo) As Integer
    Return gzSession.Query(rQuery, rResults, rErr)
  End Function
End Class
