''' <summary>
''' A related query run after a base query: from each item the base query (or the previous
''' related query) found, follow ValidLinkKey and keep the linked items that Query selects.
''' Intermediary results are used to go on from but are not returned.
''' Slots: 0 ValidLinkKey, 1 Query, 2 BaseQueryResultsAreIntermediary_DoNotReturnResults,
''' 3 IsIntermediary_DoNotReturnResults, 4 Results.
''' </summary>
<Serializable()>
Public Class RelatedQueryParameters
    Implements ICimeraSerializable

    Public Property ValidLinkKey As String
    Public Property Query As CIQuery
    Public Property BaseQueryResultsAreIntermediary_DoNotReturnResults As Boolean
    Public Property IsIntermediary_DoNotReturnResults As Boolean
    Public Property Results As LiveObjects

    Public Sub New(ByVal rstrValidLinkKey As String, ByVal rzQuery As CIQuery, ByVal rblnBaseQueryResultsAreIntermediary As Boolean, ByVal rblnIsIntermediary As Boolean)
        ValidLinkKey = rstrValidLinkKey
        Query = rzQuery
        BaseQueryResultsAreIntermediary_DoNotReturnResults = rblnBaseQueryResultsAreIntermediary
        IsIntermediary_DoNotReturnResults = rblnIsIntermediary
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), If(rzSO.IsNull(1), Nothing, New CIQuery(rzSO.GetSO(1))), rzSO.GetBoolean(2), rzSO.GetBoolean(3))
        If Not rzSO.IsNull(4) Then Results = New LiveObjects(rzSO.GetSO(4))
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ValidLinkKey, Query, BaseQueryResultsAreIntermediary_DoNotReturnResults, IsIntermediary_DoNotReturnResults, Results)
    End Function

End Class

''' <summary>
''' The related queries of a query, run in order. Slots: one per related query.
''' </summary>
<Serializable()>
Public Class RelatedQueryParametersCollection
    Inherits ListCollection(Of RelatedQueryParameters)
    Implements ICimeraSerializable

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadSlots(rzSO, Function(lzSO) New RelatedQueryParameters(lzSO))
    End Sub

    Public Sub Add(ByVal rzRQP As RelatedQueryParameters)
        mzList.Add(rzRQP)
    End Sub

    ''' <summary>
    ''' Runs each related query from the items the one before it found (the first from
    ''' rzBaseResults), sets its Results, and gives every item to return: the base results unless
    ''' the first related query marks them intermediary, then each related query's results unless
    ''' it is itself intermediary.
    ''' </summary>
    Public Function Apply(ByVal rzBaseResults As LiveObjects, ByVal rzResolver As IQueryResolver) As LiveObjects
        Dim lzReturned As New LiveObjects
        If mzList.Count = 0 OrElse Not mzList(0).BaseQueryResultsAreIntermediary_DoNotReturnResults Then lzReturned.AddIfNotPresent(rzBaseResults)
        Dim lzFrom As LiveObjects = rzBaseResults
        For Each lzRQP As RelatedQueryParameters In mzList
            lzRQP.Results = New LiveObjects
            For Each lzItem As LiveObject In lzFrom
                For Each lstrID As String In rzResolver.GetLinkedObjectIDs(lzItem.ObjectID, lzRQP.ValidLinkKey)
                    Dim lzLinked As LiveObject = TryCast(rzResolver.GetItem(lstrID), LiveObject)
                    If lzLinked Is Nothing OrElse lzRQP.Results.Exists(lstrID) Then Continue For
                    If lzRQP.Query Is Nothing OrElse lzRQP.Query.IsMatch(lzLinked, rzResolver) Then lzRQP.Results.Add(lzLinked)
                Next
            Next
            If Not lzRQP.IsIntermediary_DoNotReturnResults Then lzReturned.AddIfNotPresent(lzRQP.Results)
            lzFrom = lzRQP.Results
        Next
        Return lzReturned
    End Function

    ''' <summary>
    ''' A diagnostic report: the base results, then each related query with its link, flags and
    ''' the items it found, named through the cache.
    ''' </summary>
    Public Function FormatRQPsToString(ByVal rzResults As LiveObjects, ByVal rzCache As CacheBase) As String
        Dim lzText As New System.Text.StringBuilder
        lzText.AppendLine("Results returned: " & If(rzResults Is Nothing, 0, rzResults.Count))
        Dim lintNumber As Integer = 0
        For Each lzRQP As RelatedQueryParameters In mzList
            lintNumber += 1
            lzText.AppendLine()
            lzText.AppendLine("Related query " & lintNumber & ": link " & rzCache.ResolveObjectReferences(lzRQP.ValidLinkKey))
            lzText.AppendLine("  Base query results intermediary (not returned): " & lzRQP.BaseQueryResultsAreIntermediary_DoNotReturnResults)
            lzText.AppendLine("  Intermediary (not returned): " & lzRQP.IsIntermediary_DoNotReturnResults)
            If lzRQP.Results Is Nothing Then
                lzText.AppendLine("  Not run")
            Else
                lzText.AppendLine("  Items found: " & lzRQP.Results.Count)
                For Each lzLO As LiveObject In lzRQP.Results
                    lzText.AppendLine("    " & lzLO.ObjectID & " " & rzCache.ResolveObjectReferences(lzLO.ToString))
                Next
            End If
        Next
        Return lzText.ToString
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return SerializeSlots()
    End Function

End Class
