''' <summary>
''' Says that an action on items of a type needs a reason, and whether the reason must have a
''' comment and must name at least one item.
''' </summary>
<Serializable()>
Public Class ReasonRule
    Implements ICimeraSerializable

    Private mblnIsCommentRequired As Boolean
    Private mblnIsCIRequired As Boolean

    Public Sub New(ByVal rblnIsCommentRequired As Boolean, ByVal rblnIsCIRequired As Boolean)
        mblnIsCommentRequired = rblnIsCommentRequired
        mblnIsCIRequired = rblnIsCIRequired
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetBoolean(0), rzSO.GetBoolean(1))
    End Sub

    Public ReadOnly Property IsCommentRequired() As Boolean
        Get
            Return mblnIsCommentRequired
        End Get
    End Property

    Public ReadOnly Property IsCIRequired() As Boolean
        Get
            Return mblnIsCIRequired
        End Get
    End Property

    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(ReasonRule).Name, Nothing, mblnIsCommentRequired, mblnIsCIRequired)
    End Function

End Class
