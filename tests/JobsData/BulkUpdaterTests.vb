Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>Bulk update of assignee: Form_BulkUpdater on two selected items.</summary>
Public Class BulkUpdaterTests
    Inherits DataJobsTest

    ''' <summary>
    ''' Logs on, loads the two Server items, runs an assignee bulk update on both, and checks that
    ''' every listed row reports success and that CI:2 holds the chosen entry's data value.
    ''' </summary>
    <Fact>
    Public Sub AssigneeOfEverySelectedItemChanges()
        LogOn()
        Dim lzCIs As LiveObjects = LoadServers()
        ' BulkUpdateCIs must leave exactly one Form_BulkUpdater open, because Single throws if
        ' there is none or more than one.
        CimeraCommonFunctions.BulkUpdateCIs(Form_BulkUpdater.Mode.Assignee, lzCIs)
        Dim lzForm As Form_BulkUpdater = Application.OpenForms.OfType(Of Form_BulkUpdater).Single
        AnswerMessageBox("OK")
        Dim lzCombo = Part(Of UserControl_SelectGroupUser)(lzForm, "uscGroupUser").GroupUserCombo
        ' Single picks the combo entry with this display text and throws unless exactly one entry
        ' in the loaded data matches it.
        lzCombo.SelectedItem = lzCombo.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Support / John Doe")
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdOK").PerformClick()
        ' Column 1 of each list row holds that item's outcome, and Assert.All requires success on
        ' every selected item, not only the first.
        Assert.All(Part(Of ListView)(lzForm, "lvwItems").Items.Cast(Of ListViewItem), Sub(i) Assert.Equal("Updated successfully", i.SubItems(1).Text))
        ' The stored assignee must equal the chosen entry's DataValue, not the text the combo
        ' displays.
        Assert.Equal(lzCombo.SelectedItem.DataValue, ReadCI("CI:2").Fields("FLD:O$CIASSIGNEE").Value)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Creates bucket BKT:PROD, reaches the bulk update through the list's context menu instead of
    ''' a direct call, and checks that CI:2 moves into that bucket.
    ''' </summary>
    <Fact>
    Public Sub BucketOfSeveralServersMovesToASecondBucket()
        OpenMain()
        Dim lzErr As New ErrorInfo
        ' The bucket has ID BKT:PROD and display name Prod; the combo below finds it by the name,
        ' and the final check compares the ID.
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:PROD", "Prod", "", New KeyList("TYP:SERVER"), 0), Nothing, lzErr))
        Dim lzList As New ListView
        ' The list gets a window handle before its items are selected, as it would have when shown
        ' on a form.
        lzList.CreateControl()
        For Each lzCI As CIObject In LoadServers()
            ' Each item's Tag carries its CIObject and each item is selected, so BuildMenu sees
            ' both servers as the selection.
            lzList.Items.Add(lzCI.ToString).Tag = lzCI
            lzList.Items(lzList.Items.Count - 1).Selected = True
        Next
        Dim lzMenu As New CIListViewContextMenu With {.Content = CIListViewContextMenu.ContentType.CI, .CIItemTypeID = "TYP:SERVER"}
        lzMenu.BuildMenu(lzList.SelectedItems)
        lzMenu.Show(gzMainForm, Point.Empty)
        Dim lzBulk As ToolStripMenuItem = lzMenu.Items(CIListViewContextMenu.MenuItemEntry.ITEM_BULKUPDATE_SUBMENU)
        lzBulk.ShowDropDown()
        ' OfType with Single requires exactly one bucket entry in the bulk-update submenu.
        lzBulk.DropDownItems.OfType(Of MenuItem_BulkUpdate_Bucket).Single.PerformClick()
        Dim lzForm As Form_BulkUpdater = Application.OpenForms.OfType(Of Form_BulkUpdater).Single
        AnswerMessageBox("OK")
        Dim lzCombo = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboNewBucket")
        lzCombo.SelectedItem = lzCombo.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Prod")
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdOK").PerformClick()
        ' The field holds the bucket's ID, while the form chose the bucket by its display name.
        Assert.Equal("BKT:PROD", ReadCI("CI:2").Fields("FLD:O$CIBUCKET").Value)
        Assert.Empty(ErrorsShown)
    End Sub
End Class
