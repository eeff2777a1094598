Imports ZalvaRen.Cimera.Common

''' <summary>
''' Common items: a data loader (CSV import) row turned into a new item with its links.
''' </summary>
Public Class DataLoadTests

    ''' <summary>
    ''' Runs the loader's queries as the query server would, over the fixture's items.
    ''' </summary>
    Private Class FixtureLinkResolver
        Inherits DataloadLinkResolver

        ''' <summary>
        ''' Kept so that every query builds a resolver over the same cache.
        ''' </summary>
        Private ReadOnly mzCache As CacheBase

        Public Sub New(ByVal rzCache As CacheBase, ByVal rzItemType As ItemType)
            MyBase.New(rzCache, New KeyList, rzItemType)
            mzCache = rzCache
        End Sub

        ''' <summary>
        ''' Answers from the fixture's items and links instead of the base path; returns 0 and
        ''' leaves rzErr untouched.
        ''' </summary>
        Public Overrides Function RunQuery(ByVal rzQuery As CIQuery, ByRef rzResults As LiveObjects, ByRef rzErr As ErrorInfo) As Integer
            rzResults = rzQuery.Run(CommonItemsFixture.Items, CommonItemsFixture.BuildResolver(mzCache))
            Return 0
        End Function
    End Class

    <Fact>
    Public Sub CsvRowBecomesANewItem()
        Dim lzCache As CacheBase = CommonItemsFixture.BuildCache()
        Dim lzType As ItemType = lzCache.CITypes("TYP:SERVER")
        ' These are the keys of valid links that touch the server type or its ancestors, here
        ' VLK:3's; they are what let the VLK:3:F header be read as a link column.
        Dim lzKeys As KeyList = lzCache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(lzCache.CITypes.GetAncestors(lzType.ObjectID))
        Dim lzCols As New List(Of DataloadCol)
        ' The headers name columns by field name, by label, by field ID and by link key; the
        ' trailing ? on the link header makes missing targets ignorable, as the assertion below
        ' checks.
        For Each lstrHeader As String In {"CIName", "Status", "FLD:O$CIBUCKET", "VLK:3:F?"}
            lzCols.Add(DataloadCol.GetDataCol(lstrHeader, lzType.CIFields, lzKeys, lzType.CIDisplayItems))
        Next
        Assert.True(CType(lzCols(3), DataloadColLink).IgnoreMissingTarget)

        Dim lzRow As New DataloadRow(lzCols)
        ' Cells are added in column order; the status cell gives the status name in a different
        ' case, and the bucket cell gives the bucket name.
        lzRow.Add(New DataloadRowValueField("FLD:A$CINAME", "SVR09", lzCache, Nothing, lzType, False))
        lzRow.Add(New DataloadRowValueField(CIObject.FLD_STATUS, "in use", lzCache, Nothing, lzType, False))
        lzRow.Add(New DataloadRowValueField(CIObject.FLD_BUCKET, "Production", lzCache, Nothing, lzType, False))
        Dim lzResolver As New FixtureLinkResolver(lzCache, lzType)
        ' Two targets are separated by ||, each given as stem name and version name; Billing-9.9
        ' does not exist and is dropped because the last argument is True, so only CIV:11 is
        ' linked.
        lzRow.Add(lzResolver.ParseAndResolveLinks("VLK:3:F", "Billing-2.0||Billing-9.9", True))
        ' The item starts at STA:DEV, so the assertion shows the row's status replacing it.
        Dim lzCI As New NonVersionableCI("TYP:SERVER", "", "STA:DEV", "")
        lzRow.LoadDataIntoItem(lzCI)

        Assert.Equal({"SVR09", "STA:INUSE", "BKT:1"}, {lzCI.CIName, lzCI.CIStatus, lzCI.CIBucket})
        Assert.Equal("CIV:11", lzCI.LinkSets("VLK:3:F").GetTargetIds.ToStringDelim(","))
        ' The same missing target with the flag False raises an exception instead of being
        ' dropped.
        Assert.Throws(Of DataloadItemNotFoundException)(Function() lzResolver.ParseAndResolveLinks("VLK:3:F", "Billing-9.9", False))
        ' A status name the cache does not know is rejected as invalid data.
        Assert.Throws(Of DataloadInvalidDataException)(Function() DataloadRowValueField.GetFieldValue(lzType.CIFields(CIObject.FLD_STATUS), "Lost", lzCache, Nothing, lzType))
        Assert.Throws(Of DataloadInvalidDataException)(Function() DataloadCol.GetDataCol("Colour", lzType.CIFields, lzKeys, lzType.CIDisplayItems))
    End Sub

    <Fact>
    Public Sub BooleanCellIsStoredAsTheFormStoresIt()
        Dim lzCache As CacheBase = CommonItemsFixture.BuildCache()
        ' The cells Yes and False are stored as 1 and 0.
        Dim lzField As New FieldDef("FLD:BDONE", FieldDef.FieldType.Boolean, "Done")
        Assert.Equal({"1", "0"}, {DataloadRowValueField.GetFieldValue(lzField, "Yes", lzCache, Nothing, lzCache.CITypes("TYP:SERVER")),
                                  DataloadRowValueField.GetFieldValue(lzField, "False", lzCache, Nothing, lzCache.CITypes("TYP:SERVER"))})
    End Sub

End Class
