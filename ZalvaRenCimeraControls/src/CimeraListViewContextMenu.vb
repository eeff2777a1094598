''' <summary>
''' Base for context menus over a ListView: subclasses build the menu from the selected rows, and
''' DefaultAction turns those rows into an ArrayList of their Tags before calling the list-based
''' overload with the same handled flag.
''' </summary>
Public MustInherit Class CimeraListViewContextMenu
    Inherits CimeraContextMenu

    Public MustOverride Overloads Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

    Public Overloads Sub DefaultAction(ByRef rzSelectedListViewItems As ListView.SelectedListViewItemCollection, ByRef rblnHandled As Boolean)
        Dim zList As New ArrayList
        For Each zListViewItem As ListViewItem In rzSelectedListViewItems
            zList.Add(zListViewItem.Tag)
        Next
        DefaultAction(zList, rblnHandled)
    End Sub

    Protected Sub SelectAll_MenuItem_Click_Handler(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' A SourceControl that is not a ListView makes this cast throw, and the error goes to
            ' the error display.
            For Each li As ListViewItem In DirectCast(SourceControl, ListView).Items
                li.Selected = True
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
