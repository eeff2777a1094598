' Context menu for a single valid link on the explorer canvas, offering display, edit and delete.
' Edit and delete appear only to administrators, and for system links only to system users.
' DefaultAction wraps the link in a one-element list for the base class.
Imports ZalvaRen.Cimera.Common

Public Class ContextMenu_ValidLinkExplorer_ValidLink
    Inherits CimeraContextMenu

    Private mblnReadOnly As Boolean

    ''' <summary>
    ''' Implicit values 0, 1 and 2 follow the order in which the constructor adds the entries.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_DISPLAY
        ITEM_EDIT
        ITEM_DELETE
    End Enum
    Public Sub New()
        Items.Add(New MenuItem_DisplayItem)
        Items.Add(New MenuItem_UpdateItem)
        Items.Add(New MenuItem_DeleteItem)

        DefaultItem = MenuItemEntry.ITEM_DISPLAY
    End Sub

    Public Sub BuildMenu(rSelectedValidLink As ValidLink)
        ClearMenu()
        SelectedItems = New ArrayList
        SelectedItems.Add(rSelectedValidLink)

        Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
        Items(MenuItemEntry.ITEM_EDIT).Visible = (gzSession.User.IsAdministrator AndAlso (Not rSelectedValidLink.IsSystem OrElse gzSession.User.IsSystemUser))
        Items(MenuItemEntry.ITEM_DELETE).Visible = (gzSession.User.IsAdministrator AndAlso (Not rSelectedValidLink.IsSystem OrElse gzSession.User.IsSystemUser))
    End Sub
    ''' <summary>
    ''' The base DefaultAction takes a list, so the single link is wrapped before being passed on;
    ''' rblnHandled reports back whether it acted.
    ''' </summary>
    Public Sub DefaultAction(rSelectedValidLink As ValidLink, ByRef rblnHandled As Boolean)
        Dim lselectedItems As New ArrayList
        lselectedItems.Add(rSelectedValidLink)

        MyBase.DefaultAction(lselectedItems, rblnHandled)
    End Sub

End Class
