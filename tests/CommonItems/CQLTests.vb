Imports ZalvaRen.Cimera.Common

''' <summary>
''' Common items: the CQL examples of Form_Query's help, parsed through the cache and run against
''' a few items and links, as the query server runs them.
''' </summary>
Public Class CQLTests

    ' Wednesday; SOWEEK is then Monday 2026-12-14.
    Private Shared ReadOnly mdtmNow As New DateTime(2026, 12, 16, 10, 0, 0)
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own cache,
    ''' and the field renames in UniqueFieldNameAsTheHelpNamesIt stay inside that test.
    ''' </summary>
    Private ReadOnly mzCache As CacheBase = CommonItemsFixture.BuildCache()
    ''' <summary>
    ''' The resolver shares this cache and carries the fixture's four links, which link conditions
    ''' such as hosts(...) follow.
    ''' </summary>
    Private ReadOnly mzResolver As LiveObjectsQueryResolver = CommonItemsFixture.BuildResolver(mzCache)

    ''' <summary>
    ''' Parses against the fixed now, sends the query through its serialized text, and runs it over
    ''' a fresh copy of the fixture items; the found keys come back joined by commas, in the order
    ''' the result lists them.
    ''' </summary>
    Private Function Run(ByVal rstrCQL As String) As String
        Dim lzParsed As CQLParser.CiQueryAndItemType = CQLParser.Parse(rstrCQL, mzCache, mdtmNow)
        ' The query travels to the server as text and is run there.
        Dim lzQuery As New CIQuery(New SerializedObject(lzParsed.Query.SerializeObject.ToString))
        Dim lzFound As LiveObjects = lzQuery.Run(CommonItemsFixture.Items, mzResolver)
        Return String.Join(",", lzFound.KeyList)
    End Function

    <Fact>
    Public Sub FindAllServers()
        Dim lzParsed As CQLParser.CiQueryAndItemType = CQLParser.Parse("FIND server", mzCache, mdtmNow)
        Assert.Equal("server", lzParsed.ItemType.Name)
        Assert.Equal(CIObject.CIObjectType.NonVersionable, lzParsed.Query.CIObjType)
        ' Only the four server items match; the application stem, its versions and the change
        ' requests belong to other types.
        Assert.Equal("CI:1,CI:2,CI:3,CI:4", Run("FIND server"))
        ' The CLI prints each item found by its object spec, named through the cache.
        Dim lzCI As CIObject = CommonItemsFixture.Items.GetCIObject("CI:1")
        ' The object spec must be set before ToString, and the expected text shows the status ID
        ' STA:INUSE written as its cache name In Use.
        lzCI.SetObjectSpec(lzParsed.ItemType)
        Assert.Equal("[server] SVR01 (In Use)", mzCache.ResolveObjectReferences(lzCI.ToString))
    End Sub

    <Fact>
    Public Sub NameLikeAndCreatedSinceMonday()
        ' The parsed root is an AND whose second block holds the WHERE conditions; its first block
        ' is not inspected here.
        Dim lzRoot As QueryAND = CType(CQLParser.Parse("FIND server WHERE name like 'svr%' AND created>soweek", mzCache, mdtmNow).Query.QueryBlock, QueryAND)
        Dim lzWhere As QueryAND = CType(lzRoot.QueryBlocks(1), QueryAND)
        Dim lzLike As QueryCondition = CType(lzWhere.QueryBlocks(0), QueryCondition)
        Dim lzCreated As QueryCondition = CType(lzWhere.QueryBlocks(1), QueryCondition)
        Assert.Equal({"FLD:A$CINAME", "svr%"}, {lzLike.FieldID, lzLike.Values(0)})
        Assert.Equal(QueryCondition.QueryOperator.Like, lzLike.Operator)
        ' The week-start symbolic is replaced at parse time by a plain day string, so the
        ' serialized query holds no symbolic.
        Assert.Equal({"FLD:A$CICREATED", "2026-12-14"}, {lzCreated.FieldID, lzCreated.Values(0)})
        Assert.Equal(QueryCondition.QueryOperator.GreaterThan, lzCreated.Operator)
        ' SVR01 and svr02 both match svr% whatever their case, but svr02 was created about a month
        ' before the week start, so only CI:1 remains; WEB01 is new enough but fails the name
        ' test.
        Assert.Equal("CI:1", Run("FIND server WHERE name like 'svr%' AND created>soweek"))
        ' The day-first literal is accepted, and >= keeps the two servers created at 09:00 on that
        ' day, while DB01, created earlier in the month, drops out.
        Assert.Equal("CI:1,CI:3", Run("FIND server WHERE created >= '15/12/2026'"))
    End Sub

    <Fact>
    Public Sub InUseHostingUnreleasedBuilds()
        ' CI:1 and CI:2 are both In Use, but CI:2 hosts only the Released version, CI:1 hosts the
        ' Development one, and CI:4 hosts nothing; the lower-case 'released' still matches the
        ' name Released.
        Assert.Equal("CI:1", Run("FIND server WHERE cistatus='In Use' AND hosts(FIND application VERSION where cistatus <> 'released')"))
    End Sub

    <Fact>
    Public Sub InUseHostingNoBuild()
        Dim lzRoot As QueryAND = CType(CQLParser.Parse("FIND server WHERE status='In Use' AND NOT hosts(FIND application VERSION)", mzCache, mdtmNow).Query.QueryBlock, QueryAND)
        Dim lzLink As QueryLink = CType(CType(lzRoot.QueryBlocks(1), QueryAND).QueryBlocks(1), QueryLink)
        Assert.True(lzLink.NOT)
        ' The link text hosts becomes VLK:3's forward key, because hosts is that link's forward
        ' text in the fixture.
        Assert.Equal("VLK:3:F", lzLink.ValidLinkKey)
        Assert.Equal(CIObject.CIObjectType.Version, lzLink.SubQuery.CIObjType)
        ' Of the three In Use servers, only CI:4 has no hosts link; CI:3 is ruled out by its
        ' Development status.
        Assert.Equal("CI:4", Run("FIND server WHERE status='In Use' AND NOT hosts(FIND application VERSION)"))
    End Sub

    <Fact>
    Public Sub HostingBuildsForAChangeRequest()
        ' The chain runs from CR-73 (CI:20) to CIV:10 built for it through OLK:3, then to CI:1,
        ' which hosts that version through OLK:1; CR-74's build CIV:11 sits on CI:2 instead.
        Assert.Equal("CI:1", Run("FIND server WHERE hosts(FIND application VERSION where [built for](FIND [change request] WHERE ciname='CR-73'))"))
    End Sub

    <Fact>
    Public Sub NamesInBracketsAreNoSymbolicsOfASavedQuery()
        ' A field, a link and an item type named in brackets, as in the example above; only the value [Status] is a symbolic.
        Dim lzQuery As New UserQuery(New PublishingOptions("q", "", "", "USR:ADMIN", Nothing), UserQuery.QueryType.cql,
                                     "FIND server WHERE [status] = '[Status]' AND hosts(FIND application VERSION WHERE [built for](FIND [change request]))", Nothing, "", UserQuery.ViewType.Grid)
        Assert.Equal("Status", lzQuery.FindMissingSymbolics.ToString)
    End Sub

    <Fact>
    Public Sub LinkByTextOrByKey()
        ' Only CIV:11 has the Released status, and CI:2 is the server that hosts it.
        Assert.Equal("CI:2", Run("FIND server WHERE hosts(FIND application VERSION WHERE CISTATUS='released')"))
        ' A valid link key can stand where the link text goes, with the same result.
        Assert.Equal("CI:2", Run("FIND server WHERE VLK:3:F(FIND application VERSION where CISTATUS='released')"))
        Assert.Equal("CI:3", Run("FIND server WHERE NOT (status = 'In Use' OR name ISNULL) /* the rest */"))
    End Sub

    <Fact>
    Public Sub UniqueFieldNameAsTheHelpNamesIt()
        ' The starter fields are named by their label text; CIName and CIStatus come from the ID.
        mzCache.CITypes("TYP:SERVER").CIFields(CIObject.FLD_NAME).Name = "Name"
        mzCache.CITypes("TYP:SERVER").CIFields(CIObject.FLD_STATUS).Name = "Status"
        ' SVR01 and svr02 pass the LIKE and DB01 does not; the IN list matches status names
        ' whatever their case, and 'out of service', which names no status in the cache, does not
        ' stop the query.
        Assert.Equal("CI:1,CI:2", Run("FIND server WHERE CINAME LIKE 'svr%' AND CISTATUS in ('in use', 'out of service')"))
    End Sub

    <Fact>
    Public Sub UnknownItemTypeIsRefused()
        ' This Parse overload takes no now value; the message of the CQLParserException quotes the
        ' unknown type name.
        Dim lzEx As CQLParserException = Assert.Throws(Of CQLParserException)(Sub() CQLParser.Parse("FIND spaceship WHERE name='x'", mzCache))
        Assert.Contains("Unknown item type 'spaceship'", lzEx.Message)
    End Sub

    <Fact>
    Public Sub BrokenConditionIsRefused()
        ' Each broken form raises CQLParserException: a missing operator, a missing value at the
        ' end, a field the server type lacks, and an unclosed subquery.
        Assert.Contains("Expected an operator after 'name'", Assert.Throws(Of CQLParserException)(Sub() CQLParser.Parse("FIND server WHERE name 'svr%'", mzCache)).Message)
        Assert.Contains("Expected a value for 'name'", Assert.Throws(Of CQLParserException)(Sub() CQLParser.Parse("FIND server WHERE name like", mzCache)).Message)
        Assert.Contains("Unknown field 'colour'", Assert.Throws(Of CQLParserException)(Sub() CQLParser.Parse("FIND server WHERE colour='red'", mzCache)).Message)
        Assert.Contains("Expected ')'", Assert.Throws(Of CQLParserException)(Sub() CQLParser.Parse("FIND server WHERE hosts(FIND application VERSION", mzCache)).Message)
    End Sub

    <Fact>
    Public Sub DateSymbolicsWithModifiers()
        ' Five plain days added to the fixed Wednesday land on the following Monday.
        Assert.Equal("2026-12-21", CQLDates.Resolve("TODAY+5D", mdtmNow))
        ' One day on from the start of the fixed day, then one minute back, gives that day's last
        ' minute, and the expected text then carries a time part.
        Assert.Equal("2026-12-16 23:59:00", CQLDates.Resolve("TODAY+1-1M", mdtmNow))
        ' SOMONTH is the first day of the fixed month, and -1MO moves it to the first day of the
        ' month before.
        Assert.Equal("2026-11-01", CQLDates.Resolve("SOMONTH-1MO", mdtmNow))
        ' Three working days from Wednesday skip the weekend (Thursday, Friday, Monday), which
        ' lands on the same Monday as TODAY+5D.
        Assert.Equal("2026-12-21", CQLDates.Resolve("today+3WD", mdtmNow))
        ' An unknown symbolic gives Nothing rather than an exception.
        Assert.Null(CQLDates.Resolve("yesterday", mdtmNow))
    End Sub

    <Fact>
    Public Sub FindOfAVersionableTypeListsItsStems()
        ' Finding a versionable type lists the stem CIS:10, not its versions CIV:10 and CIV:11.
        Assert.Equal("CIS:10", Run("FIND application"))
        ' The name condition tests the stem's name Billing, since the versions carry no name.
        Assert.Equal("CIS:10", Run("FIND application WHERE name like 'Bil%'"))
    End Sub

End Class
