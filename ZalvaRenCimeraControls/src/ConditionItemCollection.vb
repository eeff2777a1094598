''' <summary>
''' Keeps ConditionItem objects in the shared keyed base collection, each stored under its own ID,
''' and returns them by position or by that ID through indexers that shadow the base ones to return
''' ConditionItem.
''' </summary>
Public Class ConditionItemCollection
    Inherits Common.KeyedCollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByRef rzItemToAdd As ConditionItem)
        Me.AddItem(rzItemToAdd, rzItemToAdd.ID)
    End Sub


    Default Public Shadows ReadOnly Property Item(ByVal rintIndex As Integer) As ConditionItem
        Get
            Item = Me.GetItem(rintIndex)
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal rstrKey As String) As ConditionItem
        Get
            'Retrieve member based on path/key

            Item = Me.GetItem(rstrKey)
        End Get
    End Property

End Class
