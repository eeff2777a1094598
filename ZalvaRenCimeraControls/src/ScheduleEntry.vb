' Contains the schedule details for a specific schedule row and start/end unit
Public Class ScheduleEntry

    ''' <summary>
    ''' Row and the start and end units are stored exactly as given; nothing here checks that
    ''' StartUnit is not after EndUnit.
    ''' </summary>
    Public Row As Integer
    Public StartUnit As Integer
    Public EndUnit As Integer
    Public CellText As String
    Public Colour As System.Drawing.Color
    ''' <summary>
    ''' HoverText is kept apart from CellText, so the hover string can differ from what the cell
    ''' shows.
    ''' </summary>
    Public HoverText As String
    Public Tag As Object

    ''' <summary>
    ''' Leaves every field at its default: zero row and units, Nothing strings, an empty Color.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Sets every field except Tag, which stays Nothing until a caller assigns it.
    ''' </summary>
    Public Sub New(ByVal rintRow As Integer, ByVal rintStartUnit As Integer, ByVal rintEndUnit As Integer, ByVal rstrCellText As String, _
                    ByVal rzColour As System.Drawing.Color, ByVal rstrHoverText As String)

        Row = rintRow
        StartUnit = rintStartUnit
        EndUnit = rintEndUnit

        CellText = rstrCellText
        Colour = rzColour

        HoverText = rstrHoverText

    End Sub

End Class
