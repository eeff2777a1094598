''' <summary>
''' The reason rules of an item type.
''' </summary>
<Serializable()>
Public Class ReasonRuleCollection
    Inherits SerializableList(Of ReasonRule)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Protected Overrides Sub NewMember(ByVal rzSO As SerializedObject)
        Add(New ReasonRule(rzSO))
    End Sub

    ''' <summary>
    ''' The first rule for this activity that covers the kind of item, or Nothing when no reason
    ''' is needed.
    ''' </summary>
    Public Function FindRule(ByVal reObjectType As CIObject.CIObjectType, ByVal reActivityType As Activity.ActivityType) As ReasonRule
        Return Find(Function(lzRule) lzRule.ActivityType = reActivityType AndAlso (lzRule.ObjectTypes And reObjectType) <> 0)
    End Function

End Class
