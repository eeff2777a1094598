Imports ZalvaRen.Cimera.Common
Imports System.Windows.Forms

Public Class ListView_Admin_Links
Implements IUpdateHandler

#Region " Events "

    Public Event LinksSelected()
    Public Event OneLinkSelected()
    Public Event NoLinkSelected()
    Public Event DoubleClickLink()
#End Region

#Region " Constructors "

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        MultiSelect = False

    End Sub

#End Region

#Region " Public Methods "

    Public Sub Load(ByRef rzLinks As LinkCollection)

        'Clear the listview
        Items.Clear()
        ' Columns are rebuilt on every Load. Their order must match the order of subitems in
        ' BuildListViewItem.
        Columns.Clear()

        'Setup Columns
        Columns.Add("Link")
        Columns.Add("Description")
        Columns.Add("Type")
        Columns.Add("Forward Text")
        Columns.Add("Backward Text")
        Columns.Add("User Fields")
        Columns.Add("ID")


        'Set specific column names
        SetFilterColumn("Link", "PM_Link")

        'Populate the list
        LoadList(rzLinks)

        ' Items was cleared above, so what is shown comes from AllItems.
        RebuildFromAllItems()

    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadList(ByRef rzLinks As LinkCollection)

        ' Replacing AllItems drops any earlier contents, so each Load shows only the links passed
        ' in. Items are keyed by ObjectID, and the collection is read with indexes starting at 1.
        AllItems = New CimeraListViewItemCollection

        If rzLinks IsNot Nothing Then
            For i = 1 To rzLinks.Count
                Dim zLink = rzLinks(i)
                AllItems.Add(BuildListViewItem(rzLink:=zLink), zLink.ObjectID)
            Next
        End If
    End Sub

    Private Function BuildListViewItem(ByRef rzLink As Link) As ListViewItem
        Dim lvItem As New CimeraListViewItem(rzLink.Name)

        ' The Link is kept in Tag. Every Get and Select method casts Tag back to Link and relies
        ' on this.
        lvItem.Tag = rzLink

        'Add Subitems
        lvItem.SubItemsAddTruncated(rzLink.Description, 50)
        lvItem.SubItems.Add(text:=rzLink.Type.ToString.TrimStart("e"c))
        lvItem.SubItems.Add(text:=rzLink.ForwardText)
        lvItem.SubItems.Add(text:=rzLink.BackwardText)


        lvItem.SubItems.Add(text:=(rzLink.Fields.Count > 0).ToStringYesBlank)

        'Add this Link's ID
        lvItem.SubItems.Add(text:=rzLink.ObjectID)

        Return lvItem
    End Function

    Private Sub LinkListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Try
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoLinkSelected()

                ' A single selection raises OneLinkSelected first and then LinksSelected. Handlers
                ' of LinksSelected therefore also run for one link.
                Case 1
                    RaiseEvent OneLinkSelected()
                    RaiseEvent LinksSelected()

                Case Else
                    RaiseEvent LinksSelected()

            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub LinkListView_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Try
            RaiseEvent DoubleClickLink()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub SelectLinks(rzLinks As LinkCollection)

        ' Count is used as a Boolean: Nothing or an empty collection selects nothing. Items
        ' already selected are never cleared here.
        If rzLinks IsNot Nothing AndAlso rzLinks.Count Then

            Dim blnFirstOneVisible As Boolean = False

            'Now select the ones in the objects selected
            For Each lvItem As ListViewItem In Items
                For Each zLink As Link In rzLinks

                    'If we have a match...
                    If CType(lvItem.Tag, Link) Is zLink Then
                        'Select it
                        lvItem.Selected = True

                        'If this is the first one selected make sure it is visible
                        If blnFirstOneVisible = False Then
                            lvItem.EnsureVisible()
                            blnFirstOneVisible = True
                        End If
                    End If

                Next
            Next
        Else
            'Nothing to select
        End If

    End Sub

    Public Function GetSelectedLinkIDs() As Strings
        Dim aryLinks As New Strings

        For Each lvItem As ListViewItem In SelectedItems
            aryLinks.Add(CType(lvItem.Tag, Link).ObjectID)
        Next

        Return aryLinks
    End Function


    Public Function GetSelectedLinks() As LinkCollection
        Dim colLinks As New LinkCollection

        For Each lvItem As ListViewItem In SelectedItems
            colLinks.Add(CType(lvItem.Tag, Link))
        Next

        Return colLinks
    End Function

    Public Function GetAllLinkIDs() As KeyList
        Dim aryLinks As New KeyList

        For Each LvItem As ListViewItem In Items
            aryLinks.Add(CType(LvItem.Tag, Link).ObjectID)
        Next

        Return aryLinks
    End Function


    Public Function GetAllLinks() As LinkCollection
        Dim colLinks As New LinkCollection

        For Each LvItem As ListViewItem In Items
            colLinks.Add(CType(LvItem.Tag, Link))
        Next

        Return colLinks
    End Function

