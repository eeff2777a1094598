''' <summary>
''' A keyed collection for general use: Add and AddReplace by key, Item by position (from 1) or
''' by key.
''' </summary>
Public Class KeyedCollection
    Inherits KeyedCollectionBase

    Public Sub New()
    End Sub

    Public Sub Add(ByVal rzItem As Object, ByVal rstrKey As String)
        AddItem(rzItem, rstrKey)
    End Sub

    Public Sub AddReplace(ByVal rzItem As Object, ByVal rstrKey As String)
        AddReplaceItem(rzItem, rstrKey)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As Object
        Get
            Return GetItem(rintIndex)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rstrKey As String) As Object
        Get
            Return GetItem(rstrKey)
        End Get
    End Property

End Class
