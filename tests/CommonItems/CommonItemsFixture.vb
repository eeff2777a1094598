Imports ZalvaRen.Cimera.Common

''' <summary>
''' A small configuration for the common-items tests: servers host application versions, which are
''' built for change requests.
''' </summary>
Friend Module CommonItemsFixture

    ''' <summary>
    ''' Every field gets length 50 and the same fixed flags; only the ID, name and type differ.
    ''' </summary>
    Private Function Field(ByVal rstrID As String, ByVal rstrName As String, ByVal reType As FieldDef.FieldType) As FieldDef
        Return New FieldDef(rstrID, rstrName, "", reType, 50, "", "", True, False, False, False, "")
    End Function

    ''' <summary>
    ''' Places a display item in section SEC:1 with the given text as its label.
    ''' </summary>
    Private Function Label(ByVal rstrObjectID As String, ByVal rstrLabel As String) As FormDisplayItem
        Return New FormDisplayItem("SEC:1", rstrObjectID, 1, 100, rstrLabel, rstrLabel, "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind,
                                   FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 100, 1,
                                   FormDisplayItem.InheritableBoolean.No, "", "", "")
    End Function

    ''' <summary>
    ''' Every type gets the same five fields and three labels; the field names CIName, CIStatus and
    ''' CICreated differ from the labels Name, Status and Created.
    ''' </summary>
    Private Function ItemTypeOf(ByVal rstrID As String, ByVal rstrName As String, ByVal rblnVersionable As Boolean) As ItemType
        Dim lzType As New ItemType(rstrID, rstrName, "", ItemType.CategoryType.Creatable, "", Nothing, rblnVersionable, "", 1)
        lzType.CIFields.Add(Field(CIObject.FLD_TYPE, "CIType", FieldDef.FieldType.AlphaNumeric))
        lzType.CIFields.Add(Field(CIObject.FLD_NAME, "CIName", FieldDef.FieldType.AlphaNumeric))
        lzType.CIFields.Add(Field(CIObject.FLD_STATUS, "CIStatus", FieldDef.FieldType.AlphaNumeric))
        lzType.CIFields.Add(Field("FLD:A$CICREATED", "CICreated", FieldDef.FieldType.DateTime))
        lzType.CIFields.Add(Field(CIObject.FLD_BUCKET, "CIBucket", FieldDef.FieldType.AlphaNumeric))
        lzType.CIDisplayItems.Add(Label(CIObject.FLD_NAME, "Name"))
        lzType.CIDisplayItems.Add(Label(CIObject.FLD_STATUS, "Status"))
        lzType.CIDisplayItems.Add(Label("FLD:A$CICREATED", "Created"))
        ' Versionable types also get version-level fields, so each version keeps its own status,
        ' as CIV:10 and CIV:11 do.
        If rblnVersionable Then
            lzType.CIVFields.Add(Field(CIObject.FLD_VERSIONNAME, "CIVersionName", FieldDef.FieldType.AlphaNumeric))
            lzType.CIVFields.Add(Field(CIObject.FLD_STATUS, "CIStatus", FieldDef.FieldType.AlphaNumeric))
        End If
        Return lzType
    End Function

    ''' <summary>
    ''' Builds one end of a valid link that allows a single item type in a single object kind.
    ''' </summary>
    Private Function Part(ByVal rstrTypeID As String, ByVal reObjType As CIObject.CIObjectType) As ValidLinkPart
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(reObjType, rstrTypeID, Nothing))
        Return lzPart
    End Function

    ''' <summary>
    ''' Holds three item types, one bucket, three statuses, two links and two valid links;
    ''' BuildAllPending runs once the types are in, before the rest is added.
    ''' </summary>
    Public Function BuildCache() As CacheBase
        Dim lzCache As New CacheBase(Nothing)
        lzCache.AddCacheObject(ItemTypeOf("TYP:SERVER", "server", False))
        lzCache.AddCacheObject(ItemTypeOf("TYP:APP", "application", True))
        lzCache.AddCacheObject(ItemTypeOf("TYP:CR", "change request", False))
        lzCache.CITypes.BuildAllPending()
        ' The bucket named Production is tied to TYP:SERVER, and the data loader test maps that
        ' name to BKT:1.
        lzCache.AddCacheObject(New Bucket("BKT:1", "Production", "", New KeyList("TYP:SERVER"), 1))
        ' Queries and loaded cells give statuses by these names, matched whatever their case, as
        ' 'in use' and 'released' show elsewhere.
        lzCache.AddCacheObject(New Status("STA:INUSE", "In Use", "", False, False, False, False, 1))
        lzCache.AddCacheObject(New Status("STA:DEV", "Development", "", False, True, False, False, 1))
        lzCache.AddCacheObject(New Status("STA:REL", "Released", "", False, False, False, True, 1))
        ' The forward texts hosts and built for are the words CQL uses in link conditions.
        lzCache.AddCacheObject(New Link("LNK:HOSTS", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 1))
        lzCache.AddCacheObject(New Link("LNK:BUILT", "Building", "", "built for", "has build", Link.LinkType.PeerPeer, 1))
        ' VLK:3 runs from a server to an application version and VLK:4 from a version to a change
        ' request; the :F keys used elsewhere name these forward directions.
        lzCache.AddCacheObject(New ValidLink("VLK:3", "Server hosts build", "", "LNK:HOSTS", ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "",
                                             Part("TYP:SERVER", CIObject.CIObjectType.NonVersionable), Part("TYP:APP", CIObject.CIObjectType.Version), 1))
        lzCache.AddCacheObject(New ValidLink("VLK:4", "Build for change", "", "LNK:BUILT", ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "",
                                             Part("TYP:APP", CIObject.CIObjectType.Version), Part("TYP:CR", CIObject.CIObjectType.NonVersionable), 1))
        Return lzCache
    End Function

    ''' <summary>
    ''' Sets name, status and creation time; an empty string is stored as given.
    ''' </summary>
    Private Function Item(ByVal rzCI As CIObject, ByVal rstrName As String, ByVal rstrStatus As String, ByVal rstrCreated As String) As CIObject
        rzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        rzCI.Fields.SetValue(CIObject.FLD_STATUS, rstrStatus)
        rzCI.Fields.SetValue("FLD:A$CICREATED", rstrCreated)
        Return rzCI
    End Function

    ''' <summary>
    ''' Each read builds new collections and items, so a test that removes or adds items, as
    ''' LinkSetTests does, changes only its own copy.
    ''' </summary>
    Public ReadOnly Property Items As LiveObjects
        Get
            Dim lzItems As New LiveObjects
            ' Four servers: three In Use and one in Development; CI:1 and CI:3 were created on the
            ' same day after the week start, CI:4 earlier that month and CI:2 the month before.
            lzItems.Add(Item(New NonVersionableCI("CI:1", "TYP:SERVER"), "SVR01", "STA:INUSE", "2026-12-15 09:00:00Z"))
            lzItems.Add(Item(New NonVersionableCI("CI:2", "TYP:SERVER"), "svr02", "STA:INUSE", "2026-11-16 09:00:00Z"))
            lzItems.Add(Item(New NonVersionableCI("CI:3", "TYP:SERVER"), "WEB01", "STA:DEV", "2026-12-15 09:00:00Z"))
            lzItems.Add(Item(New NonVersionableCI("CI:4", "TYP:SERVER"), "DB01", "STA:INUSE", "2026-12-01 09:00:00Z"))
            ' The stem holds the name Billing and no status; its two versions hold only a version
            ' name and a status, 1.0 in Development and 2.0 Released.
            lzItems.Add(Item(New CIStem("CIS:10", "TYP:APP"), "Billing", "", ""))
            lzItems.Add(Item(New CIVersion("CIV:10", "TYP:APP", "CIS:10") With {.CIVersionName = "1.0"}, "", "STA:DEV", ""))
            lzItems.Add(Item(New CIVersion("CIV:11", "TYP:APP", "CIS:10") With {.CIVersionName = "2.0"}, "", "STA:REL", ""))
            lzItems.Add(Item(New NonVersionableCI("CI:20", "TYP:CR"), "CR-73", "STA:INUSE", ""))
            lzItems.Add(Item(New NonVersionableCI("CI:21", "TYP:CR"), "CR-74", "STA:INUSE", ""))
            Return lzItems
        End Get
    End Property

    ''' <summary>
    ''' CI:1 hosts version 1.0, which is built for CR-73, and CI:2 hosts 2.0, which is built for
    ''' CR-74; CI:3 and CI:4 host nothing. The resolver reads its own fresh copy of Items.
    ''' </summary>
    Public Function BuildResolver(ByVal rzCache As CacheBase) As LiveObjectsQueryResolver
        Dim lzLinks As New List(Of CILink) From {
            New CILink("OLK:1", ge_CILinkDetail.Standard, "VLK:3:F", "CI:1", "CIV:10", "", ""),
            New CILink("OLK:2", ge_CILinkDetail.Standard, "VLK:3:F", "CI:2", "CIV:11", "", ""),
            New CILink("OLK:3", ge_CILinkDetail.Standard, "VLK:4:F", "CIV:10", "CI:20", "", ""),
            New CILink("OLK:4", ge_CILinkDetail.Standard, "VLK:4:F", "CIV:11", "CI:21", "", "")}
        Return New LiveObjectsQueryResolver(Items, lzLinks, rzCache)
    End Function

End Module
