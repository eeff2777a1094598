''' <summary>
''' Says that an action (an activity type) on items of some kinds needs a reason, and whether
''' the reason must have a comment and must name at least one item.
''' </summary>
<Serializable()>
Public Class ReasonRule
    Implements ICimeraSerializable

    Private meObjectTypes As CIObject.CIObjectType
    Private meActivityType As Activity.ActivityType
    Private mblnIsCommentRequired As Boolean
    Private mblnIsCIRequired As Boolean

    ''' <param name="reObjectTypes">The kinds of item the rule covers (flags).</param>
    Public Sub New(ByVal reObjectTypes As CIObject.CIObjectType, ByVal reActivityType As Activity.ActivityType,
                   ByVal rblnIsCommentRequired As Boolean, ByVal rblnIsCIRequired As Boolean)
        meObjectTypes = reObjectTypes
        meActivityType = reActivityType
        mblnIsCommentRequired = rblnIsCommentRequired
        mblnIsCIRequired = rblnIsCIRequired
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(CType(rzSO.GetInt(0), CIObject.CIObjectType), CType(rzSO.GetInt(1), Activity.ActivityType), rzSO.GetBoolean(2), rzSO.GetBoolean(3))
    End Sub

    Public ReadOnly Property ObjectTypes() As CIObject.CIObjectType
        Get
            Return meObjectTypes
        End Get
    End Property

    Public ReadOnly Property ActivityType() As Activity.ActivityType
        Get
            Return meActivityType
        End Get
    End Property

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

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(ReasonRule).Name, Nothing, meObjectTypes, meActivityType, mblnIsCommentRequired, mblnIsCIRequired)
    End Function

End Class
