''' <summary>
''' ArrayList of ScheduleRow objects: the public Add and Insert hand the row to the base list
''' unchanged, and the default indexer casts each stored element back to ScheduleRow. The Object
''' overloads are private and empty.
''' </summary>
<Serializable()> _
Public Class ScheduleRowList
    Inherits System.Collections.ArrayList

    Private Overloads Sub Add(ByRef obj As Object)
    End Sub

    Public Overloads Sub Add(ByRef rzScheduleRow As ScheduleRow)

        MyBase.Add(rzScheduleRow)

    End Sub

    Private Overloads Sub Insert(ByVal index As Integer, ByRef obj As Object)
    End Sub

    Public Overloads Sub Insert(ByVal rintPos As Integer, ByRef rzScheduleRow As ScheduleRow)
        MyBase.Insert(rintPos, rzScheduleRow)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ScheduleRow
        Get
            Return CType(MyBase.Item(rintIndex), ScheduleRow)
        End Get
    End Property

End Class
