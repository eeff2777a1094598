' Builds and fills a tabbed admin control that holds up to nine admin list views, one per kind of
' metadata, creating each one only when TabParameters marks its tab visible. Initialize creates
' the list views, attaches their context menus and wires their selection events to any summary
' controls supplied in TabParameters. PopulateControl then sizes the header and footer panels,
' loads each created list view from its TabParameters list and hands it to its generic host
' control. Initialize must run before PopulateControl, because PopulateControl and UpdateHandler
' skip every list view field that is still Nothing; InitializeAndPopulate runs the two in that
' order. UpdateHandler passes one change notification to every created list view, the hierarchy
' and explorer when visible, and every summary control present, all inside one
' BeginUpdate/EndUpdate pair.
Imports ZalvaRen.Cimera.Common

Partial Public Class UserControl_Admin_MetadataTabbed
    Implements IUpdateHandler

    ''' <summary>
    ''' Each list view field stays Nothing unless Initialize finds its tab visible, and every other
    ''' method tests for Nothing before using one, so a Nothing field means that tab is not in use.
    ''' </summary>
    Private mlvwUsers As ListView_Admin_Users
    Private mlvwGroups As ListView_Admin_Groups
    Private mlvwRoles As ListView_Admin_Roles
    Private mlvwBuckets As ListView_Admin_Buckets
    Private mlvwStatuses As ListView_Admin_Statuses
    Private mlvwLifecycles As ListView_Admin_LifeCycles
    Private mlvwLinks As ListView_Admin_Links
    Private mlvwValidLinks As ListView_Admin_ValidLinks
    Private mlvwItemTypes As ListView_Admin_ItemTypes

    ''' <summary>
    ''' Holds the tab visibility flags, list contents, header, footer and tab texts with their
    ''' heights, and the optional summary controls. It is created in the constructor, so callers set
    ''' its values after construction and before Initialize and PopulateControl read them.
    ''' </summary>
    Public TabParameters As TabParameters

    Public Sub New()
        InitializeComponent()
        ' Built after InitializeComponent, which creates the form's child controls, so Tabs is
        ' passed in once it exists.
        Me.TabParameters = New TabParameters(Tabs)
    End Sub

    ''' <summary>
    ''' Runs the two stages in the only order that works, since PopulateControl only fills list
    ''' views that Initialize has already created.
    ''' </summary>
    Public Sub InitializeAndPopulate(ByVal reTabSelected As TabParameters.eTabKey)
        Me.Initialize(reTabSelected)
        Me.PopulateControl()
    End Sub

    ''' <summary>
    ''' The tab is selected only after every visible list view has been created.
    ''' </summary>
    Public Sub Initialize(ByVal reTabSelected As TabParameters.eTabKey)
        Me.Initialize()
        'Select relevant tab
        Me.TabParameters.SelectTab(reTabSelected)
    End Sub

    ''' <summary>
    ''' Each of the nine blocks follows the same pattern: create the list view, allow multi-select,
    ''' attach its context menu, then set up and wire the summary control when one is supplied.
    ''' Calling this again replaces the list views with new ones.
    ''' </summary>
    Public Sub Initialize()
        If Me.TabParameters.Users_Visible Then
            mlvwUsers = New ListView_Admin_Users
            mlvwUsers.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_Users = New ContextMenu_Listview_Users
            mlvwUsers.ContextMenuStrip = mzContextMenu

            ' The users, groups and roles summaries are wired to private methods in this class
            ' that pass an ObjectID, whereas the other six summaries receive the list view itself.
            If Not Me.TabParameters.Users_SummaryControl Is Nothing Then
                ' The users summary is the only one set up with a mode and a member type; here it
                ' is read-only and shows the groups this user has a role on.
                Me.TabParameters.Users_SummaryControl.Initialise(ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_ReadOnly, UserControl_Admin_MemberGroupRole.eMemberType.User)
                AddHandler mlvwUsers.OneUserSelected, AddressOf Users_SummaryControlPopulate
            End If
        End If

        If Me.TabParameters.Groups_Visible Then
            mlvwGroups = New ListView_Admin_Groups()
            mlvwGroups.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_Groups = New ContextMenu_Listview_Groups()
            mlvwGroups.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.Groups_SummaryControl Is Nothing Then
                Me.TabParameters.Groups_SummaryControl.Initialize()
                AddHandler mlvwGroups.OneGroupSelected, AddressOf Groups_SummaryControlPopulate
            End If
        End If

        If Me.TabParameters.Roles_Visible Then
            mlvwRoles = New ListView_Admin_Roles
            mlvwRoles.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_Roles = New ContextMenu_Listview_Roles
            mlvwRoles.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.Roles_SummaryControl Is Nothing Then
                Me.TabParameters.Roles_SummaryControl.Initialise()
                AddHandler mlvwRoles.OneRoleSelected, AddressOf Roles_SummaryControlPopulate
            End If
        End If

        If Me.TabParameters.Buckets_Visible Then
            mlvwBuckets = New ListView_Admin_Buckets()
            mlvwBuckets.MultiSelect = True

            Dim mzContextMenu As ContextMenu_Listview_Buckets = New ContextMenu_Listview_Buckets()
            mlvwBuckets.ContextMenuStrip = mzContextMenu

            ' From buckets onward each summary control is given the list view in Initialize and
            ' handles the selection event through its own method, so nothing in this class runs
            ' between selection and summary refresh.
            If Not Me.TabParameters.Buckets_SummaryControl Is Nothing Then
                Me.TabParameters.Buckets_SummaryControl.Initialize(mlvwBuckets)
                AddHandler mlvwBuckets.OneBucketSelected, AddressOf Me.TabParameters.Buckets_SummaryControl.BucketSelectionChanged
            End If
        End If

        If Me.TabParameters.Statuses_Visible Then
            mlvwStatuses = New ListView_Admin_Statuses
            mlvwStatuses.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_Statuses = New ContextMenu_Listview_Statuses()
            mlvwStatuses.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.Statuses_SummaryControl Is Nothing Then
                Me.TabParameters.Statuses_SummaryControl.Initialize(mlvwStatuses)
                AddHandler mlvwStatuses.OneStatusSelected, AddressOf Me.TabParameters.Statuses_SummaryControl.StatusSelectionChanged
            End If
        End If

        If Me.TabParameters.Lifecycles_Visible Then
            mlvwLifecycles = New ListView_Admin_LifeCycles
            mlvwLifecycles.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_LifeCycles = New ContextMenu_Listview_LifeCycles()
            mlvwLifecycles.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.Lifecycles_SummaryControl Is Nothing Then
                Me.TabParameters.Lifecycles_SummaryControl.Initialize(mlvwLifecycles)
                AddHandler mlvwLifecycles.OneLifeCycleSelected, AddressOf Me.TabParameters.Lifecycles_SummaryControl.LifeCycleSelectionChanged
            End If
        End If

        If Me.TabParameters.Links_Visible Then
            mlvwLinks = New ListView_Admin_Links
            mlvwLinks.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_Links = New ContextMenu_Listview_Links
            mlvwLinks.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.Links_SummaryControl Is Nothing Then
                Me.TabParameters.Links_SummaryControl.Initialize(mlvwLinks)
                AddHandler mlvwLinks.OneLinkSelected, AddressOf Me.TabParameters.Links_SummaryControl.LinkSelectionChanged
            End If
        End If

        If Me.TabParameters.ValidLinks_Visible Then
            mlvwValidLinks = New ListView_Admin_ValidLinks
            mlvwValidLinks.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_ValidLinks = New ContextMenu_Listview_ValidLinks()
            mlvwValidLinks.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.ValidLinks_SummaryControl Is Nothing Then
                Me.TabParameters.ValidLinks_SummaryControl.Initialize(mlvwValidLinks)
                AddHandler mlvwValidLinks.OneValidLinkSelected, AddressOf Me.TabParameters.ValidLinks_SummaryControl.ValidLinkSelectionChanged
            End If
        End If

        If Me.TabParameters.ItemTypes_Visible Then
            mlvwItemTypes = New ListView_Admin_ItemTypes
            mlvwItemTypes.MultiSelect = True
            Dim mzContextMenu As ContextMenu_Listview_ItemTypes = New ContextMenu_Listview_ItemTypes
            mlvwItemTypes.ContextMenuStrip = mzContextMenu

            If Not Me.TabParameters.ItemTypes_SummaryControl Is Nothing Then
                Me.TabParameters.ItemTypes_SummaryControl.Initialize(mlvwItemTypes)
                AddHandler mlvwItemTypes.OneItemTypeSelected, AddressOf Me.TabParameters.ItemTypes_SummaryControl.ItemTypeSelectionChanged
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows only one user even when several are selected, so with three users selected the summary
    ''' reflects just the first.
    ''' </summary>
    Private Sub Users_SummaryControlPopulate()
        'Select the first selected user
        If Not Me.mlvwUsers.GetSelectedUsers() Is Nothing Then
            ' The Nothing test comes first because calling Count on a Nothing result would throw;
            ' an empty selection leaves the summary as it was.
            If Me.mlvwUsers.GetSelectedUsers.Count <> 0 Then
                Dim mUser As User
                ' Item(1) reads the first entry, since this collection is indexed from 1.
                mUser = Me.mlvwUsers.GetSelectedUsers().Item(1)
                Me.TabParameters.Users_SummaryControl.Populate(mUser.ObjectID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the users handler: the first selected group's ObjectID goes to the summary,
    ''' and an empty or Nothing selection changes nothing.
    ''' </summary>
    Private Sub Groups_SummaryControlPopulate()
        'Select the first selected group
        If Not Me.mlvwGroups.GetSelectedGroups() Is Nothing Then
            If Me.mlvwGroups.GetSelectedGroups.Count <> 0 Then
                Dim mGroup As Group
                mGroup = Me.mlvwGroups.GetSelectedGroups().Item(1)
                Me.TabParameters.Groups_SummaryControl.Populate(mGroup.ObjectID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The check uses the selected role objects but the value passed comes from a separate list of
    ''' role IDs.
    ''' </summary>
    Private Sub Roles_SummaryControlPopulate()
        'Select the first selected role
        If Not Me.mlvwRoles.GetSelectedRoles() Is Nothing Then
            If Me.mlvwRoles.GetSelectedRoles.Count <> 0 Then
                ' The ID list is indexed from 0, so Item(0) is its first entry, unlike the users
                ' and groups handlers that read Item(1).
                Me.TabParameters.Roles_SummaryControl.Populate(Me.mlvwRoles.GetSelectedRoleIDs().Item(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty header or footer text collapses its panel to height 0. With a header text and
    ''' Tabs_HeaderHeight of 40, the text is shown and the panel becomes 40 tall.
    ''' </summary>
    Public Sub PopulateControl()
        If Me.TabParameters.Tabs_HeaderText = "" Then
            Me.pnlHeader.Height = 0
        Else
            Me.txtHeader.Text = Me.TabParameters.Tabs_HeaderText
            Me.pnlHeader.Height = Me.TabParameters.Tabs_HeaderHeight
        End If

        If Me.TabParameters.Tabs_FooterText = "" Then
            Me.pnlFooter.Height = 0
        Else
            Me.txtFooter.Text = Me.TabParameters.Tabs_FooterText
            Me.pnlFooter.Height = Me.TabParameters.Tabs_FooterHeight
        End If

        ' Redrawing of every created list view is suspended while all of them load, then resumed
        ' once at the end by EndUpdateAllListviews.
        Me.BeginUpdateAllListViews()

        ' The hierarchy and explorer are set up here rather than in Initialize, and only when
        ' their tabs are visible; UpdateHandler uses the same flags to decide whether to notify
        ' them.
        If Me.TabParameters.ItemTypeHierarchy_Visible Then
            Me.ItemTypeHierarchy.Initialise()
        End If

        If Me.TabParameters.ValidLinkExplorer_Visible Then
            Me.ValidLinkExplorer.Initialise()
        End If

        ' Each list view is loaded before its host is initialised, so the host receives an already
        ' filled list view together with its text, text height and summary control, which may be
        ' Nothing.
        If Not mlvwUsers Is Nothing Then
            Me.mlvwUsers.Load(Me.TabParameters.Users_List)
            Me.UserControl_Admin_Generic_Users.Initialize(Me.mlvwUsers, Me.TabParameters.Users_Text, Me.TabParameters.Users_TextHeight, Me.TabParameters.Users_SummaryControl)
        End If

        If Not mlvwGroups Is Nothing Then
            Me.mlvwGroups.Load(Me.TabParameters.Groups_List)
            Me.UserControl_Admin_Generic_Groups.Initialize(Me.mlvwGroups, Me.TabParameters.Groups_Text, Me.TabParameters.Groups_TextHeight, Me.TabParameters.Groups_SummaryControl)
        End If

        If Not mlvwRoles Is Nothing Then
            Me.mlvwRoles.Load(Me.TabParameters.Roles_List)
            Me.UserControl_Admin_Generic_Roles.Initialize(Me.mlvwRoles, Me.TabParameters.Roles_Text, Me.TabParameters.Roles_TextHeight, Me.TabParameters.Roles_SummaryControl)
        End If

        If Not mlvwBuckets Is Nothing Then
            Me.mlvwBuckets.Load(Me.TabParameters.Buckets_List)
            Me.UserControl_Admin_Generic_Buckets.Initialize(Me.mlvwBuckets, Me.TabParameters.Buckets_Text, Me.TabParameters.Buckets_TextHeight, Me.TabParameters.Buckets_SummaryControl)
        End If

        If Not mlvwStatuses Is Nothing Then
            Me.mlvwStatuses.Load(Me.TabParameters.Statuses_List)
            Me.UserControl_Admin_Generic_Statuses.Initialize(Me.mlvwStatuses, Me.TabParameters.Statuses_Text, Me.TabParameters.Statuses_TextHeight, Me.TabParameters.Statuses_SummaryControl)
        End If

        If Not mlvwLifecycles Is Nothing Then
            Me.mlvwLifecycles.Load(Me.TabParameters.Lifecycles_List)
            Me.UserControl_Admin_Generic_Lifecycles.Initialize(Me.mlvwLifecycles, Me.TabParameters.Lifecycles_Text, Me.TabParameters.Lifecycles_TextHeight, Me.TabParameters.Lifecycles_SummaryControl)
        End If

        If Not mlvwLinks Is Nothing Then
            Me.mlvwLinks.Load(Me.TabParameters.Links_List)
            Me.UserControl_Admin_Generic_Links.Initialize(Me.mlvwLinks, Me.TabParameters.Links_Text, Me.TabParameters.Links_TextHeight, Me.TabParameters.Links_SummaryControl)
        End If

        If Not mlvwValidLinks Is Nothing Then
            Me.mlvwValidLinks.Load(Me.TabParameters.ValidLinks_List)
            Me.UserControl_Admin_Generic_ValidLinks.Initialize(Me.mlvwValidLinks, Me.TabParameters.ValidLinks_Text, Me.TabParameters.ValidLinks_TextHeight, Me.TabParameters.ValidLinks_SummaryControl)
        End If

        If Not mlvwItemTypes Is Nothing Then
            ' Item types load a main collection first and then any extra entries appended one by
            ' one.
            Me.mlvwItemTypes.Load(Me.TabParameters.ItemTypeCollection_List)
            ' The counter runs from 1 to ItemTypes_AdditionalCount, so a count of 0 adds nothing
            ' and a count of 2 appends entries 1 and 2, each with its own colour.
            For mlngCounter As Integer = 1 To Me.TabParameters.ItemTypes_AdditionalCount
                Me.mlvwItemTypes.LoadAdd(Me.TabParameters.ItemTypes_GetAdditional(mlngCounter), Me.TabParameters.ItemTypes_GetAdditionalColor(mlngCounter))
            Next
            Me.UserControl_Admin_Generic_ItemType.Initialize(Me.mlvwItemTypes, Me.TabParameters.ItemTypes_Text, Me.TabParameters.ItemTypes_TextHeight, Me.TabParameters.ItemTypes_SummaryControl)
        End If

        Me.EndUpdateAllListviews()
    End Sub


    ''' <summary>
    ''' Notifies the list views first, then the hierarchy and explorer, then the summary controls,
    ''' all while the list views have redrawing suspended.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        Me.BeginUpdateAllListViews()

        If Not mlvwUsers Is Nothing Then mlvwUsers.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwGroups Is Nothing Then mlvwGroups.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwRoles Is Nothing Then mlvwRoles.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwBuckets Is Nothing Then mlvwBuckets.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwStatuses Is Nothing Then mlvwStatuses.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwLifecycles Is Nothing Then mlvwLifecycles.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwLinks Is Nothing Then mlvwLinks.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwValidLinks Is Nothing Then mlvwValidLinks.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not mlvwItemTypes Is Nothing Then mlvwItemTypes.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        ' These two are gated by visibility flags, not by a Nothing test, matching how
        ' PopulateControl decides whether to initialise them.
        If Me.TabParameters.ItemTypeHierarchy_Visible Then Me.ItemTypeHierarchy.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Me.TabParameters.ValidLinkExplorer_Visible Then Me.ValidLinkExplorer.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

        ' Summary controls are notified whenever they are set in TabParameters, whether or not
        ' their tab is visible or their list view was created.
        If Not Me.TabParameters.Users_SummaryControl Is Nothing Then Me.TabParameters.Users_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Groups_SummaryControl Is Nothing Then Me.TabParameters.Groups_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Roles_SummaryControl Is Nothing Then Me.TabParameters.Roles_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Buckets_SummaryControl Is Nothing Then Me.TabParameters.Buckets_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Statuses_SummaryControl Is Nothing Then Me.TabParameters.Statuses_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Lifecycles_SummaryControl Is Nothing Then Me.TabParameters.Lifecycles_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.Links_SummaryControl Is Nothing Then Me.TabParameters.Links_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.ValidLinks_SummaryControl Is Nothing Then Me.TabParameters.ValidLinks_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If Not Me.TabParameters.ItemTypes_SummaryControl Is Nothing Then Me.TabParameters.ItemTypes_SummaryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

        Me.EndUpdateAllListviews()
    End Sub

    ''' <summary>
    ''' Suspends redrawing of every created list view; each call here is matched by
    ''' EndUpdateAllListviews.
    ''' </summary>
    Private Sub BeginUpdateAllListViews()
        If Not mlvwUsers Is Nothing Then mlvwUsers.BeginUpdate()
        If Not mlvwGroups Is Nothing Then mlvwGroups.BeginUpdate()
        If Not mlvwRoles Is Nothing Then mlvwRoles.BeginUpdate()
        If Not mlvwBuckets Is Nothing Then mlvwBuckets.BeginUpdate()
        If Not mlvwStatuses Is Nothing Then mlvwStatuses.BeginUpdate()
        If Not mlvwLifecycles Is Nothing Then mlvwLifecycles.BeginUpdate()
        If Not mlvwLinks Is Nothing Then mlvwLinks.BeginUpdate()
        If Not mlvwValidLinks Is Nothing Then mlvwValidLinks.BeginUpdate()
        If Not mlvwItemTypes Is Nothing Then mlvwItemTypes.BeginUpdate()
    End Sub

    ''' <summary>
    ''' Tests the same nine fields in the same way as BeginUpdateAllListViews, so each list view
    ''' that was suspended is resumed exactly once, provided no field changes between the two calls.
    ''' </summary>
    Private Sub EndUpdateAllListviews()
        If Not mlvwUsers Is Nothing Then mlvwUsers.EndUpdate()
        If Not mlvwGroups Is Nothing Then mlvwGroups.EndUpdate()
        If Not mlvwRoles Is Nothing Then mlvwRoles.EndUpdate()
        If Not mlvwBuckets Is Nothing Then mlvwBuckets.EndUpdate()
        If Not mlvwStatuses Is Nothing Then mlvwStatuses.EndUpdate()
        If Not mlvwLifecycles Is Nothing Then mlvwLifecycles.EndUpdate()
        If Not mlvwLinks Is Nothing Then mlvwLinks.EndUpdate()
        If Not mlvwValidLinks Is Nothing Then mlvwValidLinks.EndUpdate()
        If Not mlvwItemTypes Is Nothing Then mlvwItemTypes.EndUpdate()
    End Sub

End Class
