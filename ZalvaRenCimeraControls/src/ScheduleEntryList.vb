''' <summary>
''' ArrayList of ScheduleEntry objects: the public Add and Insert hand the entry to the base list
''' unchanged, and the default indexer casts each stored element back to ScheduleEntry. The Object
''' overloads are private and empty.
''' </summary>
<Serializable()> _
Public Class ScheduleEntryList
    Inherits System.Collections.ArrayList

    Private Overloads Sub Add(ByRef obj As Object)
    End Sub

    Public Overloads Sub Add(ByRef rzScheduleEntry As ScheduleEntry)

        MyBase.Add(rzScheduleEntry)

    End Sub

    Private Overloads Sub Insert(ByVal index As Integer, ByRef obj As Object)
    End Sub

    Public Overloads Sub Insert(ByVal rintPos As Integer, ByRef rzScheduleEntry As ScheduleEntry)
        MyBase.Insert(rintPos, rzScheduleEntry)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ScheduleEntry
        Get
            Return CType(MyBase.Item(rintIndex), ScheduleEntry)
        End Get
    End Property

End Class
