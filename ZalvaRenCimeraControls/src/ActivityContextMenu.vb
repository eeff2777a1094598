' Provides the context menu for a list of activities. The constructor adds four items, each wired
' to a handler, in the order that the MenuItemEntry values index. BuildMenu runs for a selection
' and clears the menu. Only when exactly one row is selected does it copy that row's Activity into
' SelectedItems, make items visible and set their text from the activity's primary object. Each
' handler then walks SelectedItems and opens a display, explore or history view per activity,
' showing any exception in the error dialog.
Imports ZalvaRen.Cimera.Common

Public Class ActivityContextMenu
    Inherits CimeraListViewContextMenu

    Public Enum MenuItemEntry
        ITEM_DISPLAYACTIVITY = 0 'Contex menuitem which displays the activity object detail
        ITEM_DISPLAYITEM = 1 'Contex menuitem which displays the object detail referred to by the activity object
        ITEM_EXPLORECI = 2 'Contex menuitem which displays the configuration item detail referred to by the activity object
        ITEM_HISTORYITEM = 3 'Contex menuitem which displays the history of the object referred to by the activity object
    End Enum
    '
    ' Constructor code
    '
    Public Sub New()

        Items.Add(New ToolStripMenuItem("Display Activity", Nothing, AddressOf Listview_MenuItem_DisplayActivity))
        Items.Add(New ToolStripMenuItem("Display", Nothing, AddressOf Listview_MenuItem_DisplayActivityObject))
        Items.Add(New ToolStripMenuItem("Explore", Nothing, AddressOf Listview_MenuItem_ExploreActivityCI))
        Items.Add(New ToolStripMenuItem("History", Nothing, AddressOf Listview_MenuItem_HistoryActivityObject))

        DefaultItem = MenuItemEntry.ITEM_DISPLAYACTIVITY 'Display Activity object Detail
    End Sub

    Public Overrides Sub BuildMenu(rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        ClearMenu()

        ' With zero or several rows selected, the method returns right after ClearMenu, before
        ' SelectedItems is rebuilt.
        If rzSelectedListViewItems.Count <> 1 Then Exit Sub

        Dim rzActivity = CType(rzSelectedListViewItems.Item(0).Tag, Activity)
        Dim S As String
        Dim item As ToolStripItem

        SelectedItems = New ArrayList
        For Each objListViewItem As ListViewItem In rzSelectedListViewItems
            SelectedItems.Add(objListViewItem.Tag)
        Next

        Items.Item(MenuItemEntry.ITEM_DISPLAYACTIVITY).Visible = True

        'Setup text
        S = rzActivity.PrimaryObjectID
        ' Takes the first word of the activity type text, upper-cased; when it is DELETE, the
        ' Display and Explore items are not shown, while History still is.
        Dim rzDeleteTest = Activity.ToString(rzActivity.Type).Split(" ")(0).ToUpper
        item = Nothing
        If rzDeleteTest <> "DELETE" Then
            item = Items.Item(MenuItemEntry.ITEM_DISPLAYITEM)
            ' Object IDs starting with OLK: get fixed link wording instead of a resolved object
            ' name.
            If S.StartsWith("OLK:") Then
                item.Text = "Display link details"
            Else
                item.Text = "Display " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzActivity.PrimaryObjectSpec)
            End If
            item.Visible = True

            ' Explore is offered only when the primary object ID starts with CI.
            If S.StartsWith("CI") Then
                item = Items.Item(MenuItemEntry.ITEM_EXPLORECI)
                item.Text = "Explore " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzActivity.PrimaryObjectSpec)
                item.Visible = True
            End If

        End If
        item = Items.Item(MenuItemEntry.ITEM_HISTORYITEM)
        If S.StartsWith("OLK:") Then
            item.Text = "History of link"
        Else
            item.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzActivity.PrimaryObjectSpec)
        End If
        item.Visible = True

    End Sub

    Public Sub Listview_MenuItem_DisplayActivity(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' For Each casts every entry of SelectedItems to Activity, so an entry of another type
            ' raises an exception that is caught below.
            For Each rzActivity As Activity In SelectedItems
                CimeraCommonFunctions.DisplayActivity(rzActivity.ID) 'Display the appropriate actions property sheet
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub Listview_MenuItem_DisplayActivityObject(ByVal sender As Object, ByVal e As EventArgs)
        Dim rzActivityObjectID As String
        Try
            For Each rzActivity As Activity In SelectedItems
                rzActivityObjectID = rzActivity.PrimaryObjectID
                ' Along with the object ID, a new context list built around this menu is passed.
                CimeraCommonFunctions.DisplayCimeraObject(rzActivityObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub Listview_MenuItem_HistoryActivityObject(ByVal sender As Object, ByVal e As EventArgs)
        Dim rzActivityObjectID As String

        Try
            For Each rzActivity As Activity In SelectedItems
                rzActivityObjectID = rzActivity.PrimaryObjectID
                CimeraCommonFunctions.DisplayActionHistory(rzActivityObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Each activity's primary object ID is handed to ExploreCI; BuildMenu makes this item visible
    ''' only for IDs starting with CI.
    ''' </summary>
    Public Sub Listview_MenuItem_ExploreActivityCI(ByVal sender As Object, ByVal e As EventArgs)
        Try
            For Each rzActivity As Activity In SelectedItems
                CimeraCommonFunctions.ExploreCI(rzActivity.PrimaryObjectID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
