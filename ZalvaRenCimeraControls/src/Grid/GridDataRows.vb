' Keyed collection of GridDataRow objects with a filter that returns matching rows as a new
' GridDataRows. SelectRows treats each StringCollection as column-ID-to-value pairs that must all
' match, and keeps a row if any one collection matches.
Imports ZalvaRen.Cimera.Common
Namespace Grid
Public Class GridDataRows
    Inherits KeyedCollection

    Public Sub New()
    End Sub

    Public Function SelectRows(ByVal rzValuesKeyedOnColumnID As StringCollection) As GridDataRows
        Dim lstringcol As New List(Of StringCollection)
        lstringcol.Add(rzValuesKeyedOnColumnID)
        Return SelectRows(lstringcol)
    End Function
    ''' <summary>
    ''' Values are compared as text through the row's default CellText property. A collection with
    ''' no keys matches every row, and an empty list matches none. Results are keyed "1", "2" and so
    ''' on in the order the rows are enumerated, not by their original keys.
    ''' </summary>
    Public Function SelectRows(ByVal rzGridDataRowsSelectCriteria As List(Of StringCollection)) As GridDataRows
        Dim lintCount As Int32 = 0
        Dim lzReturnVal As New GridDataRows
        For Each lzGridDataRow As GridDataRow In Me
            Dim lblnRowSelected As Boolean = False
            For Each lzStringColl As StringCollection In rzGridDataRowsSelectCriteria
                Dim lblnSelected As Boolean = True
                For Each lstrCol As String In CType(lzStringColl, KeyedCollectionBase).KeyList
                    If lzGridDataRow(lstrCol) <> lzStringColl(lstrCol) Then
                        lblnSelected = False
                        Exit For
                    End If
                Next
                If lblnSelected Then
                    lblnRowSelected = True
                    Exit For
                End If
            Next
            If lblnRowSelected Then
                lintCount += 1
                lzReturnVal.Add(lzGridDataRow, lintCount.ToString)
            End If
        Next
        Return lzReturnVal
    End Function
End Class
End Namespace
