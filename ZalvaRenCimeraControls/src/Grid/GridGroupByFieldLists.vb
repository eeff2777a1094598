' Collects the column lists for a group-by summary and renders them as strings. AddGroupByField
' records each grouping column in three places: the plain group-by list, the field list with its
' title as alias, and a title-to-ID map. AddAggregatingField adds entries of the form
' function(column) alias. GetFieldList places all group-by entries before all aggregate entries.
Imports ZalvaRen.Cimera.Common
Namespace Grid
Public Class GridGroupByFieldLists
    Private mzAggregatingFieldList As New Strings
    Private mzGroupByFieldList As New Strings
    Private mzGroupByFieldList_ForFieldList As New Strings
    Private mzGroupByColumnIDsKeyedOnTitle As New StringCollection

    Public Enum GroupByAggregatingFunction
        Sum
        Min
        Max
        Count
        First
        Last
    End Enum

    Public Sub New()
    End Sub
    Public Sub AddGroupByField(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String)
        ' The qualifier goes before the field ID, which matches GridColumn.ColumnID once
        ' upper-cased.
        AddGroupByField(rstrQualifier & rstrFieldID, rstrColumnTitle)
    End Sub
    ''' <summary>
    ''' For example, ("cust", " Customer Name ") adds "CUST" to the group-by list and "CUST
    ''' Customer_Name" to the field list, and maps "Customer_Name" to "CUST".
    ''' </summary>
    Public Sub AddGroupByField(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String)
        Dim lstrColumnID As String = rstrColumnID.ToUpper
        Dim lstrTitle As String = rstrColumnTitle.Trim.Replace(" ", "_")
        mzGroupByFieldList.Add(lstrColumnID)
        mzGroupByFieldList_ForFieldList.Add(lstrColumnID & " " & lstrTitle)
        ' This checks the trimmed title, so a title of spaces alone is treated as empty. An
        ' empty title makes the column ID stand in as its own title key.
        If lstrTitle = "" Then
            mzGroupByColumnIDsKeyedOnTitle.Add(lstrColumnID, lstrColumnID)
        Else
            mzGroupByColumnIDsKeyedOnTitle.Add(lstrColumnID, lstrTitle)
        End If
    End Sub
    Public Sub AddAggregatingField(ByVal rzAggregatingFnc As GroupByAggregatingFunction, _
                                   ByVal rstrFieldID As String, _
                                   ByVal rstrQualifier As String, _
                                   ByVal rstrColumnTitle As String)
        AddAggregatingField(rzAggregatingFnc, rstrQualifier & rstrFieldID, rstrColumnTitle)
    End Sub
    Public Sub AddAggregatingField(ByVal rzAggregatingFnc As GroupByAggregatingFunction, _
                               ByVal rstrColumnID As String, _
                               ByVal rstrColumnTitle As String)
        ' For example, Sum, "amt" and " Total Amount" give "sum(AMT) Total_Amount". Unlike
        ' group-by fields, an empty title gets no fallback alias and leaves only a trailing space.
        mzAggregatingFieldList.Add(GroupByAggregatingFunctionToString(rzAggregatingFnc) & "(" & rstrColumnID.ToUpper & ") " & rstrColumnTitle.Trim.Replace(" ", "_"))
    End Sub
    Public Function GetGroupByFieldList() As String
        Return mzGroupByFieldList.ToString
    End Function
    Public Function GetFieldList() As String
        Dim lzString As New Strings
        lzString.Add(mzGroupByFieldList_ForFieldList)
        lzString.Add(mzAggregatingFieldList)
        Return lzString.ToString
    End Function
    ''' <summary>
    ''' Returns the internal collection rather than a copy, so changes made by the caller show up in
    ''' later calls.
    ''' </summary>
    Public Function GetGroupByColumnIDsKeyedOnTitle() As ZalvaRen.Cimera.Common.StringCollection
        Return mzGroupByColumnIDsKeyedOnTitle
    End Function
    ''' <summary>
    ''' The aggregate entries carry these lower-case names. Case Else only catches values cast from
    ''' outside the enum.
    ''' </summary>
    Private Function GroupByAggregatingFunctionToString(ByVal rzAggregatingFnc As GroupByAggregatingFunction) As String
        Select Case rzAggregatingFnc
            Case GroupByAggregatingFunction.Count
                Return "count"
            Case GroupByAggregatingFunction.First
                Return "first"
            Case GroupByAggregatingFunction.Last
                Return "last"
            Case GroupByAggregatingFunction.Max
                Return "max"
            Case GroupByAggregatingFunction.Min
                Return "min"
            Case GroupByAggregatingFunction.Sum
                Return "sum"
            Case Else
                Throw New System.ArgumentException("Invalid argument value: " & CInt(rzAggregatingFnc), "rzAggregatingFnc")
        End Select
    End Function
End Class
End Namespace
