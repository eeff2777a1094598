''' <summary>
''' A link between two items (OLK:...) made under a valid link. ValidLinkKey is the valid link's
''' ID with the direction the link is seen from (VLK:n:F or VLK:n:B); the link's own fields hold
''' its ID and its created and updated times.
''' Slots: 0 ObjectID, 1 Fields, 2 CILinkDetail, 3 ValidLinkKey, 4 SourceObjectID, 5 TargetObjectID.
''' </summary>
<Serializable()>
Public Class CILink
    Inherits LiveObject

    Public Const FLD_OBJID As String = "FLD:A$LKOBJID"
    Public Const FLD_CREATED As String = "FLD:A$LKCREATED"
    Public Const FLD_UPDATED As String = "FLD:A$LKUPDATED"

    Public Property CILinkDetail As ge_CILinkDetail
    Public Property ValidLinkKey As String
    Public Property SourceObjectID As String
    Public Property TargetObjectID As String

    Public Sub New(ByVal rstrObjectID As String, ByVal reCILinkDetail As ge_CILinkDetail, ByVal rzValidLinkKey As Object,
                   ByVal rstrSourceObjectID As String, ByVal rstrTargetObjectID As String, ByVal rstrCreated As String, ByVal rstrUpdated As String)
        MyBase.New(rstrObjectID, Nothing)
        CILinkDetail = reCILinkDetail
        ValidLinkKey = rzValidLinkKey.ToString
        SourceObjectID = rstrSourceObjectID
        TargetObjectID = rstrTargetObjectID
        Fields.Add(New FieldData(FLD_OBJID, rstrObjectID, Nothing, rstrObjectID))
        Fields.Add(New FieldData(FLD_CREATED, rstrCreated, Nothing, rstrCreated))
        Fields.Add(New FieldData(FLD_UPDATED, rstrUpdated, Nothing, rstrUpdated))
    End Sub

    ''' <summary>
    ''' A copy to edit: changing the copy leaves this link as it was.
    ''' </summary>
    Public Sub New(ByVal rzCILink As CILink)
        Me.New(rzCILink.SerializeObject)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
        CILinkDetail = CType(rzSO.GetInt(2), ge_CILinkDetail)
        ValidLinkKey = rzSO.GetString(3)
        SourceObjectID = rzSO.GetString(4)
        TargetObjectID = rzSO.GetString(5)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, Fields, CILinkDetail, ValidLinkKey, SourceObjectID, TargetObjectID)
    End Function

    ''' <summary>
    ''' The valid link's own ID: VLK:n of VLK:n:F.
    ''' </summary>
    Public ReadOnly Property ValidLinkObjectID As String
        Get
            Return ValidLink.ExtractIDfromValidLinkKey(ValidLinkKey)
        End Get
    End Property

    Public ReadOnly Property Direction As ValidLink.Direction
        Get
            Return ValidLink.ExtractDirectionfromValidLinkKey(ValidLinkKey)
        End Get
    End Property

    Public ReadOnly Property IsChanged As Boolean
        Get
            For Each lzField As FieldData In Fields
                If lzField.IsChanged Then Return True
            Next
            Return False
        End Get
    End Property

    Public Overrides Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String)
        If String.Equals(rstrFieldID, FLD_OBJID, StringComparison.OrdinalIgnoreCase) Then Return New List(Of String) From {ObjectID}
        Return MyBase.GetQueryValues(rstrFieldID)
    End Function

End Class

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
        Dim lzIDs As New List(Of String)
        Dim lstrReverse As String = ReverseKey(rstrValidLinkKey)
        For Each lzLink As CILink In mzLinks
            If String.Equals(lzLink.ValidLinkKey, rstrValidLinkKey, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(lzLink.SourceObjectID, rstrObjectID, StringComparison.OrdinalIgnoreCase) Then
                lzIDs.Add(lzLink.TargetObjectID)
            ElseIf String.Equals(lzLink.ValidLinkKey, lstrReverse, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(lzLink.TargetObjectID, rstrObjectID, StringComparison.OrdinalIgnoreCase) Then
                lzIDs.Add(lzLink.SourceObjectID)
            End If
        Next
        Return lzIDs
    End Function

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
