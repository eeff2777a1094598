Imports System.IO
Imports ZalvaRen.Cimera.Common

''' <summary>Common base: rules of the smaller base types.</summary>
Public Class CommonRulesTests

    <Fact>
    Public Sub ReasonRuleIsFoundByActivityAndItemKind()
        Dim lzRules As New ReasonRuleCollection
        lzRules.Add(New ReasonRule(CIObject.CIObjectType.Version, Activity.ActivityType.Update, True, False))
        lzRules.Add(New ReasonRule(CIObject.CIObjectType.All, Activity.ActivityType.Delete, False, True))
        ' The rules are round-tripped through SerializeObject, so the lookups below check the read
        ' copy.
        Dim lzRead As New ReasonRuleCollection(lzRules.SerializeObject)
        Assert.True(lzRead.FindRule(CIObject.CIObjectType.Version, Activity.ActivityType.Update).IsCommentRequired)
        ' There is no rule for Stem with Update: the Version rule is for another kind, and the All
        ' rule is only for Delete.
        Assert.Null(lzRead.FindRule(CIObject.CIObjectType.Stem, Activity.ActivityType.Update))
        ' The All rule matches a Stem for Delete.
        Assert.True(lzRead.FindRule(CIObject.CIObjectType.Stem, Activity.ActivityType.Delete).IsCIRequired)
    End Sub

    <Fact>
    Public Sub MergedReasonKeepsBothTextsAndEachItemOnce()
        Dim lzMerged As ReasonInfo = ReasonInfo.Merge(New ReasonInfo("a", {New SimpleObjectSpec("CIS:1")}),
                                                      New ReasonInfo("b", {New SimpleObjectSpec("CIS:1"), New SimpleObjectSpec("CIS:2")}))
        ' The texts are joined by a CRLF, in argument order.
        Assert.Equal("a" & vbCrLf & "b", lzMerged.ReasonText)
        ' CIS:1 is in both reasons but is kept once, so two items remain.
        Assert.Equal(2, lzMerged.ReasonCIInfos.Count)
        Assert.Null(ReasonInfo.Merge(Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub KeyedCollectionSortsNumericKeysAsNumbers()
        Dim lzColl As New KeyedCollection
        lzColl.Add("ten", "10")
        lzColl.Add("two", "2")
        lzColl.AddReplace("nine", "9")
        ' As text, "10" sorts before "2" and "9". A numeric sort gives 2, 9, 10.
        lzColl.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Numeric, False)
        Assert.Equal(New String() {"2", "9", "10"}, lzColl.KeyList.ToArray)
        ' Index 1 is the item with key "2", the first after sorting.
        Assert.Equal("two", lzColl(1))
        ' A missing key gives Nothing rather than an exception.
        Assert.Null(lzColl("missing"))
        ' Add throws for a key that is already present.
        Assert.Throws(Of ArgumentException)(Sub() lzColl.Add("again", "2"))
    End Sub

    <Fact>
    Public Sub LocalTimeIsStoredAsUtcAndReadBackLocal()
        Dim ldtmLocal As New Date(2026, 7, 1, 14, 30, 0)
        ' The value is built from local time, turned into text, and parsed again from that text.
        Dim lzStored As New CimeraDateTime(New CimeraDateTime(ldtmLocal, CimeraDateTime.TimeZoneMode.Local).ToString)
        Assert.EndsWith("Z", lzStored.ToString)
        Assert.Equal(ldtmLocal, lzStored.ToDateAndTime(CimeraDateTime.TimeZoneMode.Local))
        Assert.Equal("14:30", lzStored.GetTime(CimeraDateTime.TimeZoneMode.Local).ShortTime)
    End Sub

    <Fact>
    Public Sub DatabaseListReadsTheInstallersConfig()
        Dim lstrFile As String = Path.GetTempFileName
        Try
            ' Sales is a JET database over OLEDB with an empty IndexDir. Lite is SQLite with no
            ' ConnectionType and a reporting database.
            File.WriteAllText(lstrFile, "<Databases><Database ID=""Sales"" DBType=""JET"" ConnectionType=""OLEDB"" Unicode=""True"" " &
                              "ConnectionString=""x"" ItemLibrary=""/srv/Sales/Item Library"" Indexed=""True"" IndexDir="""" Description=""d"" />" &
                              "<Database ID=""Lite"" DBType=""SQLite"" ConnectionString=""Data Source=c.db"" ItemLibrary=""/srv/Lite/Items"">" &
                              "<ReportingDatabase DBType=""SQLite"" ConnectionString=""Data Source=r.db"" /></Database></Databases>")
            ' The list loaded from the file is round-tripped through SerializeObject before it is
            ' checked.
            Dim lzDbs As New CimeraDbCollection(CimeraDbCollection.LoadFromFile(lstrFile).SerializeObject)
            Assert.Equal(2, lzDbs.Count)
            Assert.Equal(DbInfo.DBSystemType.Access, lzDbs(1).MainDb.DBType)
            Assert.True(lzDbs(1).IsIndexed)
            ' With IndexDir empty, "/srv/Sales/Item Library" gives its parent "/srv/Sales" plus
            ' "Index".
            Assert.Equal(Path.Combine("/srv/Sales", "Index"), lzDbs(1).GetIndexDir)
            Assert.False(lzDbs(1).IsReportingDbEnabled)
            ' Find is expected to match "lite" to "Lite". No ConnectionType attribute gives
            ' Native.
            Assert.Equal(DbInfo.DBConnectionType.Native, lzDbs.Find("lite").MainDb.ConnectionType)
            Assert.True(lzDbs(2).IsReportingDbEnabled)
            ' The date 2026-12-15 is a Tuesday, which the calendar counts as a working day.
            Assert.True(lzDbs(2).WorkingCalendar.IsWorkingDay(New Date(2026, 12, 15)))
        Finally
            File.Delete(lstrFile)
        End Try
    End Sub

End Class
