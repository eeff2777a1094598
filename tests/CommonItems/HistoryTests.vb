Imports ZalvaRen.Cimera.Common

''' <summary>
''' Common items: what an update of a CI leaves for the history screens.
''' </summary>
Public Class HistoryTests

    ''' <summary>
    ''' The log record of an update is found by the query Form_DisplayHistory makes for the item,
    ''' and its action lists each changed field with its old and new value.
    ''' </summary>
    <Fact>
    Public Sub UpdateOfACIShowsInItsHistory()
        Dim lzCache As CacheBase = CommonItemsFixture.BuildCache()
        Dim lzCI As CIObject = CType(New NonVersionableCI(CommonItemsFixture.Items.GetLiveObject("CI:1").SerializeObject), CIObject)
        lzCI.Fields.AcceptChanges()
        lzCI.Fields(CIObject.FLD_STATUS).Value = "STA:DEV"

        Dim lzLog As New List(Of Activity) From {
            New Activity("ACV:1", New DateTime(2026, 12, 1), "S1", "USR:2", Activity.ActivityType.LoggedOn, "", ""),
            Activity.FromCIUpdate("ACV:2", New DateTime(2026, 12, 16, 10, 0, 0), "S1", "USR:2", lzCI, "server SVR01", Function(lstrID) lzCache.CITypes("TYP:SERVER").CIFields(lstrID).Name)}

        Dim lzQuery As New QueryOR(New QueryCondition("FLD:A$ACTPRIMARYOBJID", QueryCondition.QueryOperator.Equals, "CI:1"))
        lzQuery.QueryBlocks.Add(New QueryCondition("FLD:A$ACTSECONDARYOBJID1", QueryCondition.QueryOperator.Equals, "CI:1"))
        lzQuery.QueryBlocks.Add(New QueryCondition("FLD:A$ACTSECONDARYOBJID2", QueryCondition.QueryOperator.Equals, "CI:1"))
        Dim lzSent As New TransactionLogQuery(New SerializedObject(New TransactionLogQuery(True, lzQuery).SerializeObject.ToString))
        Dim lzFound As New ActivityCollection(New SerializedObject(lzSent.Run(lzLog).SerializeObject.ToString))

        Assert.Equal(1, lzFound.Count)
        Assert.Equal("server SVR01", lzFound(1).PrimaryObjectSpec)
        Assert.Equal("Update", Activity.ToString(lzFound("ACV:2").Type))
        Dim lzAction As Action = lzFound(1).Actions(0)
        Assert.Equal("Update server SVR01", lzAction.GetActionText("CI:1"))
        Assert.Equal("CIStatus: 'STA:INUSE' -> 'STA:DEV'", lzAction.FieldActions.ToString)
    End Sub

    ''' <summary>
    ''' A history field: the entry typed in the client is stamped with the user and time of the
    ''' update and added after the entries already stored.
    ''' </summary>
    <Fact>
    Public Sub HistoryFieldEntryIsStampedOnSave()
        Dim lzFirst As New HistoryEntryListChanges
        lzFirst.Add(New HistoryEntry("GMT Standard Time") With {.Text = "Installed"})
        Dim lstrStored As String = HistoryEntryList.MergeChanges("", lzFirst.SerializeData.ToString, "Ann Smith", New DateTime(2026, 12, 15, 9, 30, 0))

        Dim lzSecond As New HistoryEntryListChanges
        lzSecond.Add(New HistoryEntry("GMT Standard Time"))
        Assert.True(lzSecond.IsEmpty)
        lzSecond.Add(New HistoryEntry("GMT Standard Time") With {.Text = "Patched"})
        lstrStored = HistoryEntryList.MergeChanges(lstrStored, lzSecond.SerializeData.ToString, "Bob Jones", New DateTime(2026, 12, 16, 10, 0, 0))

        Dim lzHistory As New HistoryEntryList(lstrStored)
        Assert.Equal(2, lzHistory.Count)
        Assert.Equal({"Ann Smith", "Installed"}, {lzHistory(0).OriginalUserName, lzHistory(0).Text})
        Assert.Equal({"Bob Jones", "Patched"}, {lzHistory(1).OriginalUserName, lzHistory(1).Text})
        Assert.Equal(New DateTime(2026, 12, 16, 10, 0, 0), lzHistory(1).GetOriginalTimestamp(TimeZoneInfo.Utc))
        Assert.False(lzHistory(1).EditedTimestamp.IsNotNull)
    End Sub

    ''' <summary>
    ''' The history lists a history field's change as its entries' writer, local time and text, and
    ''' so do the item lists and query results.
    ''' </summary>
    <Fact>
    Public Sub HistoryFieldChangeShowsItsEntries()
        Dim lzTyped As New HistoryEntryListChanges
        lzTyped.Add(New HistoryEntry("UTC") With {.Text = "Installed"})
        Dim lstrStored As String = HistoryEntryList.MergeChanges("", lzTyped.SerializeData.ToString, "Ann Smith", New DateTime(2026, 12, 15, 9, 30, 0))
        Dim lstrTime As String = New HistoryEntryList(lstrStored).Item(0).GetOriginalTimestamp(TimeZoneInfo.Local).ToString("g")
        Assert.Equal("Notes: '' -> 'Ann Smith " & lstrTime & ", Installed'", New FieldAction("FLD:HNOTES", "Notes", "", lstrStored).ToString)
        Dim lzCI As CIObject = CType(New NonVersionableCI(CommonItemsFixture.Items.GetLiveObject("CI:1").SerializeObject), CIObject)
        lzCI.Fields.SetValue("FLD:HNOTES", lstrStored)
        Assert.Equal("Ann Smith " & lstrTime & ", Installed", lzCI.GetValue(LiveObject.Format.Display, CommonItemsFixture.BuildCache(), Nothing, "FLD:HNOTES"))
    End Sub

End Class
