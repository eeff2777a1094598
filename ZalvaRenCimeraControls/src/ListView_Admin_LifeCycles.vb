' Shows life cycles in a single-select list view with four columns: name, shortened description,
' initial status name and ID. Load rebuilds the columns and fills AllItems from a collection keyed
' by ObjectID, then redraws through the current filter. Selection changes and double clicks are
' passed on as events with no parameters, so callers read the selected or displayed life cycles
' back from each row's Tag. UpdateHandler keeps the rows in step with create, update and delete
' notifications. The context menu class shows or hides its entries by selection and user rights,
' and its Items order must match its MenuItemEntry enum.
Imports ZalvaRen.Cimera.Common

Partial Public Class ListView_Admin_LifeCycles
  Inherits CimeraListView
  Implements IUpdateHandler

#Region "Events"

  Public Event LifeCyclesSelected()
  Public Event NoLifeCycleSelected()
  Public Event OneLifeCycleSelected()
  Public Event LifeCycleUpdated()
  Public Event DoubleClickLifeCycle()

#End Region

#Region "Constructors"

  Public Sub New()
    InitializeComponent()
    ' While this is False, selecting several rows in code leaves only the last one selected, so
    ' SelectLifeCycles ends with at most one selected row.
    MultiSelect = False
  End Sub

#End Region

#Region "Manage ListView"

  Public Sub Load(ByRef rzLifeCycles As LifeCycleCollection)

    'Clear everything, reload columns and filter, and then call LoadList to add items
    Items.Clear()
    ' Columns are cleared before they are added again so that repeated Load calls do not pile up
    ' duplicate columns.
    Columns.Clear()

    Columns.Add("Lifecycle")
    Columns.Add("Description")
    Columns.Add("Initial Status")
    ' The order of these columns must match the order in which BuildListViewItem adds sub items.
    Columns.Add("ID")

    SetFilterColumn("Lifecycle", "PM_Lifecycle")

    'Build the list from passed in collection
    LoadList(rzLifeCycles)

    'Display the list according to the current filter criteria
    RebuildFromAllItems()

  End Sub

  ''' <summary>
  ''' AllItems is replaced even when the input is Nothing, so Load(Nothing) produces an empty list
  ''' rather than leaving stale rows.
  ''' </summary>
  Private Sub LoadList(ByRef rzLifeCycles As LifeCycleCollection)

    AllItems = New CimeraListViewItemCollection

    'If a null collection was passed in, nothing to do
    If rzLifeCycles Is Nothing Then Exit Sub

    ' The collection is indexed from 1 to Count. An empty collection adds nothing.
    For i As Integer = 1 To rzLifeCycles.Count
      Dim oLifeCycle As LifeCycle = rzLifeCycles(i)
      ' Each row is keyed by ObjectID, and UpdateHandler later uses that same key to update or
      ' remove the row.
      AllItems.Add(BuildListViewItem(oLifeCycle), oLifeCycle.ObjectID)
    Next

  End Sub

  Private Function BuildListViewItem(ByRef rzLifeCycle As LifeCycle) As ListViewItem

    Dim ls As New CimeraListViewItem(rzLifeCycle.Name)
    ' The Tag holds the LifeCycle instance itself, and the Get methods and SelectLifeCycles read
    ' it back from there.
    ls.Tag = rzLifeCycle
    ls.SubItemsAddTruncated(rzLifeCycle.Description, 50)
    ' The status name comes from the session cache through InitialStatusObjectId, so that status
    ' must be present in the cache when the row is built.
    ls.SubItems.Add(CimeraGlobal.gzSession.Cache.Statuses(rzLifeCycle.InitialStatusObjectId).Name)
    ls.SubItems.Add(rzLifeCycle.ObjectID)

    Return ls
  End Function

  Private Sub LifeCycleListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged

    Try
      ' One selection raises OneLifeCycleSelected followed by LifeCyclesSelected, so
      ' LifeCyclesSelected handlers run for any non-empty selection. With three rows selected,
      ' only LifeCyclesSelected is raised.
      Select Case SelectedItems.Count
        Case 0
          RaiseEvent NoLifeCycleSelected()
        Case 1
          RaiseEvent OneLifeCycleSelected()
          RaiseEvent LifeCyclesSelected()
        Case Else
          RaiseEvent LifeCyclesSelected()
      End Select
    Catch ex As Exception
      ' Exceptions thrown by event handlers are shown in the error dialog instead of escaping the
      ' WinForms event.
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try

  End Sub


  Private Sub LifeCycleListView_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
    Try
      RaiseEvent DoubleClickLifeCycle()
    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub

  ''' <summary>
  ''' Does nothing for Nothing or an empty collection. Every shown row is compared with every given
  ''' life cycle, so the cost is rows times life cycles.
  ''' </summary>
  Public Sub SelectLifeCycles(rzLifeCycles As LifeCycleCollection)

    If rzLifeCycles Is Nothing OrElse rzLifeCycles.Count = 0 Then Exit Sub

    Dim bFirst As Boolean = False

    For Each oListViewItem As ListViewItem In Items
      For Each oLifeCycle As LifeCycle In rzLifeCycles
        ' The comparison is by reference, so a separate LifeCycle object with the same ObjectID
        ' does not match. Only instances that are the same objects stored in Tags are selected.
        If CType(oListViewItem.Tag, LifeCycle) Is oLifeCycle Then
          oListViewItem.Selected = True

          ' Only the first matching row is scrolled into view.
          If Not bFirst Then
            oListViewItem.EnsureVisible()
            bFirst = True
          End If

        End If
      Next
    Next

  End Sub


  Public Function GetSelectedLifeCycleIDs() As ZalvaRen.Cimera.Common.Strings

    Dim szLifeCycleIDs As New ZalvaRen.Cimera.Common.Strings

    ' IDs are collected from the selected rows in the order of SelectedItems.
    For Each lsItem As ListViewItem In SelectedItems
      szLifeCycleIDs.Add(CType(lsItem.Tag, LifeCycle).ObjectID)
    Next

    Return szLifeCycleIDs

  End Function

  Public Function GetSelectedLifeCycles() As LifeCycleCollection

    Dim rzLifeCycles As New LifeCycleCollection

    For Each oItem As ListViewItem In SelectedItems
      rzLifeCycles.Add(CType(oItem.Tag, LifeCycle))
    Next

    Return rzLifeCycles

  End Function

  Public Function GetAllLifeCycleIDs() As KeyList

    Dim szLifeCycleIDs As New KeyList

    ' This reads Items, which are the rows currently shown, not AllItems, so rows hidden by the
    ' filter are left out. GetAllLifeCycles works the same way.
    For Each lsItem As ListViewItem In Items
      szLifeCycleIDs.Add(CType(lsItem.Tag, LifeCycle).ObjectID)
    Next

    Return szLifeCycleIDs

  End Function

  Public Function GetAllLifeCycles() As LifeCycleCollection

    Dim rzLifeCycles As New LifeCycleCollection

    For Each oItem As ListViewItem In Items
      rzLifeCycles.Add(CType(oItem.Tag, LifeCycle))
    Next

    Return rzLifeCycles

  End Function

