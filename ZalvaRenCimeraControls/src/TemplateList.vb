''' <summary>
''' ArrayList of CimeraTemplate objects: the public Add and Insert pass the template to the base
''' list, and the default indexer casts each stored element back to CimeraTemplate. The Object
''' overloads are private and empty.
''' </summary>
Public Class TemplateList
    Inherits System.Collections.ArrayList

    Private Overloads Sub Add(ByRef obj As Object)
    End Sub

    Public Overloads Sub Add(ByVal rzTemplate As CimeraTemplate)

        MyBase.Add(rzTemplate)

    End Sub

    Private Overloads Sub Insert(ByVal index As Integer, ByRef obj As Object)
    End Sub

    Public Overloads Sub Insert(ByVal rintPos As Integer, ByVal rzTemplate As CimeraTemplate)
        MyBase.Insert(rintPos, rzTemplate)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraTemplate
        Get
            Return CType(MyBase.Item(rintIndex), CimeraTemplate)
        End Get
    End Property
End Class
