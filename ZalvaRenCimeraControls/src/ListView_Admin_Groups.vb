#Region " NAMESPACE IMPORTS "

Imports ZalvaRen.Cimera.Common

#End Region

''' <summary>
''' List control for groups. Each row's Tag holds its Group, and the Get functions and the
''' context menu read that Tag back. IUpdateHandler keeps the rows in step with cache changes
''' after Load.
''' </summary>
Public Class ListView_Admin_Groups
    Implements IUpdateHandler
    ' This class implements the listview object used to display Cimera groups.


#Region " EVENTS "

    ''' <summary>
    ''' Raised for any selection of one or more groups, including a single one.
    ''' </summary>
    Public Event GroupsSelected()

    ''' <summary>
    ''' Raised only when exactly one group is selected, and always just before GroupsSelected.
    ''' </summary>
    Public Event OneGroupSelected()

    ''' <summary>
    ''' Raised when the selection becomes empty and also at the end of every Load, since a
    ''' reload leaves nothing selected.
    ''' </summary>
    Public Event NoGroupSelected()

#End Region


#Region " SUBROUTINES & FUNCTIONS "


#Region " NEW() "

    Public Sub New()
        ' The standard call in VB.net to create the listview instance and its child.
        '

        ' This class is a special purpose listview which implements the forms
        ' interface with the standard groups cache. The listview form does not need
        ' to make a call to the cache NEW() in order to load the cache in the form's 
        ' LOAD routine. After the cache is initialized in NEW() the form can initialize
        '  its data in the form LOAD routine.
        '
        ' The point of this code is to encapusulate only cache/groups specific code
        ' within this form.

        ' Initialize this class.
        InitializeComponent()

        ' Set the multiselect property to FALSE.  This will be set to TRUE
        ' where "Select All" is applicable.
        Me.MultiSelect = False

    End Sub

#End Region

#Region " LOAD PROCEDURES "


#Region " LOAD LISTVIEW ROUTINE "

    ''' <summary>
    ''' Replaces all columns and rows on each call. A Nothing collection leaves the headers and
    ''' an empty list. NoGroupSelected is raised even if a selection existed before the reload.
    ''' </summary>
    Public Sub Load(ByRef rzGroups As ZalvaRen.Cimera.Common.GroupCollection)
        ' ----------------------------------------------------------------------------------
        ' Routine:  Load()
        '
        ' Description:
        '   Loads the listview with the list of Groups passed to this routine from the 
        ' hosting form, e.g. the calling form's Group cache.
        '
        ' Parameters:
        '     rzGroups:  [In] Group collection containing the Groups to 
        '       load into the listview.
        ' ----------------------------------------------------------------------------------


        Me.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Clickable
        Me.View = View.Details

        ' Clear the listview items.
        Me.Items.Clear()
        ' Columns are cleared before they are added again, so repeated Load calls do not
        ' duplicate headers.
        Me.Columns.Clear()

        ' Now refill the listview.
        ' First add the column headers.
        Me.Columns.Add("Group")
        ' The column order must match the order of SubItems in BuildListViewItem: Group,
        ' Description, Workflow, Email Notifyees, ID.
        Me.Columns.Add("Description")
        Me.Columns.Add("Workflow")
        Me.Columns.Add("Email Notifyees")
        Me.Columns.Add("ID")

        ' Set the filter.
        Me.SetFilterColumn("Group", "PM_Groups")

        ' Now add the items to the listview items collection.
        LoadList(rzGroups)

        ' Rebuild from all items.
        RebuildFromAllItems()

        ' Done here.....

        RaiseEvent NoGroupSelected()

    End Sub

#End Region

#Region " LOAD ITEMS INTO GLOBAL LIST PROCEDURE "

    ''' <summary>
    ''' Always replaces AllItems, so rows from an earlier load are dropped. Rows are keyed by
    ''' ObjectID, the same key UpdateHandler uses for Add, Update and Delete.
    ''' </summary>
    Private Sub LoadList(ByRef rzGroups As ZalvaRen.Cimera.Common.GroupCollection)
        ' ----------------------------------------------------------------------------------
        ' Routine:  LoadList()
        '
        ' Description:
        '    Called by Load() to populate the listview's AllItems collection, from which
        '    the Items collection is built.  Builds the listview item and inserts tag records
        '    for all Groups passed to this routine from the caller (e.g.; hosting form).
        '
        ' Parameters:
        '     rzGroups: [In] The Group collection to load into the listview.
        '
        ' ----------------------------------------------------------------------------------

        ' First create (New up) the AllItems collection.
        Me.AllItems = New CimeraListViewItemCollection

        ' Now run through the collection of Group records and add them
        ' to the listview's AllItems collection.
        If Not rzGroups Is Nothing Then

            ' The collection is indexed from 1 to Count here. An empty collection adds no
            ' rows.
            For liIndex As Integer = 1 To rzGroups.Count
                Dim rzGroup As Group = rzGroups(liIndex)
                ' The ObjectID key lets cache updates find this row later.
                Me.AllItems.Add(Me.BuildListViewItem(rzGroup), rzGroup.ObjectID)
            Next

        End If

        ' Done here.....


    End Sub

#End Region

#Region " BUILD LISTVIEW ITEM ROUTINE "

    Private Function BuildListViewItem(ByRef rzGroup As ZalvaRen.Cimera.Common.Group) As ListViewItem
        ' ----------------------------------------------------------------------------------
        ' Function:  BuildListViewItem()
        '
        ' Description:
        '    Called by LoadList() to build a listview item to be associated with the
        '    passed Group record in the AllItems collection.
        '
        ' Parameters:
        '     rzGroup: [In] The Group record for which to build and return a listview item.
        '
        ' ----------------------------------------------------------------------------------


        Dim lrzLVI As CimeraListViewItem = New CimeraListViewItem(rzGroup.Name)

        ' The whole Group goes in Tag. GetSelectedGroups, GetAllGroups and the context menu
        ' cast it back, so Tag must keep holding a Group.
        lrzLVI.Tag = rzGroup

        ' Only the display text is cut to 50 characters. The full description stays on the
        ' Group in Tag.
        lrzLVI.SubItemsAddTruncated(rzGroup.Description, 50)
        ' A workflow group shows "Yes" and any other shows blank, so the column can be read at
        ' a glance.
        lrzLVI.SubItems.Add(rzGroup.IsWorkflow.ToStringYesBlank())

        ' The recipient list is truncated to 50 characters the same way.
        lrzLVI.SubItemsAddTruncated(rzGroup.Notifyees.ToString, 50)

        ' ID is the last column and must stay in step with the "ID" header added in Load.
        lrzLVI.SubItems.Add(rzGroup.ObjectID)

        ' Non-workflow groups are drawn in dark blue. Workflow groups keep the default color.
        If rzGroup.IsWorkflow = False Then
            lrzLVI.ForeColor = Color.DarkBlue
        End If

        Return lrzLVI

    End Function

#End Region


#End Region


#Region " MISCELLANEOUS GroupS ROUTINES "


#Region " GroupLISTVIEW_SELECTEDINDEXCHANGED "

    Private Sub GroupListView_SelectedIndexChanged(ByVal sender As System.Object,
                                                   ByVal e As System.EventArgs) _
                                                   Handles MyBase.SelectedIndexChanged
        ' ----------------------------------------------------------------------------------
        ' Routine:  GroupListView_SelectedIndexChanged()
        '
        ' Description:
        '   Handle listview selected index changed event calls. It enables the calling routine
        ' to bind a specific event handler for when no groups are selected, one group is selected, or more than one 
        ' group are selected. This simplifies bing specific GUI related functions for specific
        ' selection states.
        ' ----------------------------------------------------------------------------------

        Try

            ' Evaluate the number of selected items and raise the appropriate event
            ' depending on the state.
            Select Case MyBase.SelectedItems.Count

                ' No selection; handlers can disable actions that need a group.
                Case 0

                    RaiseEvent NoGroupSelected()

                Case 1

                    ' On a single selection both events fire, single first, so handlers bound
                    ' only to GroupsSelected also run.
                    RaiseEvent OneGroupSelected()
                    RaiseEvent GroupsSelected()

                Case Else

                    RaiseEvent GroupsSelected()

            End Select


        Catch ex As System.Exception

            ' There was some problem, so display the exception.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns the IDs of the selected rows in selection order. With no selection the result is
    ''' empty, not Nothing.
    ''' </summary>
    Public Function GetSelectedGroupIDs() As ZalvaRen.Cimera.Common.Strings

        ' Create a new ID collection.
        Dim lrzGroupIDs As Common.Strings = New Common.Strings

        ' Loop through the listview and add all selected items to the resulting
        ' collection.
        For Each lrzLVI As ListViewItem In MyBase.SelectedItems
            lrzGroupIDs.Add(CType(lrzLVI.Tag, Group).ObjectID)
        Next

        ' Returns an ID collection.
        Return lrzGroupIDs

        ' Done here......
    End Function

    ''' <summary>
    ''' Returns the Group objects held in Tag, not copies built from the row text.
    ''' </summary>
    Public Function GetSelectedGroups() As ZalvaRen.Cimera.Common.GroupCollection

        ' Create a new Group collection.
        Dim lrzGroups As Common.GroupCollection = New Common.GroupCollection

        ' Loop through the listview and add all selected items to the resulting
        ' collection.
        For Each lrzLVI As ListViewItem In MyBase.SelectedItems
            lrzGroups.Add(CType(lrzLVI.Tag, Group))
        Next

        ' Returns an Group collection.
        Return lrzGroups

        ' Done here......
    End Function

    ''' <summary>
    ''' Reads Items, not AllItems, so the result holds only the rows currently in Items.
    ''' </summary>
    Public Function GetAllGroupIDs() As ZalvaRen.Cimera.Common.KeyList

        ' Create a new ID collection.
        Dim lrzGroupIDs As Common.KeyList = New Common.KeyList

        ' Loop through the listview and add all items to the resulting
        ' collection.
        For Each lrzLVI As ListViewItem In MyBase.Items
            lrzGroupIDs.Add(CType(lrzLVI.Tag, Group).ObjectID)
        Next

        ' Returns an ID collection.
        Return lrzGroupIDs

        ' Done here......
    End Function

    ''' <summary>
    ''' Like GetAllGroupIDs, this covers only the rows in Items.
    ''' </summary>
    Public Function GetAllGroups() As ZalvaRen.Cimera.Common.GroupCollection

        ' Create a new Group collection.
        Dim lrzGroups As Common.GroupCollection = New Common.GroupCollection

        ' Loop through the listview and add all items to the resulting
        ' collection.
        For Each lrzLVI As ListViewItem In MyBase.Items
            lrzGroups.Add(CType(lrzLVI.Tag, Group))
        Next

        ' Returns an Group collection.
        Return lrzGroups

        ' Done here......
    End Function

