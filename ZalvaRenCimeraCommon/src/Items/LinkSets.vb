''' <summary>
''' A link of an item's link set with what the user did to it since it was loaded. A loaded link
''' whose own fields were edited counts as Changed.
''' Slots: 0 change, 1 CILink.
''' </summary>
<Serializable()>
Public Class CILinkData
    Implements ICimeraSerializable

    Public Enum LinkChange
        NoChange = 0
        Added = 1
        Changed = 2
        Deleted = 3
    End Enum

    Private meChange As LinkChange
    Public ReadOnly Property CILink As CILink

    Public Sub New(ByVal rzCILink As CILink, ByVal reChange As LinkChange)
        CILink = rzCILink
        meChange = reChange
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(New CILink(rzSO.GetSO(1)), CType(rzSO.GetInt(0), LinkChange))
    End Sub

    Public ReadOnly Property ObjectID As String
        Get
            Return CILink.ObjectID
        End Get
    End Property

    Public Property ChangeType As LinkChange
        Get
            If meChange = LinkChange.NoChange AndAlso CILink.IsChanged Then Return LinkChange.Changed
            Return meChange
        End Get
        Set(ByVal value As LinkChange)
            meChange = value
        End Set
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, meChange, CILink)
    End Function

End Class

''' <summary>
''' The links of a link set, read by 1-based position or by link ID. A link added before it is
''' saved gets a temporary ID (OLK:NEWn) so that it can be found and removed again.
''' Slots: one per link.
''' </summary>
<Serializable()>
Public Class CILinkDataCollection
    Inherits ListCollection(Of CILinkData)
    Implements ICimeraSerializable
    Private mintNewLinks As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadSlots(rzSO, Function(lzSO) New CILinkData(lzSO))
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As CILinkData
        Get
            Return mzList(rintIndex - 1)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rstrObjectID As String) As CILinkData
        Get
            Return mzList.First(Function(lzData) lzData.ObjectID = rstrObjectID)
        End Get
    End Property

    Public Function Exists(ByVal rstrObjectID As String) As Boolean
        Return mzList.Any(Function(lzData) lzData.ObjectID = rstrObjectID)
    End Function

    ''' <summary>
    ''' A link as loaded: unchanged.
    ''' </summary>
    Public Sub AddOriginal(ByVal rzCILink As CILink)
        mzList.Add(New CILinkData(rzCILink, CILinkData.LinkChange.NoChange))
    End Sub

    ''' <summary>
    ''' A link the user adds.
    ''' </summary>
    Public Sub Add(ByVal rzCILink As CILink)
        If rzCILink.ObjectID = "" Then
            Do
                mintNewLinks += 1
            Loop While Exists("OLK:NEW" & mintNewLinks)
            rzCILink.SetObjectID("OLK:NEW" & mintNewLinks)
        End If
        mzList.Add(New CILinkData(rzCILink, CILinkData.LinkChange.Added))
    End Sub

    Private Sub Add(ByVal rzData As CILinkData)
        mzList.Add(rzData)
    End Sub

    ''' <summary>
    ''' The user removes a link: an added one goes, a loaded one is marked Deleted.
    ''' </summary>
    Public Sub Delete(ByVal rstrObjectID As String)
        Dim lzData As CILinkData = Item(rstrObjectID)
        If lzData.ChangeType = CILinkData.LinkChange.Added Then
            mzList.Remove(lzData)
        Else
            lzData.ChangeType = CILinkData.LinkChange.Deleted
        End If
    End Sub

    ''' <summary>
    ''' Takes the link at a 1-based position out of the collection.
    ''' </summary>
    Public Sub Remove(ByVal rintIndex As Integer)
        mzList.RemoveAt(rintIndex - 1)
    End Sub

    ''' <summary>
    ''' True when a link not deleted already runs to the same target. Where the valid link allows
    ''' several links between the same items, only a link with the same field values counts.
    ''' </summary>
    Public Function DoesDuplicateExist(ByVal rzCILink As CILink, ByVal rblnMultipleLinks As Boolean) As Boolean
        For Each lzData As CILinkData In mzList
            If lzData.ChangeType = CILinkData.LinkChange.Deleted OrElse lzData.CILink.TargetObjectID <> rzCILink.TargetObjectID Then Continue For
            If Not rblnMultipleLinks Then Return True
            If SameFieldValues(lzData.CILink, rzCILink) Then Return True
        Next
        Return False
    End Function

    Private Shared Function SameFieldValues(ByVal rzLink1 As CILink, ByVal rzLink2 As CILink) As Boolean
        For Each lzField As FieldData In rzLink1.Fields
            If CILink.OwnFieldIDs.Contains(lzField.FieldObjectID) Then Continue For
            If rzLink2.Fields.GetValue(lzField.FieldObjectID) <> If(lzField.Value, "") Then Return False
        Next
        Return True
    End Function

    Public ReadOnly Property LinksCount_Changed As Integer
        Get
            Return mzList.Where(Function(lzData) lzData.ChangeType <> CILinkData.LinkChange.NoChange).Count
        End Get
    End Property

    Public ReadOnly Property LinksCount_NotDeleted As Integer
        Get
            Return mzList.Where(Function(lzData) lzData.ChangeType <> CILinkData.LinkChange.Deleted).Count
        End Get
    End Property

    Public Function GetChangedLinks(ByVal reChange As CILinkData.LinkChange) As CILinkDataCollection
        Dim lzSubset As New CILinkDataCollection
        For Each lzData As CILinkData In mzList
            If lzData.ChangeType = reChange Then lzSubset.Add(lzData)
        Next
        Return lzSubset
    End Function

    Public Function GetTargetObjectIds() As KeyList
        Return New KeyList(mzList.Select(Function(lzData) lzData.CILink.TargetObjectID))
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return SerializeSlots()
    End Function

