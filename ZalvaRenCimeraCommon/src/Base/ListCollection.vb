''' <summary>
''' A collection that keeps its members in a list of its own and chooses what it lets in: counts
''' and enumerates them, and reads and writes them one slot each for the collections that are
''' ICimeraSerializable.
''' </summary>
<Serializable()>
Public MustInherit Class ListCollection(Of T)
    Implements IEnumerable(Of T)

    Protected ReadOnly mzList As New List(Of T)

    Public ReadOnly Property Count As Integer
        Get
            Return mzList.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Protected Sub ReadSlots(ByVal rzSO As SerializedObject, ByVal rzNewMember As Func(Of SerializedObject, T))
        For lintSlot As Integer = 0 To rzSO.Count - 1
            mzList.Add(rzNewMember(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    Protected Function SerializeSlots() As SerializedObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing)
        For Each lzMember As T In mzList
            lzSO.Add(lzMember)
        Next
        Return lzSO
    End Function

End Class
