Imports ZalvaRen.Cimera.Common

''' <summary>
''' Common items: editing an item's links before saving, and queries following those links.
''' </summary>
Public Class LinkSetTests

    <Fact>
    Public Sub EditedLinkSetTravelsWithItsChanges()
        ' A server with no links of its own in the fixture, given one here.
        Dim lzServer As New NonVersionableCI("CI:4", "TYP:SERVER")
        lzServer.Fields.SetValue(CIObject.FLD_STATUS, "STA:INUSE")
        Dim lzSet As New LinkSet(New ValidLinkKey("VLK:3:F"), ge_AccessLevel.eUpdate, False)
        lzServer.LinkSets.Add(lzSet)
        ' OLK:9 stands for a link already saved; the link with no ID below is a new, unsaved one.
        lzSet.CILinks.AddOriginal(New CILink("OLK:9", ge_CILinkDetail.Standard, "VLK:3:F", "CI:4", "CIV:11", "", ""))
        lzSet.CILinks.Add(New CILink("", ge_CILinkDetail.Standard, "VLK:3:F", "CI:4", "CIV:10", "", ""))
        ' A link with the same key, source and target counts as a duplicate even though neither
        ' link has an ID.
        Assert.True(lzSet.CILinks.DoesDuplicateExist(New CILink("", ge_CILinkDetail.Standard, "VLK:3:F", "CI:4", "CIV:10", "", ""), False))

        ' Deleting a saved link keeps it in the set, flagged Deleted, so the change can travel
        ' with the item.
        lzSet.CILinks.Delete("OLK:9")
        ' After the serialized round trip, the deleted link keeps its flag and the new one has the
        ' ID OLK:NEW1; GetTargetIds lists only the target still linked.
        Dim lzSent As CIObject = CType(LiveObject.FromSO(New SerializedObject(lzServer.SerializeObject.ToString)), CIObject)
        Dim lzLinks As CILinkDataCollection = lzSent.LinkSets("VLK:3:F").CILinks
        Assert.Equal(CILinkData.LinkChange.Deleted, lzLinks("OLK:9").ChangeType)
        Assert.Equal(CILinkData.LinkChange.Added, lzLinks("OLK:NEW1").ChangeType)
        Assert.Equal("CIV:10", lzSent.LinkSets("VLK:3:F").GetTargetIds.ToStringDelim(","))

        ' The query server follows the links the items carry: the deleted one no longer counts.
        Dim lzCache As CacheBase = CommonItemsFixture.BuildCache()
        Dim lzItems As LiveObjects = CommonItemsFixture.Items
        lzItems.Remove("CI:4")
        lzItems.Add(lzSent)
        ' No separate link list is given.
        Dim lzResolver As New LiveObjectsQueryResolver(lzItems, Nothing, lzCache)
        Dim lzQuery As CIQuery = CQLParser.Parse("FIND server WHERE hosts(FIND application VERSION WHERE cistatus <> 'Released')", lzCache).Query
        ' CI:4 now hosts the Development version and matches; CI:1's fixture link to the same
        ' version is not seen, because this resolver has no link list.
        Assert.Equal("CI:4", String.Join(",", lzQuery.Run(lzItems, lzResolver).KeyList))

        ' The columns the console client writes for the item: its status by name, its links.
        Dim lzSpecs As New ObjectSpecs
        ' The spec gives CIV:10's type, kind, status and text, from which the link column is
        ' written.
        lzSpecs.AddOrUpdate(New ObjectSpec("CIV:10", "TYP:APP", CIObject.CIObjectType.Version, "STA:DEV", "TYP:APP 1.0"))
        ' The status ID is written as its cache name, and the link column shows the spec text with
        ' the type ID replaced by the type name.
        Assert.Equal("In Use", GeneralCimeraFunctions.GetValueFormattedFromLiveObject_(lzSent, lzCache, lzSpecs, CIObject.FLD_STATUS))
        Assert.Equal("application 1.0", GeneralCimeraFunctions.GetValueFormattedFromLiveObject_(lzSent, lzCache, lzSpecs, "VLK:3:F"))
    End Sub

End Class
