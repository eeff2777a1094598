' Shows the valid item types of one selected bucket in a tabbed metadata control where only the
' item types tab is visible. Initialize must run first: it stores the bucket list view, sets the
' tab visibility, initializes the inner control and fills it. Later selection changes and update
' notifications rebuild the summary from the list view's current selection.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_Bucket_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' Set only in Initialize; BucketSelectionChanged and UpdateHandler read it, so they rely on
    ''' Initialize having run.
    ''' </summary>
    Private mlvwBuckets As ListView_Admin_Buckets

    Public Sub Initialize(ByVal rlvwBuckets As ListView_Admin_Buckets)
        Me.mlvwBuckets = rlvwBuckets

        With Me.UserControl_Admin_MetadataTabbed_BucketSummary.TabParameters
            .ItemTypeHierarchy_Visible = False
            .ValidLinkExplorer_Visible = False
            .Users_Visible = False
            .Groups_Visible = False
            .Roles_Visible = False
            .Buckets_Visible = False
            .Statuses_Visible = False
            .Lifecycles_Visible = False
            .Links_Visible = False
            .ValidLinks_Visible = False
            .ItemTypes_Visible = True
        End With
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.Initialize()

        Me.PopulateBucketSummaryControl(Me.mlvwBuckets)
    End Sub

    Public Sub BucketSelectionChanged()
        Me.PopulateBucketSummaryControl(Me.mlvwBuckets)
    End Sub

    Private Sub PopulateBucketSummaryControl(ByVal rlvwBuckets As ListView_Admin_Buckets)
        Dim zBucket As Bucket
        Dim zType As ItemType
        Dim zTypeColl As ItemTypeCollection
        Dim strName As String = ""

        zTypeColl = New ItemTypeCollection
        If Not rlvwBuckets.GetSelectedBuckets Is Nothing Then
            If rlvwBuckets.GetSelectedBuckets.Count > 0 Then
                ' Only the item at index 1 is summarised, even when several buckets are selected.
                zBucket = rlvwBuckets.GetSelectedBuckets.Item(1)
                strName = zBucket.Name
                For Each strTypeName As String In zBucket.ValidItemTypes
                    ' Each valid type name is resolved to its item type through the session cache.
                    zType = gzSession.Cache.CITypes.Item(strTypeName)
                    zTypeColl.Add(zType)
                Next
            End If
        End If

        ' With no selection, strName stays empty and the collection has no items, so both texts
        ' end with "Bucket: " and the list is empty.
        With UserControl_Admin_MetadataTabbed_BucketSummary.TabParameters
            .Tabs_HeaderText = "Metadata that is referenced by Bucket: " & strName
            .Tabs_FooterText = ""
            .ItemTypeCollection_List = zTypeColl
            .ItemTypes_Text = "Item Types that can be created in Bucket: " & strName
            .ItemTypes_SummaryControl = Nothing
        End With
        UserControl_Admin_MetadataTabbed_BucketSummary.PopulateControl()
    End Sub

    'Delete, Create, Update
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements _
        IUpdateHandler.UpdateHandler
        ' Bucket and item type changes both trigger the same rebuild; changes to any other object
        ' are ignored.
        If CacheBase.IsBucket(rstrObjID) Then
            PopulateBucketSummaryControl(Me.mlvwBuckets)
        ElseIf CacheBase.IsItemType(rstrObjID) Then
            PopulateBucketSummaryControl(Me.mlvwBuckets)
        End If
    End Sub

End Class
