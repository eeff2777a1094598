' Shows the link and the item types that the valid link selected in a linked list view refers to,
' using a tabbed metadata control. Initialize stores the list view, leaves only the Links and
' ItemTypes tabs visible and fills the tabs. ValidLinkSelectionChanged and UpdateHandler then
' refill them through PopulateValidLinkSummaryControl. Any exception while filling is caught and
' shown through the error display form instead of reaching the caller. Initialize must run first,
' since the list view reference is set only there.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_ValidLink_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' Source of the selection; it stays Nothing until Initialize assigns it.
    ''' </summary>
    Private mlvwValidLinks As ListView_Admin_ValidLinks

    Public Sub Initialize(ByVal rlvwValidLinks As ListView_Admin_ValidLinks)

        mlvwValidLinks = rlvwValidLinks

        '//-------------------------------------------------------------------------------------------------------------------------------------
        '// Determine what data should be visible in this control
        '//-------------------------------------------------------------------------------------------------------------------------------------
        With Me.UserControl_Admin_MetadataTabbed_ValidLinkSummary.TabParameters
            ' Set before the tabbed control's Initialize call so that only the Links and ItemTypes
            ' tabs are shown.
            .ItemTypeHierarchy_Visible = False
            .ValidLinkExplorer_Visible = False
            .Users_Visible = False
            .Groups_Visible = False
            .Roles_Visible = False
            .Buckets_Visible = False
            .Statuses_Visible = False
            .Lifecycles_Visible = False
            .Links_Visible = True
            .ValidLinks_Visible = False
            .ItemTypes_Visible = True
        End With

        Me.UserControl_Admin_MetadataTabbed_ValidLinkSummary.Initialize()

        PopulateValidLinkSummaryControl(mlvwValidLinks)

    End Sub

    Public Sub ValidLinkSelectionChanged()

        PopulateValidLinkSummaryControl(mlvwValidLinks)

    End Sub

    Private Sub PopulateValidLinkSummaryControl(ByVal rlvwValidLinks As ListView_Admin_ValidLinks)

        Try

            ' With no selection these empty defaults flow into the tabs, giving blank lists and a
            ' header that ends with an empty name.
            Dim lstrValidLinkName As String = ""
            Dim lcolItemTypes As ItemTypeCollection = New ItemTypeCollection
            Dim lcolLinks As LinkCollection = New LinkCollection

            If rlvwValidLinks.GetSelectedValidLinks IsNot Nothing AndAlso rlvwValidLinks.GetSelectedValidLinks.Count <> 0 Then

                ' Only the valid link at index 1 is summarised when several are selected.
                Dim lzValidLink As ValidLink = rlvwValidLinks.GetSelectedValidLinks.Item(1)
                lstrValidLinkName = lzValidLink.Name

                Dim lzLink As Common.Link
                ' The valid link carries one LinkObjectID, so the Links tab gets a single entry,
                ' looked up in the session cache.
                lzLink = CimeraGlobal.gzSession.Cache.Links.Item(lzValidLink.LinkObjectID)
                lcolLinks.Add(lzLink)

                Dim lstrItemTypeIDs As KeyList
                ' Gathers the item type IDs from both parts of the valid link, then resolves them
                ' through the cache in their built form (eBuilt) for the ItemTypes tab.
                lstrItemTypeIDs = lzValidLink.GetAllTypeIDsParts1and2()
                lcolItemTypes = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(lstrItemTypeIDs, ItemTypes.eRawOrBuilt.eBuilt)

            End If

            With Me.UserControl_Admin_MetadataTabbed_ValidLinkSummary.TabParameters
                '//-------------------------------------------------------------------------------------------------------------------------------------
                '// ValidLink Summary
                '//-------------------------------------------------------------------------------------------------------------------------------------
                .Tabs_HeaderText = "Metadata that is referenced by ValidLink: " & lstrValidLinkName & ""
                .Tabs_FooterText = ""

                '// Tab 1
                .ItemTypes_Text = "The Item Types forming each end of Valid Link:" & lstrValidLinkName & ""
                .ItemTypeCollection_List = lcolItemTypes
                .ItemTypes_SummaryControl = Nothing

                '// Tab 2
                .Links_Text = "The Link used by Valid Link: " & lstrValidLinkName & ""
                .Links_List = lcolLinks
                .Links_SummaryControl = Nothing
            End With

            '// Populate the Tabs
            Me.UserControl_Admin_MetadataTabbed_ValidLinkSummary.PopulateControl()

        Catch ex As Exception
            ' A failure in any lookup or in filling the tabs is wrapped as error CIG101 and
            ' displayed.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG101(ex))
        End Try

    End Sub


    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        '// ValidLink, Link or ItemType Create/Update/Delete Event:
        '// ==========================================
        '// Re-Populate the Metadata in each of the tabs.
        '//--------------------------------------------------------------------------------------------------------------------------
        If CacheBase.IsValidLink(rstrObjID) OrElse CacheBase.IsLink(rstrObjID) OrElse CacheBase.IsItemType(rstrObjID) Then
            ' Link and item type changes trigger a refresh as well, since either can change what
            ' the two tabs list for the selected valid link.
            PopulateValidLinkSummaryControl(mlvwValidLinks)
        End If

    End Sub

End Class
