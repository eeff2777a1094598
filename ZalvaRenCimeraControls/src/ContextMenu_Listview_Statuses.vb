''' <summary>
''' Builds the right-click menu for a list of statuses. The constructor adds a fixed sequence of
''' fifteen entries, and BuildMenu, called with the current selection, shows or hides each one. The
''' MenuItemEntry values are used as indexes into Items, so the enum order must match the order of
''' the Items.Add calls. BuildMenu copies each selected row's Tag into SelectedItems. It then sets
''' visibility from the session user's administrator and system-user flags and from whether any
''' selected object is a system one.
''' </summary>
Public Class ContextMenu_Listview_Statuses
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is the position of an entry in Items. The values from ITEM_XML_SEP onward take
    ''' the implicit numbers 10 to 14, matching the separator, the three XML entries and the last
    ''' separator added in New.
    ''' </summary>
    Public Enum MenuItemEntry As Integer
        ITEM_DISPLAYStatus = 0
        ITEM_UPDATEStatus = 1
        ITEM_CLONEStatus = 2
        ITEM_DELETEStatus = 3
        ITEM_DISPLAYHISTORY = 4
        ITEM_FINDITEMS = 5
        ITEM_SELECTAllItems = 6
        ITEM_VALIDATE = 7
        ITEM_NEWStatus_SEP = 8
        ITEM_NEWStatus = 9
        ITEM_XML_SEP
        ITEM_XMLDISPLAY
        ITEM_XMLUPDATE
        ITEM_XMLCLONE
        ITEM_CUSTOM_SEP
    End Enum

    '=========================================================================
    ' New
    '=========================================================================
    Public Sub New()
        MyBase.New

        Me.Items.Add(New MenuItem_DisplayItem())
        Me.Items.Add(New MenuItem_UpdateItem())
        Me.Items.Add(New MenuItem_Clone())
        Me.Items.Add(New MenuItem_DeleteItem())
        Me.Items.Add(New MenuItem_DisplayHistory())
        Me.Items.Add(New MenuItem_FindUse_Status())
        Me.Items.Add(New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))
        Me.Items.Add(New MenuItem_Validate_CacheObject)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_CreateStatus)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_DisplayItemXML())
        Me.Items.Add(New MenuItem_UpdateItemXML())
        Me.Items.Add(New MenuItem_CloneXML())
        Me.Items.Add(New ToolStripSeparator)
        DefaultItem = MenuItemEntry.ITEM_DISPLAYStatus

    End Sub

    '=========================================================================
    ' BuildMenu
    '=========================================================================
    Public Overrides Sub BuildMenu (rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

        MyBase.ClearMenu()

        ' The create entry depends only on the user, so its visibility is set before the selection
        ' is read, whether or not anything is selected.
        Items(MenuItemEntry.ITEM_NEWStatus).Visible = gzSession.User.IsAdministrator

        Me.SelectedItems = New ArrayList

        Dim lblnSystemDefaultSelected As Boolean = False
        ' Each row's Tag must hold a Common.CacheObject. A single system object anywhere in the
        ' selection sets the flag for the whole menu.
        For Each lzListViewItem As ListViewItem In rzSelectedListViewItems
            Dim lzStatus As Common.CacheObject = DirectCast(lzListViewItem.Tag, Common.CacheObject)
            If lzStatus.IsSystem Then lblnSystemDefaultSelected = True
            Me.SelectedItems.Add(lzStatus)
        Next

        If Me.SelectedItems.Count > 0 Then
            ' Select All is offered only when the source ListView holds at least two rows in
            ' total, selected or not.
            Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = DirectCast(MyBase.SourceControl, ListView).Items.Count > 1
            Items(MenuItemEntry.ITEM_DISPLAYStatus).Visible = True
            ' For example, an administrator who is not a system user and has selected one system
            ' object gets False here, and also for delete and XML update, while clone, history and
            ' XML display stay visible.
            Items(MenuItemEntry.ITEM_UPDATEStatus).Visible = gzSession.User.IsAdministrator AndAlso (Not lblnSystemDefaultSelected OrElse gzSession.User.IsSystemUser)
            Items(MenuItemEntry.ITEM_CLONEStatus).Visible = gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_DELETEStatus).Visible = gzSession.User.IsAdministrator AndAlso (Not lblnSystemDefaultSelected OrElse gzSession.User.IsSystemUser)
            Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_FINDITEMS).Visible = True      
            Items(MenuItemEntry.ITEM_NEWStatus_SEP).Visible = gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_VALIDATE).Visible = gzSession.User.IsAdministrator

            Items(MenuItemEntry.ITEM_XML_SEP).Visible = gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = gzSession.User.IsAdministrator AndAlso (Not lblnSystemDefaultSelected OrElse gzSession.User.IsSystemUser)
            Items(MenuItemEntry.ITEM_XMLCLONE).Visible = gzSession.User.IsAdministrator

        End If

        ' The return value of AddCustomItemsToMenu alone decides whether the final separator
        ' shows.
        Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()
        
    End Sub

End Class
