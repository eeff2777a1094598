''' <summary>
''' ArrayList of ScheduleColumn objects: the public Add and Insert pass the column straight to the
''' base list, and the default indexer casts each stored element back to ScheduleColumn. The Object
''' overloads are private and empty.
''' </summary>
<Serializable()> _
Public Class ScheduleColumnList
    Inherits System.Collections.ArrayList

    Private Overloads Sub Add(ByRef obj As Object)
    End Sub

    Public Overloads Sub Add(ByRef rzScheduleColumn As ScheduleColumn)

        MyBase.Add(rzScheduleColumn)

    End Sub

    Private Overloads Sub Insert(ByVal index As Integer, ByRef obj As Object)
    End Sub

    Public Overloads Sub Insert(ByVal rintPos As Integer, ByRef rzScheduleColumn As ScheduleColumn)
        MyBase.Insert(rintPos, rzScheduleColumn)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ScheduleColumn
        Get
            Return CType(MyBase.Item(rintIndex), ScheduleColumn)
        End Get
    End Property

End Class
