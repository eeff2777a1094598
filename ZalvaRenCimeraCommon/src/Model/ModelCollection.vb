''' <summary>
''' Ordered, keyed collection behind the model collections (item types, fields, sections, statuses...).
''' Indexes run from 1, as in the rest of the library. Serialized as slot 0 = count, then one slot
''' per member.
''' </summary>
<Serializable()>
Public MustInherit Class ModelCollection(Of T)
    Implements IEnumerable, ICimeraSerializable

    Protected mzList As New List(Of T)
    Protected mzIndex As New Dictionary(Of String, T)(StringComparer.OrdinalIgnoreCase)

    Protected MustOverride Function KeyOf(ByVal rzItem As T) As String

    ''' <summary>Rebuilds one member from its serialized form.</summary>
    Protected MustOverride Function NewMember(ByVal rzSO As SerializedObject) As T

#Region " Accessors "

    Public ReadOnly Property Count() As Int32
        Get
            Return mzList.Count
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(ByVal rintIndex As Int32) As T
        Get
            Return mzList(rintIndex - 1)
        End Get
    End Property

    ''' <summary>A key not held gives Nothing.</summary>
    Default Public Overridable ReadOnly Property Item(ByVal rstrKey As String) As T
        Get
            Dim lzItem As T = Nothing
            If rstrKey IsNot Nothing Then mzIndex.TryGetValue(rstrKey, lzItem)
            Return lzItem
        End Get
    End Property

    Public Function Exists(ByVal rstrKey As String) As Boolean
        Return rstrKey IsNot Nothing AndAlso mzIndex.ContainsKey(rstrKey)
    End Function

    Public ReadOnly Property KeyList() As KeyList
        Get
            Dim lzKeys As New KeyList
            For Each lzItem As T In mzList
                lzKeys.Add(KeyOf(lzItem))
            Next
            Return lzKeys
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Public Function ToList() As List(Of T)
        Return New List(Of T)(mzList)
    End Function

#End Region

#Region " Methods "

    ''' <summary>A member whose key is already held replaces the held one in place.</summary>
    Public Overridable Sub Add(ByVal rzItem As T)
        Dim lstrKey As String = KeyOf(rzItem)
        If mzIndex.ContainsKey(lstrKey) Then
            mzList(IndexOfKey(lstrKey)) = rzItem
        Else
            mzList.Add(rzItem)
        End If
        mzIndex(lstrKey) = rzItem
    End Sub

    Public Sub AddReplace(ByVal rzItem As T)
        Add(rzItem)
    End Sub

    ''' <summary>Adds (or replaces) every member of the other collection.</summary>
    Public Sub AddReplace(ByVal rzItems As ModelCollection(Of T))
        For Each lzItem As T In rzItems.ToList
            Add(lzItem)
        Next
    End Sub

    ''' <summary>Adds after the member with the given key, or at the end when that key is not held.</summary>
    Public Sub AddAfter(ByVal rzItem As T, ByVal rstrAfterKey As String)
        RemoveIfExists(KeyOf(rzItem))
        Dim lintAt As Int32 = IndexOfKey(rstrAfterKey)
        If lintAt < 0 Then
            mzList.Add(rzItem)
        Else
            mzList.Insert(lintAt + 1, rzItem)
        End If
        mzIndex(KeyOf(rzItem)) = rzItem
    End Sub

    Public Sub Remove(ByVal rintIndex As Int32)
        mzIndex.Remove(KeyOf(mzList(rintIndex - 1)))
        mzList.RemoveAt(rintIndex - 1)
    End Sub

    Public Sub Remove(ByVal rstrKey As String)
        mzList.RemoveAt(IndexOfKey(rstrKey))
        mzIndex.Remove(rstrKey)
    End Sub

    Public Sub RemoveIfExists(ByVal rstrKey As String)
        If Exists(rstrKey) Then Remove(rstrKey)
    End Sub

    Public Sub RemoveIfExists(ByVal rzKeys As KeyList)
        For Each lstrKey As String In rzKeys
            RemoveIfExists(lstrKey)
        Next
    End Sub

    ''' <summary>Removes the held members with the keys.</summary>
    Public Sub Remove(ByVal rzKeys As KeyList)
        RemoveIfExists(rzKeys)
    End Sub

    Public Sub RemoveAll()
        mzList.Clear()
        mzIndex.Clear()
    End Sub

    ''' <summary>Swaps the members at two 1-based positions (used to move a member up or down).</summary>
    Public Sub Swap(ByVal rintIndex1 As Int32, ByVal rintIndex2 As Int32)
        Dim lzItem As T = mzList(rintIndex1 - 1)
        mzList(rintIndex1 - 1) = mzList(rintIndex2 - 1)
        mzList(rintIndex2 - 1) = lzItem
    End Sub

    Protected Function IndexOfKey(ByVal rstrKey As String) As Int32
        For lintIndex As Int32 = 0 To mzList.Count - 1
            If String.Equals(KeyOf(mzList(lintIndex)), rstrKey, StringComparison.OrdinalIgnoreCase) Then Return lintIndex
        Next
        Return -1
    End Function

    ''' <summary>Adds to rzResult, once each and in the keys' order, the members held under the keys (may be Nothing).</summary>
    Protected Function AddMembersTo(Of TCollection As ModelCollection(Of T))(ByVal rzResult As TCollection, ByVal rzKeys As KeyList) As TCollection
        For Each lstrKey As String In If(rzKeys, New KeyList)
            If Exists(lstrKey) AndAlso Not rzResult.Exists(lstrKey) Then rzResult.Add(Me.Item(lstrKey))
        Next
        Return rzResult
    End Function

    ''' <summary>The first member with the name (as rzName reads it), case ignored; or Nothing.</summary>
    Protected Function FindFirstNamed(ByVal rstrName As String, ByVal rzName As Func(Of T, String)) As T
        For Each lzItem As T In mzList
            If String.Equals(rzName(lzItem), rstrName, StringComparison.OrdinalIgnoreCase) Then Return lzItem
        Next
        Return Nothing
    End Function

#End Region

#Region " ICimeraSerializable "

    Protected Sub ReadMembers(ByVal rzSO As SerializedObject)
        If rzSO Is Nothing Then Return
        Dim lintCount As Int32 = rzSO.GetInt(0)
        For lintIndex As Int32 = 1 To lintCount
            Add(NewMember(rzSO.GetSO(lintIndex)))
        Next
    End Sub

    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSlots As New List(Of Object)
        lzSlots.Add(mzList.Count)
        For Each lzItem As T In mzList
            lzSlots.Add(lzItem)
        Next
        Return New SerializedObject(Me.GetType.Name, Nothing, lzSlots.ToArray)
    End Function

#End Region

End Class
