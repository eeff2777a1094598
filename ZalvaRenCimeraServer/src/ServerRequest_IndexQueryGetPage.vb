''' <summary>
''' Carries a read-level index query for one page of an earlier full-text search result. The page is
''' identified by a results reference and a page number, and the request also carries the buckets
''' and item types the caller may read. Page holds the returned page and is not set by the
''' constructor.
''' </summary>
<Serializable()> Public Class ServerRequest_IndexQueryGetPage
    Inherits ZalvaRen.Cimera.Server.IndexQueryServerRequest

    Public Results As Common.FullTextSearchResultsRef
    Public PageNumber As Integer
    Public ReadPermittedBucketsAndItemTypes As Common.ReadPermittedBucketsAndItemTypes
    Public Page As Common.IndexQueryPage

    Public Sub New(ByVal riResults As Common.FullTextSearchResultsRef, ByVal rintPageNumber As Integer, ByVal rzReadPermittedBucketsAndItemTypes As Common.ReadPermittedBucketsAndItemTypes)
        Results = riResults
        PageNumber = rintPageNumber
        ReadPermittedBucketsAndItemTypes = rzReadPermittedBucketsAndItemTypes
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        DBAccessRequired = DBAccessLevel.Read
    End Function

End Class
