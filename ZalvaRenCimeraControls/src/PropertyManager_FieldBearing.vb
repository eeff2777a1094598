''' <summary>
''' A PropertyManager that also carries a FieldsAndFormItems object, given once through its
''' protected constructor and exposed read-only, so only derived classes can create one.
''' </summary>
Public Class PropertyManager_FieldBearing
    Inherits PropertyManager

    Private mFieldsAndFormItems As FieldsAndFormItems

    Protected Sub New(ByVal rTitle As String, ByVal rMode As DisplayMode, ByVal rFieldsAndFormItems As FieldsAndFormItems)
        MyBase.New(rTitle, rMode)
        mFieldsAndFormItems = rFieldsAndFormItems
    End Sub

    Public ReadOnly Property FieldsAndFormItems() As FieldsAndFormItems
        Get
            FieldsAndFormItems = mFieldsAndFormItems
        End Get
    End Property

End Class
