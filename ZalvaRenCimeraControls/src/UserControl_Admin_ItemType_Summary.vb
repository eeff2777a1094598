' For the single item type selected in an admin list view, shows the metadata that refers to it:
' buckets, its lifecycle and statuses, valid links, and its parent and child item types.
' Initialize stores the list view, chooses which tabs are visible, initializes the tabbed summary
' control and then populates it. ItemTypeSelectionChanged and UpdateHandler repopulate from that
' same stored list view. Each population reads from the session cache, fills the tab parameters
' and then asks the tabbed control to rebuild.
Imports System.ComponentModel

Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_ItemType_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' Set only by Initialize and read by every repopulation, so Initialize must run before
    ''' selection or update events arrive.
    ''' </summary>
    Private mlvwItemTypes As ListView_Admin_ItemTypes

#Region "Initialise"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Initialize(ByVal rlvwItemTypes As ListView_Admin_ItemTypes)
        Me.mlvwItemTypes = rlvwItemTypes

        ' The tabs turned on here are exactly those that PopulateItemTypeSummaryControl fills.
        With UserControl_Admin_MetadataTabbed_ItemTypeSummary.TabParameters
            .ItemTypeHierarchy_Visible = False
            .ValidLinkExplorer_Visible = False
            .Users_Visible = False
            .Groups_Visible = False
            .Roles_Visible = False
            .Buckets_Visible = True
            .Statuses_Visible = True
            .Lifecycles_Visible = True
            .Links_Visible = False
            .ValidLinks_Visible = True
            .ItemTypes_Visible = True
        End With

        UserControl_Admin_MetadataTabbed_ItemTypeSummary.Initialize()

        'Now populate the tabs.
        PopulateItemTypeSummaryControl(Me.mlvwItemTypes)
    End Sub

#End Region

#Region "Item Type Summary"

    Public Sub ItemTypeSelectionChanged()
        PopulateItemTypeSummaryControl(Me.mlvwItemTypes)
    End Sub

    Private Sub PopulateItemTypeSummaryControl(ByVal rlvwItemTypes As ListView_Admin_ItemTypes)

        ' Every collection starts empty. When the selection is not exactly one type, the tabs are
        ' therefore filled with empty lists and a blank name, which clears the display.
        Try
            Dim strItemTypeName As String = ""
            Dim zVLKs As New ValidLinkCollection
            Dim zBuckets As New BucketCollection
            Dim zStatuses As New StatusCollection
            Dim zLifecycles As New LifeCycleCollection
            Dim zParentItemTypes As ItemTypeCollection = Nothing
            Dim zChildItemTypes As ItemTypeCollection = Nothing

            ' Zero or several selected types skip the cache lookups entirely.
            If Not rlvwItemTypes.GetSelectedItemTypes Is Nothing AndAlso rlvwItemTypes.GetSelectedItemTypes.Count = 1 Then

                ' The collection is indexed from 1 here.
                Dim zItemType As ItemType = rlvwItemTypes.GetSelectedItemTypes.Item(1)

                ' A type missing from the cache exits before the tab parameters are touched, so
                ' the previous display stays as it was.
                If gzSession.Cache.Exists(zItemType.ObjectID) = False Then
                    Exit Sub
                End If

                'Add name part of header.
                strItemTypeName = "'" & zItemType.Name & "'"

                'Populate required collections
                zBuckets = gzSession.Cache.Buckets.GetAllBucketsForType(zItemType.ObjectID)
                ' With no lifecycle ID, both the lifecycle and status lists stay empty.
                If zItemType.LifeCycleObjectId <> "" Then
                    Dim lifecycle As LifeCycle = gzSession.Cache.LifeCycles.Item(zItemType.LifeCycleObjectId)
                    zLifecycles.Add(lifecycle)
                    zStatuses = lifecycle.GetAllStatuses(gzSession.Cache)
                End If
                Dim zAncestors As KeyList
                zAncestors = gzSession.Cache.CITypes.GetAncestorsExclusive(zItemType.ObjectID)
                zParentItemTypes = gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(zAncestors, ItemTypes.eRawOrBuilt.eBuilt)

                Dim zDescendents As KeyList
                zDescendents = gzSession.Cache.CITypes.GetDescendentsExclusive(zItemType.ObjectID)
                zChildItemTypes = gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(zDescendents, ItemTypes.eRawOrBuilt.eBuilt)

                zVLKs = gzSession.Cache.ValidLinks.GetAllValidLinksReferencingItemType(zItemType.ObjectID)

                ' Valid links that reference any ancestor are merged into this type's list with
                ' AddReplace, so the tab also shows links inherited through the hierarchy.
                For Each strAncestor As String In zAncestors
                    Dim zTheseVLKs As ValidLinkCollection = gzSession.Cache.ValidLinks.GetAllValidLinksReferencingItemType(strAncestor)
                    zVLKs.AddReplace(zTheseVLKs)
                Next
            End If

            'Tell each Summary control to populate itself.
            With UserControl_Admin_MetadataTabbed_ItemTypeSummary.TabParameters
                .Tabs_HeaderText = "Metadata that is referenced by ItemType: " & strItemTypeName
                .Tabs_FooterText = ""

                ' The name already carries single quotes, so a type named Server appears here as
                ' "'Server'".
                .Buckets_Text = "Buckets that Item Type " & ControlChars.Quote & strItemTypeName & ControlChars.Quote & " can be created in"
                .Buckets_List = zBuckets
                .Buckets_SummaryControl = Nothing

                .Statuses_Text = "Statuses that Item Type " & ControlChars.Quote & strItemTypeName & ControlChars.Quote & " can be in"
                .Statuses_List = zStatuses
                .Statuses_SummaryControl = Nothing

                .Lifecycles_Text = "The Lifecycle that Item Type " & ControlChars.Quote & strItemTypeName & ControlChars.Quote & " is in"
                .Lifecycles_List = zLifecycles
                .Lifecycles_SummaryControl = Nothing

                .ValidLinks_Text = "Valid Links which can Link to Item Type: " & strItemTypeName
                .ValidLinks_List = zVLKs
                .ValidLinks_SummaryControl = Nothing

                .ItemTypes_Text = "Item Types which inherit (descendants - black), or are inherited by (parents - blue), Item Type: " & strItemTypeName
                ' Cleared first so that repeated populations do not pile up earlier selections'
                ' parents and children. The colours match the wording of the text above.
                .ItemTypes_ClearExtraItemTypes()
                .ItemTypes_AddExtra(zParentItemTypes, Color.Blue)
                .ItemTypes_AddExtra(zChildItemTypes, Color.Black)
                .ItemTypes_SummaryControl = Nothing
            End With

            ' Runs only after every parameter is set, because the tabbed control rebuilds from the
            ' parameter values.
            UserControl_Admin_MetadataTabbed_ItemTypeSummary.PopulateControl()
        Catch ex As Exception
            ' Any failure while gathering or displaying data is shown in the error form instead of
            ' being thrown to the caller.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG101(ex))
        End Try

    End Sub

#End Region

#Region "UpdateHandler"

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Refreshes on any change to an item type, bucket, status, lifecycle or valid link, even
        ' one unrelated to the selected type.
        If CacheBase.IsItemType(rstrObjID) OrElse CacheBase.IsBucket(rstrObjID) OrElse CacheBase.IsStatus(rstrObjID) OrElse CacheBase.IsLifeCycle(rstrObjID) OrElse CacheBase.IsValidLink(rstrObjID) Then
            PopulateItemTypeSummaryControl(Me.mlvwItemTypes)
        End If
    End Sub

#End Region

End Class
