' Wraps one UltraTabControl whose tabs are keyed by the names in eTabKey, and carries the settings
' a caller prepares for each tab area: a data collection, a caption text, a text height and a
' reference to that area's summary control. The list, text, height and control properties only
' hold what the caller stores. Every Visible and Selected property, and SelectTab, goes straight
' to the live tab control and looks the tab up by the enum name as a string. Selecting through
' this class is gated on visibility, so a hidden tab is never selected here. Item types also keep
' two parallel collections of extra lists and their colors, filled by ItemTypes_AddExtra and read
' back by the same 1-based index.
Imports Infragistics.Win.UltraWinTabControl
Imports ZalvaRen.Cimera.Common

Public Class TabParameters

  ''' <summary>
  ''' Tab control used by SelectTab and by every Visible and Selected property. It is set only in
  ''' the constructor and never replaced, so it must not be Nothing by the time any of those members
  ''' runs.
  ''' </summary>
  Private mzUltraTabControl As UltraTabControl

  ''' <summary>
  ''' Only stores the reference. It does not check that the control holds a tab for each eTabKey
  ''' value, so a tab key that does not match is not caught here.
  ''' </summary>
  Public Sub New(rzUltraTabControl As UltraTabControl)
    mzUltraTabControl = rzUltraTabControl
  End Sub

  'Tabs HEADER and FOOTER!!!!!!
  Enum eTabKey
    ''' <summary>
    ''' Each member's name, obtained through ToString, serves as the tab key. For example,
    ''' eTabKey.USERS.ToString gives "USERS". Renaming a member, or the key of its tab, therefore
    ''' breaks the matching Visible and Selected lookups.
    ''' </summary>
    USERS
    GROUPS
    ROLES
    BUCKETS
    STATUSES
    LIFECYCLES
    LINKS
    VALIDLINKS
    ITEMTYPES
    ITEMTYPEHIERARCHY
    VALIDLINKEXPLORER
  End Enum

  Private mstrHeaderText As String
  ''' <summary>
  ''' Header and footer heights start at 20, like each area's text height below. The class only
  ''' holds these values and hands none of them to the tab control itself.
  ''' </summary>
  Private mintHeaderHeight As Integer = 20
  Public Property Tabs_HeaderText As String
    Get
      Return mstrHeaderText
    End Get
    Set(value As String)
      mstrHeaderText = value
    End Set
  End Property
  Public Property Tabs_HeaderHeight As Integer
    Get
      Return mintHeaderHeight
    End Get
    Set(value As Integer)
      mintHeaderHeight = value
    End Set
  End Property

  Private mstrFooterText As String
  ''' <summary>
  ''' Same pattern as the header pair. The text is Nothing until a caller sets it, because no
  ''' initial value is given.
  ''' </summary>
  Private mintFooterHeight As Integer = 20
  Public Property Tabs_FooterText As String
    Get
      Return mstrFooterText
    End Get
    Set(value As String)
      mstrFooterText = value
    End Set
  End Property
  Public Property Tabs_FooterHeight As Integer
    Get
      Return mintFooterHeight
    End Get
    Set(value As Integer)
      mintFooterHeight = value
    End Set
  End Property

  ''' <summary>
  ''' Turns the enum into its tab key and selects that tab only when it is visible. For a hidden tab
  ''' the call does nothing. For example, SelectTab(eTabKey.ROLES) with the ROLES tab hidden leaves
  ''' the previous selection in place.
  ''' </summary>
  Public Sub SelectTab(ByVal reTabKey As eTabKey)
    If mzUltraTabControl.Tabs.Item(reTabKey.ToString).Visible Then _
      mzUltraTabControl.Tabs.Item(reTabKey.ToString).Selected = True
  End Sub

  'USERS
  Private mzUsersList As UserCollection
  ''' <summary>
  ''' Caption for the users area. It has no initial value, unlike the height next to it, so readers
  ''' must allow for Nothing.
  ''' </summary>
  Private mstrUsersText As String
  Private mintUsersTextHeight As Integer = 20
  Private mzUsersControl As UserControl_Admin_MemberGroupRole
  ''' <summary>
  ''' Stored as given, with no check for Nothing. Nothing in this class reads it; it is held for
  ''' whoever consumes these parameters.
  ''' </summary>
  Public Property Users_List As UserCollection
    Get
      Return mzUsersList
    End Get
    Set(value As UserCollection)
      mzUsersList = value
    End Set
  End Property
  Public Property Users_Text As String
    Get
      Return mstrUsersText
    End Get
    Set(value As String)
      mstrUsersText = value
    End Set
  End Property
  Public Property Users_TextHeight As Integer
    Get
      Return mintUsersTextHeight
    End Get
    Set(value As Integer)
      mintUsersTextHeight = value
    End Set
  End Property
  ''' <summary>
  ''' Only a reference to a summary control created elsewhere. Setting it does not add the control
  ''' to any tab.
  ''' </summary>
  Public Property Users_SummaryControl As UserControl_Admin_MemberGroupRole
    Get
      Return mzUsersControl
    End Get
    Set(value As UserControl_Admin_MemberGroupRole)
      mzUsersControl = value
    End Set
  End Property
  ''' <summary>
  ''' Not cached. Each get or set looks up the "USERS" tab in the live control, so the value
  ''' reflects changes made to that tab from anywhere.
  ''' </summary>
  Public Property Users_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.USERS.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.USERS.ToString).Visible = value
    End Set
  End Property
  ''' <summary>
  ''' The getter reports the tab's state even while it is hidden. The setter checks Users_Visible
  ''' first and silently ignores the assignment for a hidden tab. On a visible tab the value is
  ''' passed straight through.
  ''' </summary>
  Public Property Users_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.USERS.ToString).Selected
    End Get
    Set(value As Boolean)
      If Users_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.USERS.ToString).Selected = value
    End Set
  End Property

  'GROUPS
  Private mzGroupsList As GroupCollection
  Private mstrGroupsText As String
  Private mintGroupsTextHeight As Integer = 20
  Private mzGroupsControl As UserControl_Admin_Group_Summary
  Public Property Groups_List As GroupCollection
    Get
      Return mzGroupsList
    End Get
    Set(value As GroupCollection)
      mzGroupsList = value
    End Set
  End Property
  Public Property Groups_Text As String
    Get
      Return mstrGroupsText
    End Get
    Set(value As String)
      mstrGroupsText = value
    End Set
  End Property
  Public Property Groups_TextHeight As Integer
    Get
      Return mintGroupsTextHeight
    End Get
    Set(value As Integer)
      mintGroupsTextHeight = value
    End Set
  End Property

  Public Property Groups_SummaryControl As UserControl_Admin_Group_Summary
    Get
      Return mzGroupsControl
    End Get
    Set(value As UserControl_Admin_Group_Summary)
      mzGroupsControl = value
    End Set
  End Property

  ''' <summary>
  ''' Same live lookup as the users area, using the "GROUPS" key.
  ''' </summary>
  Public Property Groups_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.GROUPS.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.GROUPS.ToString).Visible = value
    End Set
  End Property
  Public Property Groups_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.GROUPS.ToString).Selected
    End Get
    Set(value As Boolean)
      ' An assignment made while the groups tab is hidden is dropped. It is not remembered and
      ' applied once the tab is shown.
      If Groups_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.GROUPS.ToString).Selected = value
    End Set
  End Property

  'ROLES
  Private mzRolesList As RoleCollection
  Private mstrRolesText As String
  Private mintRolesTextHeight As Integer = 20
  Private mzRolesControl As UserControl_Admin_Role_Summary
  Public Property Roles_List As RoleCollection
    Get
      Return mzRolesList
    End Get
    Set(value As RoleCollection)
      mzRolesList = value
    End Set
  End Property
  Public Property Roles_Text As String
    Get
      Return mstrRolesText
    End Get
    Set(value As String)
      mstrRolesText = value
    End Set
  End Property
  Public Property Roles_TextHeight As Integer
    Get
      Return mintRolesTextHeight
    End Get
    Set(value As Integer)
      mintRolesTextHeight = value
    End Set
  End Property
  Public Property Roles_SummaryControl As UserControl_Admin_Role_Summary
    Get
      Return mzRolesControl
    End Get
    Set(value As UserControl_Admin_Role_Summary)
      mzRolesControl = value
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes the "ROLES" tab directly. Making it visible later does not replay a
  ''' Roles_Selected value that was ignored while it was hidden.
  ''' </summary>
  Public Property Roles_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ROLES.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.ROLES.ToString).Visible = value
    End Set
  End Property
  Public Property Roles_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ROLES.ToString).Selected
    End Get
    Set(value As Boolean)
      If Roles_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.ROLES.ToString).Selected = value
    End Set
  End Property

  'BUCKETS
  Private mzBucketsList As BucketCollection
  Private mstrBucketsText As String
  Private mintBucketsTextHeight As Integer = 20
  Private mzBucketsControl As UserControl_Admin_Bucket_Summary

  ''' <summary>
  ''' Stored as given, like the other area lists. Only the item types area copies its input.
  ''' </summary>
  Public Property Buckets_List As BucketCollection
    Get
      Return mzBucketsList
    End Get
    Set(value As BucketCollection)
      mzBucketsList = value
    End Set
  End Property
  Public Property Buckets_Text As String
    Get
      Return mstrBucketsText
    End Get
    Set(value As String)
      mstrBucketsText = value
    End Set
  End Property
  Public Property Buckets_TextHeight As Integer
    Get
      Return mintBucketsTextHeight
    End Get
    Set(value As Integer)
      mintBucketsTextHeight = value
    End Set
  End Property
  Public Property Buckets_SummaryControl As UserControl_Admin_Bucket_Summary
    Get
      Return mzBucketsControl
    End Get
    Set(value As UserControl_Admin_Bucket_Summary)
      mzBucketsControl = value
    End Set
  End Property
  Public Property Buckets_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.BUCKETS.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.BUCKETS.ToString).Visible = value
    End Set
  End Property
  Public Property Buckets_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.BUCKETS.ToString).Selected
    End Get
    Set(value As Boolean)
      ' Hidden buckets tab: the assignment is ignored and no error is raised, so a caller that
      ' needs the tab selected should make it visible first.
      If Buckets_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.BUCKETS.ToString).Selected = value
    End Set
  End Property

  'STATUSES
  Private mzStatusesList As StatusCollection
  Private mstrStatusesText As String
  Private mintStatusesTextHeight As Integer = 20
  Private mzStatusesControl As UserControl_Admin_Status_Summary
  Public Property Statuses_List As StatusCollection
    Get
      Return mzStatusesList
    End Get
    Set(value As StatusCollection)
      mzStatusesList = value
    End Set
  End Property
  Public Property Statuses_Text As String
    Get
      Return mstrStatusesText
    End Get
    Set(value As String)
      mstrStatusesText = value
    End Set
  End Property
  Public Property Statuses_TextHeight As Integer
    Get
      Return mintStatusesTextHeight
    End Get
    Set(value As Integer)
      mintStatusesTextHeight = value
    End Set
  End Property
  Public Property Statuses_SummaryControl As UserControl_Admin_Status_Summary
    Get
      Return mzStatusesControl
    End Get
    Set(value As UserControl_Admin_Status_Summary)
      mzStatusesControl = value
    End Set
  End Property
  ''' <summary>
  ''' Live lookup under the "STATUSES" key.
  ''' </summary>
  Public Property Statuses_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.STATUSES.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.STATUSES.ToString).Visible = value
    End Set
  End Property
  Public Property Statuses_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.STATUSES.ToString).Selected
    End Get
    Set(value As Boolean)
      If Statuses_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.STATUSES.ToString).Selected = value
    End Set
  End Property

  'LIFECYCLES
  Private mzLifecyclesList As LifeCycleCollection
  Private mstrLifecyclesText As String
  Private mintLifecyclesTextHeight As Integer = 20
  Private mzLifecyclesControl As UserControl_Admin_LifeCycle_Summary
  ''' <summary>
  ''' The enum member and key are LIFECYCLES while the collection type is LifeCycleCollection. Only
  ''' the enum name matters for the tab lookup.
  ''' </summary>
  Public Property Lifecycles_List As LifeCycleCollection
    Get
      Return mzLifecyclesList
    End Get
    Set(value As LifeCycleCollection)
      mzLifecyclesList = value
    End Set
  End Property
  Public Property Lifecycles_Text As String
    Get
      Return mstrLifecyclesText
    End Get
    Set(value As String)
      mstrLifecyclesText = value
    End Set
  End Property
  Public Property Lifecycles_TextHeight As Integer
    Get
      Return mintLifecyclesTextHeight
    End Get
    Set(value As Integer)
      mintLifecyclesTextHeight = value
    End Set
  End Property

  Public Property Lifecycles_SummaryControl As UserControl_Admin_LifeCycle_Summary
    Get
      Return mzLifecyclesControl
    End Get
    Set(value As UserControl_Admin_LifeCycle_Summary)
      mzLifecyclesControl = value
    End Set
  End Property

  Public Property Lifecycles_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.LIFECYCLES.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.LIFECYCLES.ToString).Visible = value
    End Set
  End Property
  Public Property Lifecycles_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.LIFECYCLES.ToString).Selected
    End Get
    Set(value As Boolean)
      If Lifecycles_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.LIFECYCLES.ToString).Selected = value
    End Set
  End Property

  'LINKS
  Private mzLinksList As LinkCollection
  Private mstrLinksText As String
  Private mintLinksTextHeight As Integer = 20
  Private mzLinksControl As UserControl_Admin_Link_Summary
  Public Property Links_List As LinkCollection
    Get
      Return mzLinksList
    End Get
    Set(value As LinkCollection)
      mzLinksList = value
    End Set
  End Property
  Public Property Links_Text As String
    Get
      Return mstrLinksText
    End Get
    Set(value As String)
      mstrLinksText = value
    End Set
  End Property
  Public Property Links_TextHeight As Integer
    Get
      Return mintLinksTextHeight
    End Get
    Set(value As Integer)
      mintLinksTextHeight = value
    End Set
  End Property
  Public Property Links_SummaryControl As UserControl_Admin_Link_Summary
    Get
      Return mzLinksControl
    End Get
    Set(value As UserControl_Admin_Link_Summary)
      mzLinksControl = value
    End Set
  End Property
  ''' <summary>
  ''' Live lookup under the "LINKS" key.
  ''' </summary>
  Public Property Links_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.LINKS.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.LINKS.ToString).Visible = value
    End Set
  End Property
  Public Property Links_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.LINKS.ToString).Selected
    End Get
    Set(value As Boolean)
      If Links_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.LINKS.ToString).Selected = value
    End Set
  End Property

  'VALIDLINKS
  Private mzValidLinksList As ValidLinkCollection
  Private mstrValidLinksText As String
  Private mintValidLinksTextHeight As Integer = 20
  Private mzValidLinksControl As UserControl_Admin_ValidLink_Summary
  Public Property ValidLinks_List As ValidLinkCollection
    Get
      Return mzValidLinksList
    End Get
    Set(value As ValidLinkCollection)
      mzValidLinksList = value
    End Set
  End Property
  Public Property ValidLinks_Text As String
    Get
      Return mstrValidLinksText
    End Get
    Set(value As String)
      mstrValidLinksText = value
    End Set
  End Property
  Public Property ValidLinks_TextHeight As Integer
    Get
      Return mintValidLinksTextHeight
    End Get
    Set(value As Integer)
      mintValidLinksTextHeight = value
    End Set
  End Property

  Public Property ValidLinks_SummaryControl As UserControl_Admin_ValidLink_Summary
    Get
      Return mzValidLinksControl
    End Get
    Set(value As UserControl_Admin_ValidLink_Summary)
      mzValidLinksControl = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the "VALIDLINKS" key, which is separate from the "VALIDLINKEXPLORER" tab below.
  ''' </summary>
  Public Property ValidLinks_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKS.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKS.ToString).Visible = value
    End Set
  End Property
  Public Property ValidLinks_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKS.ToString).Selected
    End Get
    Set(value As Boolean)
      If ValidLinks_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKS.ToString).Selected = value
    End Set
  End Property

  ''' <summary>
  ''' The explorer tab has only visibility and selection here. This class has no list, text, height
  ''' or summary control properties for it.
  ''' </summary>
  Public Property ValidLinkExplorer_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKEXPLORER.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKEXPLORER.ToString).Visible = value
    End Set
  End Property
  Public Property ValidLinkExplorer_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKEXPLORER.ToString).Selected
    End Get
    Set(value As Boolean)
      If ValidLinkExplorer_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.VALIDLINKEXPLORER.ToString).Selected = value
    End Set
  End Property


  'ITEMTYPES
  Private mzItemTypesList As ItemTypeCollection
  ''' <summary>
  ''' Parallel to mcolItemTypesAdditionalListColors: the Nth extra list pairs with the Nth color.
  ''' Both should change only through ItemTypes_AddExtra and ItemTypes_ClearExtraItemTypes. These
  ''' are Visual Basic Collection objects, so positions start at 1.
  ''' </summary>
  Private mcolItemTypesAdditionalLists As Collection = New Collection
  Private mcolItemTypesAdditionalListColors As Collection = New Collection
  Private mstrItemTypesText As String
  Private mintItemTypesTextHeight As Integer = 20
  Private mzItemTypesControl As UserControl_Admin_ItemType_Summary
  ''' <summary>
  ''' Builds a new ItemTypeCollection by adding value's items at indices 1 through value.Count, then
  ''' replaces the stored list. A value with Count 0 gives an empty collection, while Nothing fails
  ''' on value.Count. Example: a three-item value becomes a new three-item collection, and later
  ''' additions to value do not appear here.
  ''' </summary>
  Public WriteOnly Property ItemTypes_List As ItemTypes
    Set(value As ItemTypes)
      Dim zTypeList = New ItemTypeCollection
      For intType = 1 To value.Count
        zTypeList.Add(value.Item(intType))
      Next
      mzItemTypesList = zTypeList
    End Set
  End Property
  ''' <summary>
  ''' Shares its backing field with ItemTypes_List but stores the given collection itself instead of
  ''' building a new one. It is the only way to read the item types back.
  ''' </summary>
  Public Property ItemTypeCollection_List As ItemTypeCollection
    Get
      Return mzItemTypesList
    End Get
    Set(value As ItemTypeCollection)
      mzItemTypesList = value
    End Set
  End Property
  ''' <summary>
  ''' Replaces both collections with new empty ones together, which keeps lists and colors aligned.
  ''' ItemTypes_AdditionalCount then returns 0.
  ''' </summary>
  Public Sub ItemTypes_ClearExtraItemTypes()
    mcolItemTypesAdditionalLists = New Collection
    mcolItemTypesAdditionalListColors = New Collection
  End Sub
  ''' <summary>
  ''' Appends the list and its color in the same call so their positions match. Duplicates are
  ''' accepted because Add is called without a key. Example: after clearing, two calls give a count
  ''' of 2, with the second list and its color both at index 2.
  ''' </summary>
  Public Sub ItemTypes_AddExtra(ByVal rzExtraItemTypeCollection As ItemTypeCollection, ByVal rzcolor As Color)
    mcolItemTypesAdditionalLists.Add(rzExtraItemTypeCollection)
    mcolItemTypesAdditionalListColors.Add(rzcolor)
  End Sub
  ''' <summary>
  ''' Counts only the extra lists. The color collection holds the same number as long as it changes
  ''' only through the methods above.
  ''' </summary>
  Public ReadOnly Property ItemTypes_AdditionalCount() As Integer
    Get
      Return mcolItemTypesAdditionalLists.Count
    End Get
  End Property
  ''' <summary>
  ''' rindex is 1-based and valid from 1 to ItemTypes_AdditionalCount. A value of 0, or one larger
  ''' than the count, raises an error from Collection.Item. The stored Object is converted to
  ''' ItemTypeCollection on return.
  ''' </summary>
  Public Function ItemTypes_GetAdditional(ByVal rindex As Integer) As ItemTypeCollection
    Return mcolItemTypesAdditionalLists.Item(rindex)
  End Function
  ''' <summary>
  ''' Takes the same 1-based index as ItemTypes_GetAdditional, so index 2 returns the color added
  ''' with the second extra list. The stored boxed Color is unboxed on return.
  ''' </summary>
  Public Function ItemTypes_GetAdditionalColor(ByVal rindex As Integer) As Color
    Return mcolItemTypesAdditionalListColors.Item(rindex)
  End Function

  Public Property ItemTypes_Text As String
    Get
      Return mstrItemTypesText
    End Get
    Set(value As String)
      mstrItemTypesText = value
    End Set
  End Property
  Public Property ItemTypes_TextHeight As Integer
    Get
      Return mintItemTypesTextHeight
    End Get
    Set(value As Integer)
      mintItemTypesTextHeight = value
    End Set
  End Property
  Public Property ItemTypes_SummaryControl As UserControl_Admin_ItemType_Summary
    Get
      Return mzItemTypesControl
    End Get
    Set(value As UserControl_Admin_ItemType_Summary)
      mzItemTypesControl = value
    End Set
  End Property
  ''' <summary>
  ''' Live lookup under the "ITEMTYPES" key. Hiding this tab does not clear the extra lists or
  ''' colors held above.
  ''' </summary>
  Public Property ItemTypes_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPES.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPES.ToString).Visible = value
    End Set
  End Property
  Public Property ItemTypes_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPES.ToString).Selected
    End Get
    Set(value As Boolean)
      ' Same visibility guard as the other areas: while the item types tab is hidden, the
      ' assignment is ignored.
      If ItemTypes_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPES.ToString).Selected = value
    End Set
  End Property

  Private mzItemTypeHierarchyControl As uc_ItemTypeHierarchy
  ''' <summary>
  ''' The hierarchy area has only visibility and selection here, under the "ITEMTYPEHIERARCHY" key.
  ''' </summary>
  Public Property ItemTypeHierarchy_Visible As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPEHIERARCHY.ToString).Visible
    End Get
    Set(value As Boolean)
      mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPEHIERARCHY.ToString).Visible = value
    End Set
  End Property

  ''' <summary>
  ''' The getter reads the tab's state directly. The setter applies the value only when
  ''' ItemTypeHierarchy_Visible is True.
  ''' </summary>
  Public Property ItemTypeHierarchy_Selected As Boolean
    Get
      Return mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPEHIERARCHY.ToString).Selected
    End Get
    Set(value As Boolean)
      If ItemTypeHierarchy_Visible Then mzUltraTabControl.Tabs.Item(eTabKey.ITEMTYPEHIERARCHY.ToString).Selected = value
    End Set
  End Property

  Private mzValidLinkExplorerControl As uc_ValidLinkExplorer


End Class
