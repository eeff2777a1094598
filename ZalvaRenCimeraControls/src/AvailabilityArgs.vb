''' <summary>
''' Pairs a schedule row with a unit, a unit range and a column range.
''' </summary>
Public Class AvailabilityArgs
    Public ScheduleRow As ScheduleRow
    Public Unit As Integer
    Public StartUnit As Integer
    Public EndUnit As Integer
    Public ColumnStartUnit As Integer
    Public ColumnEndUnit As Integer
End Class
