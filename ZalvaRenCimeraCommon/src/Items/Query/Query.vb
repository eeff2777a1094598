Imports System.Runtime.Serialization

''' <summary>
''' A query the query server runs: a condition tree (QueryBlock) applied to the items of one kind.
''' Travels like the ServerRequest_* classes, as one string under "BASE".
''' </summary>
<Serializable()>
Public MustInherit Class Query
    Implements ICimeraSerializable, ISerializable

    Public Property QueryBlock As QueryBlock

    Protected Sub New()
    End Sub

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString)
    End Sub

    ''' <summary>
    ''' True when the condition tree selects the item; no tree selects everything.
    ''' </summary>
    Protected Function BlockMatches(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Return QueryBlock Is Nothing OrElse QueryBlock.IsMatch(rzItem, rzResolver)
    End Function

End Class

''' <summary>
''' A query for CIs of the kinds in CIObjType (non-versionable items, stems, versions). The detail
''' levels say how much of each found object the server returns; the linked-item options follow
''' ServerRequest_GetReadOnlyCI.
''' Slots: 0 CIObjType, 1-3 details, 4 QueryBlock, 5 IgnoreItemsInFinalState, 6 LinkedItemsRequired,
''' 7 TYP_VLK_DisplayLinkedItemsTrue, 8 IgnoreLinkedItemsInFinalState.
''' </summary>
<Serializable()>
Public Class CIQuery
    Inherits Query

    Public Property CIObjType As CIObject.CIObjectType
    Public Property RequiredCIDetail As ge_CIDetail
    Public Property RequiredCIVDetail As ge_CIDetail
    Public Property RequiredCIVersionStemDetail As ge_CIDetail
    Public Property IgnoreItemsInFinalState As Boolean
    Public Property LinkedItemsRequired As Boolean
    Public Property TYP_VLK_DisplayLinkedItemsTrue As KeyList
    Public Property IgnoreLinkedItemsInFinalState As Boolean

    Public Sub New(ByVal reCIObjType As CIObject.CIObjectType, ByVal reRequiredCIDetail As ge_CIDetail, ByVal reRequiredCIVDetail As ge_CIDetail, ByVal reRequiredCIVersionStemDetail As ge_CIDetail,
                   ByVal rzQueryBlock As QueryBlock, Optional ByVal rblnIgnoreItemsInFinalState As Boolean = False, Optional ByVal rblnLinkedItemsRequired As Boolean = False,
                   Optional ByVal rzTYP_VLK_DisplayLinkedItemsTrue As KeyList = Nothing, Optional ByVal rblnIgnoreLinkedItemsInFinalState As Boolean = False)
        CIObjType = reCIObjType
        RequiredCIDetail = reRequiredCIDetail
        RequiredCIVDetail = reRequiredCIVDetail
        RequiredCIVersionStemDetail = reRequiredCIVersionStemDetail
        QueryBlock = rzQueryBlock
        IgnoreItemsInFinalState = rblnIgnoreItemsInFinalState
        LinkedItemsRequired = rblnLinkedItemsRequired
        TYP_VLK_DisplayLinkedItemsTrue = rzTYP_VLK_DisplayLinkedItemsTrue
        IgnoreLinkedItemsInFinalState = rblnIgnoreLinkedItemsInFinalState
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        CIObjType = CType(rzSO.GetInt(0), CIObject.CIObjectType)
        RequiredCIDetail = CType(rzSO.GetInt(1), ge_CIDetail)
        RequiredCIVDetail = CType(rzSO.GetInt(2), ge_CIDetail)
        RequiredCIVersionStemDetail = CType(rzSO.GetInt(3), ge_CIDetail)
        QueryBlock = QueryBlock.FromSO(rzSO.GetSO(4))
        IgnoreItemsInFinalState = rzSO.GetBoolean(5)
        LinkedItemsRequired = rzSO.GetBoolean(6)
        If Not rzSO.IsNull(7) Then TYP_VLK_DisplayLinkedItemsTrue = New KeyList(rzSO.GetSO(7))
        IgnoreLinkedItemsInFinalState = rzSO.GetBoolean(8)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, CIObjType, RequiredCIDetail, RequiredCIVDetail, RequiredCIVersionStemDetail,
                                    QueryBlock, IgnoreItemsInFinalState, LinkedItemsRequired, TYP_VLK_DisplayLinkedItemsTrue, IgnoreLinkedItemsInFinalState)
    End Function

    ''' <summary>
    ''' Whether this query selects the CI: its kind is one the query asks for, it is not left out
    ''' for being in a final state, and the condition tree holds for it.
    ''' </summary>
    Public Function IsMatch(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Dim lzCI As CIObject = TryCast(rzItem, CIObject)
        If lzCI IsNot Nothing AndAlso CIObjType <> CIObject.CIObjectType.None AndAlso (lzCI.ObjType And CIObjType) = 0 Then Return False
        If IgnoreItemsInFinalState AndAlso rzResolver IsNot Nothing Then
            For Each lstrStatus As String In rzItem.GetQueryValues(CIObject.FLD_STATUS)
                If rzResolver.IsFinalStatus(lstrStatus) Then Return False
            Next
        End If
        Return BlockMatches(rzItem, rzResolver)
    End Function

    ''' <summary>
    ''' The items of rzItems that the query selects, in their order.
    ''' </summary>
    Public Function Run(ByVal rzItems As IEnumerable, ByVal rzResolver As IQueryResolver) As LiveObjects
        Dim lzResults As New LiveObjects
        For Each lzItem As Object In rzItems
            If TypeOf lzItem Is IQueryTarget AndAlso IsMatch(CType(lzItem, IQueryTarget), rzResolver) Then lzResults.Add(lzItem)
        Next
        Return lzResults
    End Function

End Class

''' <summary>
''' A query for the links between items (OLK: objects). Slots: 0 QueryBlock.
''' </summary>
<Serializable()>
Public Class CILinkQuery
    Inherits Query

    Public Sub New(ByVal rzQueryBlock As QueryBlock)
        QueryBlock = rzQueryBlock
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        QueryBlock = QueryBlock.FromSO(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, QueryBlock)
    End Function

    Public Function IsMatch(ByVal rzLink As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Return BlockMatches(rzLink, rzResolver)
    End Function

End Class

''' <summary>
''' A query of the transaction log. The conditions name activity fields (FLD:A$ACV...) and action
''' fields (FLD:A$ACT...); IncludeActions asks for each activity's actions to come back with it.
''' Slots: 0 IncludeActions, 1 QueryBlock.
''' </summary>
<Serializable()>
Public Class TransactionLogQuery
    Inherits Query

    Public Property IncludeActions As Boolean

    Public Sub New(ByVal rblnIncludeActions As Boolean, ByVal rzQueryBlock As QueryBlock)
        IncludeActions = rblnIncludeActions
        QueryBlock = rzQueryBlock
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        IncludeActions = rzSO.GetBoolean(0)
        QueryBlock = QueryBlock.FromSO(rzSO.GetSO(1))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, IncludeActions, QueryBlock)
    End Function

    Public Function IsMatch(ByVal rzActivity As IQueryTarget) As Boolean
        Return BlockMatches(rzActivity, Nothing)
    End Function

    ''' <summary>
    ''' The activities of rzActivities that the query selects, without their actions unless
    ''' IncludeActions is set.
    ''' </summary>
    Public Function Run(ByVal rzActivities As IEnumerable(Of Activity)) As ActivityCollection
        Dim lzResults As New ActivityCollection
        For Each lzActivity As Activity In rzActivities
            If IsMatch(lzActivity) Then lzResults.Add(If(IncludeActions, lzActivity, lzActivity.WithoutActions))
        Next
        Return lzResults
    End Function

End Class
