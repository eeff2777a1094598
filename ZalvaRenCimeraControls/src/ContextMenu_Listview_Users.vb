' Builds the right-click menu for a list of users. The constructor adds a fixed set of entries
' once, and BuildMenu runs for each selection to show or hide them based on the selected rows and
' the session user's rights. Entries are reached by position, so the MenuItemEntry values act as
' indexes into Items. Most user actions appear only for administrators, and any custom entries
' follow the last separator.
Option Explicit On

Imports ZalvaRen.Cimera.Common

Public Class ContextMenu_Listview_Users
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value equals the position of its entry as added in the constructor; for example,
    ''' ITEM_NEWUSER is 11, the twelfth entry. Adding, removing or moving an entry there shifts
    ''' every later index here as well.
    ''' </summary>
    Public Enum MenuItemEntry As Integer
        ITEM_DISPLAYUSER
        ITEM_UPDATEUSER
        ITEM_DISABLEUSER
        ITEM_ENABLEUSER
        ITEM_CLONEUSER
        ITEM_SETPASSWORD
        ITEM_DISPLAYHISTORY
        ITEM_FINDITEMS
        ITEM_SELECTAllItems
        ITEM_VALIDATE
        ITEM_NEWUSER_SEP
        ITEM_NEWUSER
        ITEM_CUSTOM_SEP
    End Enum

    Public Sub New()
        MyBase.Items.Add(New MenuItem_DisplayItem)
        MyBase.Items.Add(New MenuItem_UpdateItem)
        MyBase.Items.Add(New MenuItem_Disable)
        MyBase.Items.Add(New MenuItem_Enable)
        MyBase.Items.Add(New MenuItem_Clone)
        MyBase.Items.Add(New MenuItem_SetPassword)
        MyBase.Items.Add(New MenuItem_DisplayHistory)

        MyBase.Items.Add(New MenuItem_FindUse_UsersOwnedOrAssigned)
        MyBase.Items.Add(New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))
        MyBase.Items.Add(New MenuItem_Validate_CacheObject)

        MyBase.Items.Add(New ToolStripSeparator)
        MyBase.Items.Add(New MenuItem_CreateUser)

        MyBase.Items.Add(New ToolStripSeparator)

        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAYUSER
    End Sub


    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
        ClearMenu()

        ' New User depends only on rights, so an administrator sees it even when nothing is
        ' selected.
        MyBase.Items(MenuItemEntry.ITEM_NEWUSER).Visible = gzSession.User.IsAdministrator

        SelectedItems = New ArrayList
        For Each lzItem As ListViewItem In rzSelectedListViewItems
            ' Each row's Tag must hold a CacheObject, and the first one is later also cast to
            ' User.
            SelectedItems.Add(CType(lzItem.Tag, CacheObject))
        Next

        If SelectedItems.Count > 0 Then

            ' Select All is offered only when the list holds two or more rows; with one row, the
            ' selection already covers everything.
            MyBase.Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(MyBase.SourceControl, ListView).Items.Count > 1

            MyBase.Items(MenuItemEntry.ITEM_DISPLAYUSER).Visible = True
            MyBase.Items(MenuItemEntry.ITEM_UPDATEUSER).Visible = gzSession.User.IsAdministrator
            ' Enable or Disable is chosen from the first selected user's state in the session
            ' cache, not from the row's Tag, so at most one of the two entries is made visible.
            If gzSession.Cache.Users(CType(SelectedItems.Item(0), User).ObjectID).IsEnabled = True Then
                MyBase.Items(MenuItemEntry.ITEM_DISABLEUSER).Visible = gzSession.User.IsAdministrator
            Else
                MyBase.Items(MenuItemEntry.ITEM_ENABLEUSER).Visible = gzSession.User.IsAdministrator
            End If
            MyBase.Items(MenuItemEntry.ITEM_FINDITEMS).Visible = True

            MyBase.Items(MenuItemEntry.ITEM_CLONEUSER).Visible = gzSession.User.IsAdministrator
            ' Passwords are set here only when the session does not use Windows authentication.
            MyBase.Items(MenuItemEntry.ITEM_SETPASSWORD).Visible = gzSession.User.IsAdministrator AndAlso gzSession.UseWindowsAuthentication = False
            MyBase.Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = gzSession.User.IsAdministrator

            MyBase.Items(MenuItemEntry.ITEM_NEWUSER_SEP).Visible = gzSession.User.IsAdministrator
            MyBase.Items(MenuItemEntry.ITEM_VALIDATE).Visible = gzSession.User.IsAdministrator

        End If

        ' The last separator is shown only when AddCustomItemsToMenu returns True.
        MyBase.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()
    End Sub

End Class