#End Region

#Region " CACHE UPDATE EVENT ROUTINE "

    ''' <summary>
    ''' Any ID that is not a group is ignored, so this handler can receive every cache change.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction,
                             ByVal rstrObjID As String,
                             ByVal rzAffectedObject As CimeraObject) _
            Implements IUpdateHandler.UpdateHandler


        If CacheBase.IsGroup(rstrObjID) Then ' is group

            Select Case reAction
                Case ObjectAction.Create

                    ' Add and Update cast the affected object to Group. A new row is built the
                    ' same way as in LoadList and keyed by ObjectID.
                    AddItem(BuildListViewItem(CType(rzAffectedObject, Group)),
                            CType(rzAffectedObject, Group).ObjectID)

                Case ObjectAction.Update

                    ' The rebuilt row replaces the one stored under the same ObjectID, so
                    ' changed text, color and Tag all refresh.
                    UpdateItem(CType(rzAffectedObject, Group).ObjectID,
                               BuildListViewItem(CType(rzAffectedObject, Group)))

                Case ObjectAction.Delete

                    ' Delete uses only the ID. The affected object is not read here.
                    RemoveItem(rstrObjID)

            End Select

        End If

    End Sub

#End Region

#End Region


End Class

#Region " GROUP LISTVIEW CONTEXT MENU "

