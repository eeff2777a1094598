''' <summary>
''' Compares two rows of a CimeraListView on the column the list reports as sorted, using that
''' column's format to compare the upper-cased cell text as whole numbers, floating-point numbers,
''' dates or plain strings. The sign comes from the list's Sorting setting, and a None order makes
''' every pair equal. When a non-empty cell cannot be parsed for its column's format, the comparison
''' falls through to the string comparison at the end.
''' </summary>
Public Class CimeraListViewSorter
    Implements IComparer

    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim itmX As ListViewItem = DirectCast(x, ListViewItem)
        Dim itmY As ListViewItem = DirectCast(y, ListViewItem)

        ' Both arguments must be ListViewItems of a CimeraListView; any other object or a plain
        ' ListView makes a cast throw.
        Dim clvThis As CimeraListView = DirectCast(itmX.ListView, CimeraListView)

        Dim intCompareResult As Integer

        If clvThis.Sorting = SortOrder.None Then
            Return 0
        Else

            Dim intSortCol As Integer = clvThis.SortedColumn
            Dim reFormat As CimeraColumnHeader.ColumnFormat = clvThis.Columns(intSortCol).Format
            Dim strTextX As String = ""
            Dim strTextY As String = ""

            ' Both cells are upper-cased, so text that differs only in case counts as equal and
            ' returns 0 at the next check, before any parsing.
            strTextX = itmX.SubItems(intSortCol).Text.ToUpper
            strTextY = itmY.SubItems(intSortCol).Text.ToUpper

            If strTextX = strTextY Then Return 0


            ' Ascending gives 1 when X sorts after Y; Descending flips every result below by
            ' starting from -1.
            Select Case clvThis.Sorting
                Case SortOrder.Ascending
                    intCompareResult = 1
                Case SortOrder.Descending
                    intCompareResult = -1
            End Select

            Select Case reFormat

                Case CimeraColumnHeader.ColumnFormat.eInteger
                    ' An empty cell keeps Int64.MinValue, so blanks come before every number in
                    ' ascending order. For example, "" against "5" compares MinValue with 5 and
                    ' returns -1.
                    Dim intX As Int64 = Int64.MinValue
                    Dim intY As Int64 = Int64.MinValue
                    Dim blnOK As Boolean = True
                    ' If either non-empty cell fails to parse, blnOK ends False and the Select
                    ' falls through to the string comparison.
                    If strTextX <> "" Then blnOK = Int64.TryParse(strTextX, intX)
                    If blnOK Then
                        If strTextY <> "" Then blnOK = Int64.TryParse(strTextY, intY)
                        If blnOK Then
                            If intX > intY Then
                                Return intCompareResult
                            ElseIf intX = intY Then
                                Return 0
                            Else
                                Return -intCompareResult
                            End If
                        End If
                    End If

                Case CimeraColumnHeader.ColumnFormat.eFloat
                    Dim dblX As Double = Double.MinValue
                    Dim dblY As Double = Double.MinValue
                    Dim blnOK As Boolean = True
                    ' Same scheme as the integer case: blanks become Double.MinValue, and a failed
                    ' parse falls through to string comparison.
                    If strTextX <> "" Then blnOK = Double.TryParse(strTextX, dblX)
                    If blnOK Then
                        If strTextY <> "" Then blnOK = Double.TryParse(strTextY, dblY)
                        If blnOK Then
                            If dblX > dblY Then
                                Return intCompareResult
                            ElseIf dblX = dblY Then
                                Return 0
                            Else
                                Return -intCompareResult
                            End If

                        End If
                    End If

                Case CimeraColumnHeader.ColumnFormat.eDate, _
                    CimeraColumnHeader.ColumnFormat.eDateTime

                    ' Dates parse with the current culture's rules. Blanks become
                    ' DateTime.MinValue and sort first in ascending order.
                    Dim datX As DateTime = DateTime.MinValue
                    Dim datY As DateTime = DateTime.MinValue
                    Dim blnOK As Boolean = True
                    If strTextX <> "" Then blnOK = DateTime.TryParse(strTextX, datX)
                    If blnOK Then
                        If strTextY <> "" Then blnOK = DateTime.TryParse(strTextY, datY)
                        If blnOK Then
                            If datX > datY Then
                                Return intCompareResult
                            ElseIf datX = datY Then
                                Return 0
                            Else
                                Return -intCompareResult
                            End If
                        End If
                    End If

            End Select

            ' Reached for alpha columns and for unparsable numeric or date cells. Since equal text
            ' has already returned 0, this step returns only 1 or -1.
            If Common.GeneralCimeraFunctions.CompareStrings_Is_A_gt_B(strTextX, strTextY) Then
                Return intCompareResult
            Else
                Return -intCompareResult
            End If


        End If

    End Function

End Class
