''' <summary>
''' A list whose members are each written as their own SerializedObject. A subclass rebuilds
''' each member in NewMember, usually by choosing the class from rzSO.ClassName.
''' </summary>
<Serializable()>
Public MustInherit Class SerializableList(Of T)
    Inherits List(Of T)
    Implements ICimeraSerializable

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For i As Integer = 0 To rzSO.Count - 1
            NewMember(rzSO.GetSO(i))
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds one member from its SerializedObject and adds it.
    ''' </summary>
    Protected MustOverride Sub NewMember(ByVal rzSO As SerializedObject)

    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing)
        For Each lzMember As T In Me
            lzSO.Add(lzMember)
        Next
        Return lzSO
    End Function

End Class
