' Context menu for a list of QuerySymbolic items. BuildMenu shows the entries that suit the
' current selection and copies the selected rows' tags into SelectedItems. The click handlers then
' pass each stored item to the owning QuerySymbolicListView to edit or delete it, or ask the list
' view to create a new one. Errors in any handler are shown through Form_ErrorDisplay and not
' propagated.
Imports ZalvaRen.Cimera.Common

Public Class QuerySymbolicContextMenu
    Inherits CimeraObjectListViewContextMenu

#Region " Public Enumerations "

    ''' <summary>
    ''' Values are indexes into Items, so they must follow the order of the Items.Add calls in the
    ''' constructor, separator included.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_EDIT = 0
        ITEM_DELETE
        ITEM_NEW_SEP
        ITEM_NEW
    End Enum

#End Region

#Region " Private Variables "

    Private mzSymbolicListView As QuerySymbolicListView

#End Region

#Region " Constructor "

    Public Sub New(ByVal rzSymbolicListView As QuerySymbolicListView)
        mzSymbolicListView = rzSymbolicListView

        Items.Add("Edit", Nothing, AddressOf Edit_Clicked)
        Items.Add("Delete", Nothing, AddressOf Delete_Clicked)
        Items.Add(New ToolStripSeparator)
        Items.Add("New Symbolic", Nothing, AddressOf Create_Clicked)

        'Default
        DefaultItem = MenuItemEntry.ITEM_EDIT
    End Sub

#End Region

#Region " Public Overloaded Methods "

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        Me.ClearMenu()

        ' Visible is only ever set to True here, starting from whatever ClearMenu leaves. New is
        ' shown for any selection, and the other entries appear only when something is selected.
        Me.Items(MenuItemEntry.ITEM_NEW).Visible = True
        If rzSelectedListViewItems.Count > 0 Then 'selected Components
            Me.Items(MenuItemEntry.ITEM_EDIT).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Me.Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True
        End If

        'Populate list
        Me.SelectedItems = New ArrayList
        For Each ListItem As ListViewItem In rzSelectedListViewItems
            ' DirectCast throws InvalidCastException if a selected row's Tag holds anything other
            ' than a QuerySymbolic.
            Me.SelectedItems.Add(DirectCast(ListItem.Tag, QuerySymbolic))
        Next

    End Sub

#End Region

#Region " Private Methods "

    Private Sub Create_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try

            mzSymbolicListView.CreateSymbolic()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Edit_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' Works from the snapshot taken in BuildMenu, not from the list view's live selection.
            ' An exception on one item stops the remaining ones.
            For Each SelectedItem As QuerySymbolic In SelectedItems
                mzSymbolicListView.EditSymbolic(SelectedItem)
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Delete_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try

            For Each SelectedItem As QuerySymbolic In SelectedItems
                mzSymbolicListView.DeleteSymbolic(SelectedItem)
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