''' <summary>
''' Menu entries are found by position through MenuItemEntry. The order of Items.Add in New must
''' match that enumeration exactly, separators included.
''' </summary>
Public Class ContextMenu_Listview_Groups
    Inherits CimeraObjectListViewContextMenu
    ' This class defines the context menu for Group listviews.  It implements
    ' all of the functionality attainable via right-clicking on a Group.
    '
    ' Note Enumeration below defines the menu items.
    '

#Region " SUBS & FUNCTIONS "


#Region " NEW() "

    Public Sub New()
        ' The Menu object's constructor.
        '

        MyBase.New()


        ' Now "BuildMenu" based on context (when right-clicked)...

        ' First add all menu entries...when the base class build routine is
        ' called only display those menu items that are valid in the context
        ' it is right-clicked on....

        Me.Items.Add(New MenuItem_DisplayItem)

        ' Index 1; each Add below takes the next index in MenuItemEntry.
        Me.Items.Add(New MenuItem_UpdateItem)

        Me.Items.Add(New MenuItem_Clone)

        Me.Items.Add(New MenuItem_DeleteItem)

        Me.Items.Add(New MenuItem_DisplayHistory)

        Me.Items.Add(New MenuItem_FindUse_GroupsOwnedOrAssigned)
        Me.Items.Add(New MenuItem_FindUse_GroupsAnyUserField)

        ' Index 7, ITEM_SELECTAllItems; a plain item wired to the base handler.
        Me.Items.Add(New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))

        Me.Items.Add(New MenuItem_Validate_CacheObject)

        ' Index 9, ITEM_NEWGroup_SEP.
        Me.Items.Add(New ToolStripSeparator())

        Me.Items.Add(New MenuItem_CreateGroup)

        ' Index 11, ITEM_XML_SEP.
        Me.Items.Add(New ToolStripSeparator())

        Me.Items.Add(New MenuItem_DisplayItemXML)

        Me.Items.Add(New MenuItem_UpdateItemXML)

        Me.Items.Add(New MenuItem_CloneXML)

        ' Index 15, ITEM_CUSTOM_SEP. Its visibility follows AddCustomItemsToMenu.
        Me.Items.Add(New ToolStripSeparator())

        ' Now set the default item to be the display item.
        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAYGroup

    End Sub