#End Region
#Region "IUpdateHandler"

  Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    ' Notifications for IDs that are not life cycles are ignored, and so are actions other than
    ' the three handled below.
    If CacheBase.IsLifeCycle(rstrObjID) Then

      Select Case reAction

        Case ObjectAction.Create
          Dim oLifeCycle As LifeCycle = CType(rzAffectedObject, LifeCycle)
          ' For Create and Update, the row is rebuilt from the affected object. Delete needs only
          ' the ID.
          AddItem(BuildListViewItem(oLifeCycle), oLifeCycle.ObjectID)

        Case ObjectAction.Update
          Dim oLifeCycle As LifeCycle = CType(rzAffectedObject, LifeCycle)
          UpdateItem(oLifeCycle.ObjectID, BuildListViewItem(oLifeCycle))

        Case ObjectAction.Delete
          RemoveItem(rstrObjID)

      End Select


    End If


  End Sub


#End Region


End Class

Public Class ContextMenu_Listview_LifeCycles
  Inherits CimeraObjectListViewContextMenu

  ''' <summary>
  ''' Each value is used as an index into Items, so the order here must match the order of Items.Add
  ''' in the constructor. Custom items go after ITEM_CUSTOM_SEP.
  ''' </summary>
  Public Enum MenuItemEntry
    ITEM_DISPLAYLifeCycle      'Display lifecycle
    ITEM_UPDATELifeCycle       'Lifecycle editing
    ITEM_CLONELifeCycle
    ITEM_DELETELifeCycle
    ITEM_DISPLAYHISTORY        'Display history on selected item
    ITEM_SELECTAllItems        'Select all items in the listview
    ITEM_VALIDATE              'Validate the cached object
    ITEM_NEWLifeCycle_SEP      'Separator
    ITEM_NEWLifeCycle          'Create New Lifecycle
    ITEM_XML_SEP               'Separator
    ITEM_XMLDISPLAY            'Display lifecycle XML Definition
    ITEM_XMLUPDATE             'Update Lifecycle XML Definition
    ITEM_XMLCLONE              'Clone Lifecycle XML Definition
    ITEM_CUSTOM_SEP            'Separator
    'Custom items are added after this point as needed.
  End Enum

  Public Sub New()
    Items.Add(New MenuItem_DisplayItem)          'ITEM_DISPLAYLIFECYCLE
    Items.Add(New MenuItem_UpdateItem)           'ITEM_UPDATELIFECYCLE
    Items.Add(New MenuItem_Clone)                'ITEM_CLONELIFECYCLE
    Items.Add(New MenuItem_DeleteItem)           'ITEM_DELETELIFECYCLE
    Items.Add(New MenuItem_DisplayHistory)       'ITEM_DISPLAYHISTORY
    ' Select All is built inline and wired to SelectAll_MenuItem_Click_Handler.
    Items.Add(New System.Windows.Forms.ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler)) 'ITEM_SELECTALLITEMS
    Items.Add(New MenuItem_Validate_CacheObject) 'ITEM_VALIDATE
    Items.Add(New System.Windows.Forms.ToolStripSeparator)  'ITEM_NEWLIFECYCLE_SEP
    Items.Add(New MenuItem_CreateLifeCycle)     'ITEM_NEWLIFECYCLE
    Items.Add(New System.Windows.Forms.ToolStripSeparator)  'ITEM_XML_SEP
    Items.Add(New MenuItem_DisplayItemXML)       'ITEM_XMLDISPLAY
    Items.Add(New MenuItem_UpdateItemXML)        'ITEM_XMLUPDATE
    Items.Add(New MenuItem_CloneXML)             'ITEM_XMLCLONE
    Items.Add(New System.Windows.Forms.ToolStripSeparator)  'ITEM_CUSTOM_SEP
    DefaultItem = MenuItemEntry.ITEM_DISPLAYLifeCycle


  End Sub

  Public Overrides Sub BuildMenu(rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
    'This is the primary routine which must be defined for each type of listview 
    'context menu.  This routine will enable/disable item menu items based on 
    'selected list view items.

    Dim SelectedLifeCYcleItemObject As CacheObject 'As stored in listview item

    ClearMenu()

    'Make the new lifecycle item visible if the user is an Admin
    Me.Items.Item(ContextMenu_Listview_LifeCycles.MenuItemEntry.ITEM_NEWLifeCycle).Visible = CimeraGlobal.gzSession.User.IsAdministrator

    'Create SelectedItems array and store the selected objects
    SelectedItems = New ArrayList
    ' bSystem becomes True if any selected object is a system object. In that case Update, Delete
    ' and XML Update are shown only to administrators who are also system users. For example, an
    ' administrator who is not a system user, with one system life cycle selected, sees Clone but
    ' not Update.
    Dim bSystem As Boolean = False
    For Each oItem As System.Windows.Forms.ListViewItem In rzSelectedListViewItems
      ' Each row's Tag is read as a CacheObject and stored in SelectedItems for the menu items to
      ' use.
      SelectedLifeCYcleItemObject = CType(oItem.Tag, CacheObject)

      If SelectedLifeCYcleItemObject.IsSystem() Then
        bSystem = True
      End If

      SelectedItems.Add(SelectedLifeCYcleItemObject)
    Next

    ' With nothing selected, this block is skipped, and only the New Lifecycle entry and the
    ' custom separator are set in this method.
    If SelectedItems.Count > 0 Then
      ' Select All is shown only when the source list has more than one row.
      Items.Item(MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(SourceControl, System.Windows.Forms.ListView).Items.Count > 1
      Items.Item(MenuItemEntry.ITEM_DISPLAYLifeCycle).Visible = True
      Items.Item(MenuItemEntry.ITEM_UPDATELifeCycle).Visible = (CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not bSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser))
      Items.Item(MenuItemEntry.ITEM_CLONELifeCycle).Visible = CimeraGlobal.gzSession.User.IsAdministrator
      Items.Item(MenuItemEntry.ITEM_DELETELifeCycle).Visible = (CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not bSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser))
      Items.Item(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = CimeraGlobal.gzSession.User.IsAdministrator

      Items.Item(MenuItemEntry.ITEM_NEWLifeCycle_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
      Items.Item(ContextMenu_Listview_LifeCycles.MenuItemEntry.ITEM_VALIDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

      Items.Item(MenuItemEntry.ITEM_XML_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
      Items.Item(MenuItemEntry.ITEM_XMLDISPLAY).Visible = CimeraGlobal.gzSession.User.IsAdministrator
      Items.Item(MenuItemEntry.ITEM_XMLUPDATE).Visible = (CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not bSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser))
      Items.Item(MenuItemEntry.ITEM_XMLCLONE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

    End If

    ' The custom separator is shown only when AddCustomItemsToMenu returns True.
    Items.Item(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()
  End Sub


End Class
