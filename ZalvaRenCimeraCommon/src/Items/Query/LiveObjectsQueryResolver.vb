''' <summary>
''' A query resolver over items and links held in memory (LOCAL mode, or a server that has
''' loaded them): the links given and those in the items' link sets are followed by valid link
''' key in either direction, referenced objects are named by the function given, final statuses
''' are the IDs listed.
''' </summary>
Public Class LiveObjectsQueryResolver
    Implements IQueryResolver

    Private ReadOnly mzItems As New Dictionary(Of String, IQueryTarget)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly mzLinks As New List(Of CILink)
    ' The IDs each object links to, by object ID and valid link key ("CI:1|VLK:3:F").
    Private ReadOnly mzLinked As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly mzNameOf As Func(Of String, String)
    Private ReadOnly mzFinalStatuses As HashSet(Of String)

    Public Sub New(ByVal rzItems As IEnumerable, ByVal rzLinks As IEnumerable(Of CILink), ByVal rzNameOf As Func(Of String, String), ByVal rzFinalStatusIDs As IEnumerable(Of String))
        For Each lzItem As Object In rzItems
            If TypeOf lzItem Is IQueryTarget Then mzItems(CType(lzItem, IQueryTarget).QueryObjectID) = CType(lzItem, IQueryTarget)
        Next
        If rzLinks IsNot Nothing Then mzLinks.AddRange(rzLinks)
        Dim lzKnown As New HashSet(Of String)(mzLinks.Select(Function(lzLink) lzLink.ObjectID))
        For Each lzItem As Object In rzItems
            Dim lzCI As CIObject = TryCast(lzItem, CIObject)
            If lzCI Is Nothing OrElse lzCI.LinkSets Is Nothing Then Continue For
            For Each lzSet As LinkSet In lzCI.LinkSets
                For Each lzData As CILinkData In lzSet.CILinks
                    If lzData.ChangeType <> CILinkData.LinkChange.Deleted AndAlso lzKnown.Add(lzData.ObjectID) Then mzLinks.Add(lzData.CILink)
                Next
            Next
        Next
        For Each lzLink As CILink In mzLinks
            AddLinked(lzLink.SourceObjectID, lzLink.ValidLinkKey, lzLink.TargetObjectID)
            AddLinked(lzLink.TargetObjectID, ReverseKey(lzLink.ValidLinkKey), lzLink.SourceObjectID)
        Next
        mzNameOf = rzNameOf
        mzFinalStatuses = New HashSet(Of String)(If(rzFinalStatusIDs, New String() {}), StringComparer.OrdinalIgnoreCase)
    End Sub

    ''' <summary>
    ''' Objects named as the cache names them (CacheBase.ToString); final statuses from the cache.
    ''' </summary>
    Public Sub New(ByVal rzItems As IEnumerable, ByVal rzLinks As IEnumerable(Of CILink), ByVal rzCache As CacheBase)
        Me.New(rzItems, rzLinks, Function(lstrID As String) rzCache.ToString(lstrID), rzCache.Statuses.GetAllStatuses_FinalState(True))
    End Sub

    ''' <summary>
    ''' A link stored as VLK:n:F from A to B is followed from A with VLK:n:F and from B with
    ''' VLK:n:B.
    ''' </summary>
    Public Function GetLinkedObjectIDs(ByVal rstrObjectID As String, ByVal rstrValidLinkKey As String) As IList(Of String) Implements IQueryResolver.GetLinkedObjectIDs
        Dim lzIDs As List(Of String) = Nothing
        If mzLinked.TryGetValue(rstrObjectID & "|" & rstrValidLinkKey, lzIDs) Then Return lzIDs.AsReadOnly
        Return New List(Of String)
    End Function

    Private Sub AddLinked(ByVal rstrFrom As String, ByVal rstrValidLinkKey As String, ByVal rstrTo As String)
        Dim lzIDs As List(Of String) = Nothing
        If Not mzLinked.TryGetValue(rstrFrom & "|" & rstrValidLinkKey, lzIDs) Then
            lzIDs = New List(Of String)
            mzLinked.Add(rstrFrom & "|" & rstrValidLinkKey, lzIDs)
        End If
        lzIDs.Add(rstrTo)
    End Sub

    Public Shared Function ReverseKey(ByVal rstrValidLinkKey As String) As String
        Return New ValidLinkKey(rstrValidLinkKey).ToReverseKey.ToString
    End Function

    Public Function GetItem(ByVal rstrObjectID As String) As IQueryTarget Implements IQueryResolver.GetItem
        Dim lzItem As IQueryTarget = Nothing
        mzItems.TryGetValue(rstrObjectID, lzItem)
        Return lzItem
    End Function

    Public Function GetObjectName(ByVal rstrObjectID As String) As String Implements IQueryResolver.GetObjectName
        If mzNameOf Is Nothing Then Return Nothing
        Return mzNameOf(rstrObjectID)
    End Function

    Public Function IsFinalStatus(ByVal rstrStatusID As String) As Boolean Implements IQueryResolver.IsFinalStatus
        Return mzFinalStatuses.Contains(rstrStatusID)
    End Function

End Class