#End Region

#Region " BuildMenu() "

    ''' <summary>
    ''' Runs on each right-click. The New Group entry depends only on administrator rights, so
    ''' it can show even with no selection. All other entries except the custom separator are
    ''' set only when something is selected.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        'Build the context menu based on right click selection
        Me.ClearMenu()

        ' Show the new group entry to administrators.
        Me.Items(MenuItemEntry.ITEM_NEWGroup).Visible = CimeraGlobal.gzSession.User.IsAdministrator

        ' Rebuilt on every call so actions work on this right-click's rows and not on an
        ' earlier selection.
        Me.SelectedItems = New ArrayList
        ' One system group anywhere in the selection limits update, delete and XML update for
        ' the whole selection to system users.
        Dim liIsSystem As Boolean = False
        For Each rzLVI As ListViewItem In rzSelectedListViewItems
            ' Cast to CacheObject for IsSystem. This relies on Tag holding a Group, as
            ' BuildListViewItem sets it.
            Dim rzGroup As CacheObject = CType(rzLVI.Tag, CacheObject)

            If rzGroup.IsSystem Then
                liIsSystem = True
            End If

            Me.SelectedItems.Add(rzGroup)
        Next

        ' Evaluate the selected items count.
        If Me.SelectedItems.Count > 0 Then
            ' One or more items are selected and will be operated on, so
            ' display the appropriate context menu entries based on the 
            ' selection state.


            Me.Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(Me.SourceControl, ListView).Items.Count > 1

            ' OK to display item.
            Me.Items(MenuItemEntry.ITEM_DISPLAYGroup).Visible = True

            ' OK to update items for administrators, unless a system item is
            ' selected and the user is not a system user.
            Me.Items(MenuItemEntry.ITEM_UPDATEGroup).Visible = (CimeraGlobal.gzSession.User.IsAdministrator AndAlso
                                                                 (liIsSystem = False OrElse CimeraGlobal.gzSession.User.IsSystemUser))

            ' OK to clone items for administrators.
            Me.Items(MenuItemEntry.ITEM_CLONEGroup).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            ' OK to delete items for administrators, unless a system item is
            ' selected and the user is not a system user.
            Me.Items(MenuItemEntry.ITEM_DELETEGroup).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (liIsSystem = False OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            ' OK to display history for administrators.
            Me.Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            ' Build the Find Items Owned or Assigned menu entry.
            Me.Items(MenuItemEntry.ITEM_FINDITEMSOWNEDORASSIGNED).Visible = True

            ' Build the Find Item Use by User Field menu entry.
            Me.Items(MenuItemEntry.ITEM_FINDITEMSUSERFIELDS).Visible = True

            ' This separator is set only inside the selection branch, unlike the New Group
            ' entry.
            Me.Items(MenuItemEntry.ITEM_NEWGroup_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Me.Items(MenuItemEntry.ITEM_VALIDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Me.Items(MenuItemEntry.ITEM_XML_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            ' OK to display XML item.
            Me.Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            ' OK to update XML item.
            Me.Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso
                                                             (liIsSystem = False OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            ' OK to clone XML item.
            Me.Items(MenuItemEntry.ITEM_XMLCLONE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

        End If

        ' Build the custom entries (Add On events) menu entry.
        Me.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu

    End Sub

#End Region


#End Region

#Region " MENU ENTRY SEQUENCE ENUMERATION "

    ' This enumeration enumerates the menu item indicies (starting with 0)
    ' when adding items to the menu.
    Public Enum MenuItemEntry

        ''' <summary>
        ''' These values are positions in the Items collection, counted from 0 in the order New
        ''' adds them. Inserting an entry means renumbering everything after it.
        ''' </summary>
        ITEM_DISPLAYGroup = 0
        ITEM_UPDATEGroup = 1
        ITEM_CLONEGroup = 2
        ITEM_DELETEGroup = 3
        ITEM_DISPLAYHISTORY = 4
        ITEM_FINDITEMSOWNEDORASSIGNED = 5
        ITEM_FINDITEMSUSERFIELDS = 6
        ITEM_SELECTAllItems = 7
        ITEM_VALIDATE = 8

        ''' <summary>
        ''' Separators take indexes too. Forgetting them shifts every later entry.
        ''' </summary>
        ITEM_NEWGroup_SEP = 9
        ITEM_NEWGroup = 10
        ITEM_XML_SEP = 11
        ITEM_XMLDISPLAY = 12
        ITEM_XMLUPDATE = 13
        ITEM_XMLCLONE = 14
        ITEM_CUSTOM_SEP = 15


    End Enum

#End Region

End Class

#End Region
