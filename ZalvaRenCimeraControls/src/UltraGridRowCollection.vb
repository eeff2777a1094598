' ArrayList of Infragistics grid rows with typed Add overloads, one appending every row of another
' collection, and a typed indexer.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class UltraGridRowCollection
    Inherits ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal rzUltraGridRow As UltraGridRow)
        MyBase.Add(rzUltraGridRow)
    End Sub

    Public Overloads Sub Add(ByVal rzUltraGridRowCollection As UltraGridRowCollection)
        For Each lzUltraGridRow As UltraGridRow In rzUltraGridRowCollection
            Add(lzUltraGridRow)
        Next
    End Sub

    Default Public Shadows ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridRow
        Get
            ' Zero-based, as in ArrayList; CType throws InvalidCastException for an element that
            ' is not a row.
            Return CType(MyBase.Item(rintIndex), UltraGridRow)
        End Get
    End Property

End Class
