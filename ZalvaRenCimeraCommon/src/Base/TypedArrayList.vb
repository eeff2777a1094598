''' <summary>
''' Base of the lists of one kind of item: a subclass offers Add and Item for its own type and
''' calls the protected members here. Positions count from 0.
''' </summary>
Public MustInherit Class TypedArrayList
    Inherits CollectionBase

    Protected Function Add(ByVal rzItem As Object) As Integer
        Return InnerList.Add(rzItem)
    End Function

    Protected Sub Insert(ByVal rintIndex As Integer, ByVal rzItem As Object)
        InnerList.Insert(rintIndex, rzItem)
    End Sub

    Protected Sub Remove(ByVal rzItem As Object)
        InnerList.Remove(rzItem)
    End Sub

    Protected ReadOnly Property Item(ByVal rintIndex As Integer) As Object
        Get
            Return InnerList(rintIndex)
        End Get
    End Property

End Class
