Option Strict On
Option Explicit On
Public Class ContextMenu_Listview_ValidLinkKeys
    Inherits Controls.CimeraObjectListViewContextMenu

#Region " ENUMS "
    Public Enum MenuItemEntry
        ITEM_DISPLAYValidLink
        ITEM_UPDATEValidLink
        ITEM_CLONEValidLink
        ITEM_DELETEValidLink
        ITEM_DISPLAYHISTORY
        ITEM_FINDITEMS
        ITEM_SELECTAllItems
        ITEM_VALIDATE
        ITEM_XML_SEP
        ITEM_XMLDISPLAY
        ITEM_XMLUPDATE
        ITEM_XMLCLONE
        ITEM_CUSTOM_SEP
    End Enum
#End Region
    Public Sub New()

        MyBase.New()

        ' ******************************************************************
        ' NOTE: Be sure to add the menu items in the Enumeration order.
        ' 
        ' To modify Menu Entries change the Enumeration & adjust the .Items.Add
        ' ******************************************************************

        Me.Items.Add(New Controls.MenuItem_DisplayItem())
        Me.Items.Add(New Controls.MenuItem_UpdateItem())
        Me.Items.Add(New Controls.MenuItem_Clone())
        Me.Items.Add(New Controls.MenuItem_DeleteItem())
        Me.Items.Add(New Controls.MenuItem_DisplayHistory())
        Me.Items.Add(New Controls.MenuItem_FindUse_ValidLink())
        Me.Items.Add(New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))
        Me.Items.Add(New Controls.MenuItem_Validate_CacheObject())

        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator())
        Me.Items.Add(New Controls.MenuItem_DisplayItemXML())
        Me.Items.Add(New Controls.MenuItem_UpdateItemXML())
        Me.Items.Add(New Controls.MenuItem_CloneXML())
        Me.Items.Add(New System.Windows.Forms.ToolStripSeparator())

        DefaultItem = MenuItemEntry.ITEM_DISPLAYValidLink

    End Sub
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        ClearMenu()
        SelectedItems = New ArrayList
        Dim blnAnySystem As Boolean = False

        ' This sub takes the open listview and sets enable= on or off for each valid link menu item (based on the current users access rights)
        For Each rzListViewItem As ListViewItem In rzSelectedListViewItems
            Dim rzCacheObject As Common.CacheObject = CType(rzListViewItem.Tag, Common.CacheObject)
            If rzCacheObject.IsSystem Then blnAnySystem = True
            SelectedItems.Add(rzCacheObject)
        Next

        If SelectedItems.Count > 0 Then
            Me.Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(MyBase.SourceControl, System.Windows.Forms.ListView).Items.Count > 1
            Me.Items(MenuItemEntry.ITEM_DISPLAYValidLink).Visible = True
            Me.Items(MenuItemEntry.ITEM_UPDATEValidLink).Visible = True
            Me.Items(MenuItemEntry.ITEM_CLONEValidLink).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETEValidLink).Visible = True
            Me.Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = True
            Me.Items(MenuItemEntry.ITEM_FINDITEMS).Visible = True
            Me.Items(MenuItemEntry.ITEM_XML_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
            Me.Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = CimeraGlobal.gzSession.User.IsAdministrator
            Me.Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (blnAnySystem = False OrElse CimeraGlobal.gzSession.User.IsSystemUser)
            Me.Items(MenuItemEntry.ITEM_XMLCLONE).Visible = CimeraGlobal.gzSession.User.IsAdministrator
            Me.Items(MenuItemEntry.ITEM_VALIDATE).Visible = True
        End If
        ' This part of the sub adds any customItems defined in the user settings or application layout file
        Me.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu()
    End Sub
End Class