End Class

''' <summary>
''' An item's links under one valid link key, seen from the item (the item is each link's source),
''' with the access the user has to them. Slots: 0 ValidLinkKey, 1 AccessLevel,
''' 2 NoItemsInFinalState, 3 links.
''' </summary>
<Serializable()>
Public Class LinkSet
    Implements ICimeraSerializable

    Public ReadOnly Property ValidLinkKey As ValidLinkKey
    Public Property AccessLevel As ge_AccessLevel
    Public Property NoItemsInFinalState As Boolean
    Public ReadOnly Property CILinks As New CILinkDataCollection

    Public Sub New(ByVal rzValidLinkKey As ValidLinkKey, ByVal reAccessLevel As ge_AccessLevel, ByVal rblnNoItemsInFinalState As Boolean)
        ValidLinkKey = rzValidLinkKey
        AccessLevel = reAccessLevel
        NoItemsInFinalState = rblnNoItemsInFinalState
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(New ValidLinkKey(rzSO.GetString(0)), CType(rzSO.GetInt(1), ge_AccessLevel), rzSO.GetBoolean(2))
        CILinks = New CILinkDataCollection(rzSO.GetSO(3))
    End Sub

    ''' <summary>
    ''' The items the set links to, leaving out links marked Deleted.
    ''' </summary>
    Public ReadOnly Property GetTargetIds As KeyList
        Get
            Return New KeyList(CILinks.Where(Function(lzData) lzData.ChangeType <> CILinkData.LinkChange.Deleted).Select(Function(lzData) lzData.CILink.TargetObjectID))
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ValidLinkKey.ToString, AccessLevel, NoItemsInFinalState, CILinks)
    End Function

End Class

''' <summary>
''' An item's link sets, by valid link key (text or ValidLinkKey). Slots: one per link set.
''' </summary>
<Serializable()>
Public Class LinkSetCollection
    Inherits ListCollection(Of LinkSet)
    Implements ICimeraSerializable

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadSlots(rzSO, Function(lzSO) New LinkSet(lzSO))
    End Sub

    Default Public ReadOnly Property Item(ByVal rzValidLinkKey As Object) As LinkSet
        Get
            Dim lstrKey As String = rzValidLinkKey.ToString
            Return mzList.First(Function(lzSet) String.Equals(lzSet.ValidLinkKey.ToString, lstrKey, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    Public Function Exists(ByVal rzValidLinkKey As Object) As Boolean
        Dim lstrKey As String = rzValidLinkKey.ToString
        Return mzList.Any(Function(lzSet) String.Equals(lzSet.ValidLinkKey.ToString, lstrKey, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Sub Add(ByVal rzLinkSet As LinkSet)
        If Exists(rzLinkSet.ValidLinkKey) Then Throw New ArgumentException("Link set " & rzLinkSet.ValidLinkKey.ToString & " already present")
        mzList.Add(rzLinkSet)
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return SerializeSlots()
    End Function


    ''' <summary>The target IDs of the link set for the key; empty when the item has none.</summary>
    Public Function GetLinkTargets(ByVal rzValidLinkKey As Object) As KeyList
        If Not Exists(rzValidLinkKey) Then Return New KeyList
        Return Me.Item(rzValidLinkKey).GetTargetIds
    End Function

End Class
