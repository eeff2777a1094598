Imports ZalvaRen.Utilities

''' <summary>ZalvaRenUtilities: chart/grid summaries, command-line switches and temp files.</summary>
Public Class UtilitiesTests

    ''' <summary>
    ''' Four rows: Open has CI1 (ann, 10), CI3 (bob, 7) and CI4 (ann, 1), and Closed has CI2 (bob,
    ''' 5); every count and sum below follows from these values.
    ''' </summary>
    Private Shared Function Items() As DataTable
        Dim lzTable As New DataTable
        lzTable.Columns.Add("ID", GetType(String))
        lzTable.Columns.Add("STATUS", GetType(String))
        lzTable.Columns.Add("OWNER", GetType(String))
        lzTable.Columns.Add("COST", GetType(Integer))
        lzTable.Rows.Add("CI1", "Open", "ann", 10)
        lzTable.Rows.Add("CI2", "Closed", "bob", 5)
        lzTable.Rows.Add("CI3", "Open", "bob", 7)
        lzTable.Rows.Add("CI4", "Open", "ann", 1)
        Return lzTable
    End Function

    <Fact>
    Public Sub SummaryCountCountsByTwoColumnsAndKeepsTheKeys()
        Dim lzCount As DataTable = Nothing, lzKeys As DataTable = Nothing
        ' Rows are the STATUS values and there is one column per OWNER value; 0 comes back on
        ' success. Open/ann counts CI1 and CI4, so 2; Closed/ann is 0 rather than empty, and the
        ' keys table holds the IDs behind each count.
        Assert.Equal(0, DataSetHelper.CreateSummaryCountTable(Items(), "STATUS", "OWNER", "", 0, lzCount, lzKeys))
        Assert.Equal("Open", lzCount.Rows(0)(0))
        Assert.Equal(2, lzCount.Rows(0)("ann"))
        Assert.Equal(0, lzCount.Rows(1)("ann"))
        Assert.Equal("CI1,CI4", lzKeys.Rows(0)("ann"))
        ' A column that is not in the table gives 8.
        Assert.Equal(8, DataSetHelper.CreateSummaryCountTable(Items(), "NOSUCH", "", "", 0, lzCount, lzKeys))
    End Sub

    <Fact>
    Public Sub GroupByWithRollupAddsSubtotalsAndGrandTotal()
        Dim lintErr As Integer
        ' The filter COST > 1 drops CI4 and leaves 10, 5 and 7. The Open subtotal is 10+7=17 over
        ' two items, and the grand total counts three. Subtotal and total rows carry DBNull in the
        ' columns they roll up, and sums come back as Decimal, hence 17D.
        Dim lzResult As DataTable = DataSetHelper.SelectGroupByInto("S", Items(), "STATUS Status,OWNER Owner,sum(COST) Total,count(ID) N", "COST > 1", "STATUS,OWNER", True, lintErr, "")
        Assert.Equal(0, lintErr)
        ' Closed/bob, Closed subtotal, Open/ann, Open/bob, Open subtotal, grand total.
        Assert.Equal(6, lzResult.Rows.Count)
        Assert.True(IsDBNull(lzResult.Rows(1)("Owner")))
        Assert.Equal(17D, lzResult.Rows(4)("Total"))
        Assert.Equal(3, lzResult.Rows(5)("N"))
        Assert.True(IsDBNull(lzResult.Rows(5)("Status")))
    End Sub

    <Fact>
    Public Sub SpecifiedOrderAddsZeroRowsForMissingValues()
        Dim lzCount As DataTable = Nothing, lzKeys As DataTable = Nothing
        DataSetHelper.CreateSummaryCountTable(Items(), "STATUS", "", "ID", 0, lzCount, lzKeys)
        ' The count table from the line above has only Open (3) and Closed (1). With the last
        ' argument True, "New" comes out as a zero row in its place in the given order.
        Dim lzOrdered As DataTable = DataSetHelper.Copy_SortRowsSpecifiedOrder("T", lzCount, New String() {"New", "Open", "Closed"}, "STATUS", True)
        Assert.Equal(New Object() {"New", 0}, lzOrdered.Rows(0).ItemArray)
        Assert.Equal(New Object() {"Open", 3}, lzOrdered.Rows(1).ItemArray)
    End Sub

    <Fact>
    Public Sub ParseVarTakesTheSwitchOutOfTheText()
        Dim lstrBefore As String = "", lstrValue As String = "", lstrAfter As String = ""
        ' The value is the text between the start marker and the end marker. Before and after,
        ' joined, give the input with the switch and its value cut out. When the marker is absent,
        ' as in the second call, the value is empty and the text is left whole.
        StringFunctions.ParseVar("/u bob /DBID ""My DB"" /p x ", lstrBefore, "/DBID """, lstrValue, """ ", lstrAfter)
        Assert.Equal("My DB", lstrValue)
        Assert.Equal("/u bob /p x ", lstrBefore & lstrAfter)
        StringFunctions.ParseVar("/u bob ", lstrBefore, "/w ", lstrValue, " ", lstrAfter)
        Assert.Equal("", lstrValue)
        Assert.Equal("/u bob ", lstrBefore & lstrAfter)
    End Sub

    <Fact>
    Public Sub TempFileRoundTripsItsText()
        Dim lstrFile As String = FileOperations.String_To_Tempfile("line 1" & vbCrLf & "line 2", "Cimera\Tests", "Report", "txt")
        Try
            Assert.StartsWith(IO.Path.GetTempPath(), lstrFile)
            Assert.Equal("line 1" & vbCrLf & "line 2", FileOperations.File_To_String(lstrFile))
        Finally
            ' The delete sits in Finally so that a failing assert does not leave the file behind.
            IO.File.Delete(lstrFile)
        End Try
    End Sub

End Class