#End Region

    ''' <summary>
    ''' IDs that are not links are ignored. For an update the whole item is rebuilt from the new
    ''' object.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim zLnk As Link
        'If this is a Link...
        If CacheBase.IsLink(rstrObjID) Then

            Select Case reAction
                Case ObjectAction.Create
                    'We need to add the Link item.
                    zLnk = CType(rzAffectedObject, Link)
                    AddItem(BuildListViewItem(rzLink:=zLnk), zLnk.ObjectID)

                Case ObjectAction.Update
                    'We need to update the Link item.
                    zLnk = CType(rzAffectedObject, Link)
                    UpdateItem(zLnk.ObjectID, BuildListViewItem(rzLink:=zLnk))

                ' A delete uses only the ID, so rzAffectedObject is not cast here.
                Case ObjectAction.Delete
                    'We need to remove the Link item.
                    RemoveItem(rstrObjID)

            End Select
        End If
    End Sub
End Class


Public Class ContextMenu_Listview_Links
Inherits CimeraObjectListViewContextMenu

#Region " Enums "
    ''' <summary>
    ''' Each value is the position of an item added in the constructor, and BuildMenu uses it as an
    ''' index into Items. A new entry must go in the same place in both lists, or the wrong items
    ''' get shown or hidden.
    ''' </summary>
    Enum MenuItemEntry
        ITEM_DISPLAYLink
        ITEM_UPDATELink
        ITEM_CLONELink
        ITEM_DELETELink
        ITEM_DISPLAYHISTORY
        ITEM_SELECTAllItems
        ITEM_VALIDATE
        ITEM_NEWLink_SEP
        ITEM_NEWLink_ParentChild
        ITEM_NEWLink_Peer
        ITEM_XML_SEP
        ITEM_XMLDISPLAY
        ITEM_XMLUPDATE
        ITEM_XMLCLONE
        ITEM_CUSTOM_SEP
    End Enum
#End Region

#Region " Private Fields "

    ''' <summary>Flag to restrict new link type creation
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnRestrictNewLinkType As Boolean

    ''' <summary>Link type allowed when new link type creation is restricted
    ''' </summary>
    ''' <remarks></remarks>
    Private mzRestrictedLinkType As Link.LinkType

#End Region

#Region " Constructors "

    ''' <summary> Constructor that uses the parent constructor and creates the menu items.</summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Restriction is off, so the link type passed here has no effect.
        MyClass.New(rblnRestrictNewLinkType:=False, rzRestrictedLinkType:=Link.LinkType.ParentChild)
    End Sub


    ''' <summary> Constructor that uses the parent constructor, creates the menu items 
    ''' and allows to specify a restricted link type when adding a new link</summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal rblnRestrictNewLinkType As Boolean, ByVal rzRestrictedLinkType As Link.LinkType)

        'Store the restricted type allowed
        mblnRestrictNewLinkType = rblnRestrictNewLinkType
        mzRestrictedLinkType = rzRestrictedLinkType

        'Add Menu Items
        Items.Add(New MenuItem_DisplayItem)
        Items.Add(New MenuItem_UpdateItem)
        Items.Add(New MenuItem_Clone)
        Items.Add(New MenuItem_DeleteItem)
        Items.Add(New MenuItem_DisplayHistory)
        Items.Add(New ToolStripMenuItem(text:="Select All", image:=Nothing, onClick:=AddressOf SelectAll_MenuItem_Click_Handler))
        Items.Add(New MenuItem_Validate_CacheObject)
        Items.Add(New ToolStripSeparator)
        Items.Add(New MenuItem_CreateLink_ParentChild)
        Items.Add(New MenuItem_CreateLink_Peer)
        Items.Add(New ToolStripSeparator)
        Items.Add(New MenuItem_DisplayItemXML)
        Items.Add(New MenuItem_UpdateItemXML)
        Items.Add(New MenuItem_CloneXML)
        Items.Add(New ToolStripSeparator)

        'Set default item
        DefaultItem = MenuItemEntry.ITEM_DISPLAYLink

    End Sub

#End Region

#Region " Public Methods "

    Public Overrides Sub BuildMenu(rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

        'Clear the Menu
        ClearMenu()

        'Set the NewLink types visibility
        If Not mblnRestrictNewLinkType OrElse mzRestrictedLinkType = Link.LinkType.ParentChild Then
            ' This runs before the selection check, so the new link items appear even with nothing
            ' selected. When restricted, only the item matching the allowed type is set here.
            Items(MenuItemEntry.ITEM_NEWLink_ParentChild).Visible = CimeraGlobal.gzSession.User.IsAdministrator
        End If
        If Not mblnRestrictNewLinkType OrElse mzRestrictedLinkType = Link.LinkType.PeerPeer Then
            Items(MenuItemEntry.ITEM_NEWLink_Peer).Visible = CimeraGlobal.gzSession.User.IsAdministrator
        End If

        'Initialize the array
        SelectedItems = New ArrayList

        Dim IsSystem As Boolean = False

        'Add the listview items to the collection
        For Each lvItem As ListViewItem In rzSelectedListViewItems
            Dim obj As CacheObject = CType(lvItem.Tag, CacheObject)
            ' A single system object in the selection counts as the whole selection being system.
            ' Update, delete and XML update are then hidden unless the user is also a system user.
            If obj.IsSystem Then IsSystem = True
            SelectedItems.Add(obj)
        Next

        If SelectedItems.Count > 0 Then

            'Allow to select all items if there are at least 2
            Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = (CType(SourceControl, ListView).Items.Count > 1)

            'Allow XML update if the only object selected is a system object and the user is a system user or
            'if the object is not a system one.
            Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not IsSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            ' Same rule as XML update: the user must be an administrator, and for system objects
            ' also a system user.
            Items(MenuItemEntry.ITEM_UPDATELink).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not IsSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            Items(MenuItemEntry.ITEM_DELETELink).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not IsSystem OrElse CimeraGlobal.gzSession.User.IsSystemUser)

            Items(MenuItemEntry.ITEM_DISPLAYLink).Visible = True

            Items(MenuItemEntry.ITEM_CLONELink).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_NEWLink_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_VALIDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_XML_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = CimeraGlobal.gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_XMLCLONE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

        End If

        ' The separator shows only when custom items were added.
        Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

    End Sub

#End Region

End Class
