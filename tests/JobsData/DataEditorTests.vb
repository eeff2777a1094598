Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports Infragistics.Win.UltraWinGrid

''' <summary>The data editor: a grid of the selected items; an edited cell is saved by Update.</summary>
Public Class DataEditorTests
    Inherits DataJobsTest

    ''' <summary>Opens the data editor on the items, as Data ▸ Data Editor does, and gives the row of CI:2.</summary>
    Private Function OpenEditor(ByVal rzCIs As IEnumerable, ByRef rzForm As Form_DataEditor) As UltraGridRow
        ' Copies the given items into the CimeraObjects collection that Form_DataEditor.Display
        ' takes.
        Dim lzObjects As New CimeraObjects
        For Each lzCI As CIObject In rzCIs
            lzObjects.Add(lzCI)
        Next
        Form_DataEditor.Display(lzObjects)
        ' The form is passed back ByRef so callers can press its buttons; the function result
        ' itself is the grid row.
        rzForm = Application.OpenForms.OfType(Of Form_DataEditor).Single
        ' The row is found by the text of its object-ID cell, so this works whatever the row
        ' order, but it throws unless exactly one row shows CI:2.
        Return Part(Of UltraGrid)(rzForm, "UltraGrid1").Rows.Cast(Of UltraGridRow).Single(Function(r) r.Cells("FLD:A$CIOBJID").Text = "CI:2")
    End Function

    ''' <summary>
    ''' Renames CI:2 in the grid, presses Update, and checks that the stored item has the new name
    ''' and that the form was closed.
    ''' </summary>
    <Fact>
    Public Sub EditedCellIsSavedToItsItem()
        LogOn()
        Dim lzForm As Form_DataEditor = Nothing
        Dim lzRow As UltraGridRow = OpenEditor(LoadServers(), lzForm)
        ' Setting Value writes the grid cell directly without entering edit mode.
        lzRow.Cells("FLD:A$CINAME").Value = "srv-renamed"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Assert.Equal("srv-renamed", ReadCI("CI:2").Fields("FLD:A$CINAME").Value)
        Assert.True(lzForm.IsDisposed)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Builds a versionable type App, its stem APP01 and version 1.0, opens only the version in the
    ''' editor, and checks that a changed version name is saved.
    ''' </summary>
    <Fact>
    Public Sub EditedVersionNameIsSavedToItsVersion()
        LogOn()
        ' The type is built with an empty ID; its ObjectID is read only after CreateCacheObject
        ' and is then used by GetNewCI.
        Dim lzType As New ItemType("", "App", "", ItemType.CategoryType.Creatable, "TYP:$VER", Nothing, True, "LCY:$SINGLESTATE", 0)
        Dim lzStem As CIObject = Nothing, lzVersion As CIVersion = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzType, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.GetNewCI(lzType.ObjectID, "BKT:GENERAL", lzStem, lzErr))
        lzStem.Fields.SetValue(CIObject.FLD_NAME, "APP01")
        Assert.Equal(RC_OK, gzSession.CreateCI(lzStem, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.GetNewCIVersion(lzStem.ObjectID, lzVersion, False, Nothing, lzErr))
        lzVersion.CIVersionName = "1.0"
        Assert.Equal(RC_OK, gzSession.CreateCI(lzVersion, Nothing, lzErr))
        ' The version is read back by its ID, so the editor gets the stored object rather than the
        ' one built here.
        Form_DataEditor.Display(New CimeraObjects From {ReadCI(lzVersion.ObjectID)})
        Dim lzForm As Form_DataEditor = Application.OpenForms.OfType(Of Form_DataEditor).Single
        ' Rows(0) is the only row, since only the version was given to Display.
        Part(Of UltraGrid)(lzForm, "UltraGrid1").Rows(0).Cells(CIObject.FLD_VERSIONNAME).Value = "1.1"
        ' Saving a version's row failed on its missing object ID column (an unhandled error that ends the program).
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        ' ReadCI returns a CIObject, so it is cast to CIVersion to read CIVersionName.
        Assert.Equal("1.1", CType(ReadCI(lzVersion.ObjectID), CIVersion).CIVersionName)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Types a bare group name into CI:2's owner cell and expects the stored owner to be that
    ''' group's ID plus a slash, with no user part.
    ''' </summary>
    <Fact>
    Public Sub OwnerChosenFromListIsSavedToItsItem()
        LogOn()
        Dim lzForm As Form_DataEditor = Nothing
        Dim lzRow As UltraGridRow = OpenEditor(LoadServers(), lzForm)
        ' The cell shows the owner as "Support / John Doe (jdoe)"; a group name entered is read as that group (any user).
        lzRow.Cells("FLD:O$CIOWNER").Value = "Support"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        ' Single over the cached groups requires the cache to hold exactly one group, the Support
        ' group that LoadServers loaded.
        Assert.Equal(gzSession.Cache.Groups.Cast(Of Group).Single.ObjectID & "/", ReadCI("CI:2").Fields("FLD:O$CIOWNER").Value)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub OwnerHeldAsGroupAndUserIsShownByNameAndReplacedByAGroup()
        LogOn()
        LoadServers()
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate("CI:2", lzCI, lzErr))
        ' The owner as the server defaults it for a user in a workflow group, and as Bulk Update writes it.
        lzCI.Fields.SetValue("FLD:O$CIOWNER", gzSession.Cache.Groups.Cast(Of Group).Single(Function(g) g.Name = "Support").ObjectID & "/" & gzSession.Cache.Users.FindByUserid("jdoe").ObjectID)
        ' GetCIForUpdate and UpdateCI store the owner as groupID/userID.
        Assert.Equal(RC_OK, gzSession.UpdateCI(lzCI, Nothing, lzErr))
        Dim lzForm As Form_DataEditor = Nothing
        ' Both items are read again after the update so the editor shows the stored owner.
        Dim lzRow As UltraGridRow = OpenEditor({ReadCI("CI:1"), ReadCI("CI:2")}, lzForm)
        ' Text rather than Value is checked: the grid shows the pair as "group / first last
        ' (userid)".
        Assert.Equal("Support / John Doe (jdoe)", lzRow.Cells("FLD:O$CIOWNER").Text)
        lzRow.Cells("FLD:O$CIOWNER").Value = "Support"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Assert.Equal(gzSession.Cache.Groups.Cast(Of Group).Single.ObjectID & "/", ReadCI("CI:2").Fields("FLD:O$CIOWNER").Value)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' With the clipboard emptied and a name cell selected, opening the Edit menu must leave Paste
    ''' disabled.
    ''' </summary>
    <Fact>
    Public Sub EditMenuOnACellWithAnEmptyClipboardOffersNoPaste()
        LogOn()
        Dim lzForm As Form_DataEditor = Nothing
        Dim lzRow As UltraGridRow = OpenEditor(LoadServers(), lzForm)
        Clipboard.Clear()
        Part(Of UltraGrid)(lzForm, "UltraGrid1").Selected.Cells.Add(lzRow.Cells("FLD:A$CINAME"))
        Dim lzEdit As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzForm, "EditToolStripMenuItem")
        ' The drop-down is opened and then closed before Paste's Enabled state is read.
        lzEdit.ShowDropDown()
        lzEdit.HideDropDown()
        Assert.False(Part(Of ToolStripMenuItem)(lzForm, "PasteToolStripMenuItem1").Enabled)
    End Sub

    ''' <summary>
    ''' Sets CI:1's assignee from the list, then opens and leaves CI:2's assignee and owner as they
    ''' are, and checks that each cell saved only its own value.
    ''' </summary>
    <Fact>
    Public Sub ListCellsOpenedAndLeftKeepTheirOwnValues()
        LogOn()
        Dim lzForm As Form_DataEditor = Nothing
        Dim lzRow As UltraGridRow = OpenEditor(LoadServers(), lzForm)
        Dim lzGrid As UltraGrid = Part(Of UltraGrid)(lzForm, "UltraGrid1")
        ' Support / John Doe chosen as CI:1's assignee; then CI:2's empty assignee and its owner (Support / John Doe) opened and left as they are.
        For Each lzCell As UltraGridCell In {lzGrid.Rows(0).Cells("FLD:O$CIASSIGNEE"), lzRow.Cells("FLD:O$CIASSIGNEE"), lzRow.Cells("FLD:O$CIOWNER")}
            ' Each cell is made active and put into edit mode, so the grid's editing control is
            ' that cell's combo.
            lzCell.Activate()
            lzGrid.PerformAction(UltraGridAction.EnterEditMode)
            ' The editing control is reached through a DataGridView part named View and cast to
            ' ComboBox; the cast fails if the cell edits through another control.
            Dim lzCombo As ComboBox = CType(Part(Of DataGridView)(lzGrid, "View").EditingControl, ComboBox)
            ' Only the CI:1 cell gets a choice; the CI:2 cells are left as they opened, so a value
            ' carried over from the first combo would show in the asserts.
            If lzCell.Row IsNot lzRow Then lzCombo.SelectedIndex = lzCombo.FindStringExact("Support / John Doe (jdoe)")
            lzGrid.PerformAction(UltraGridAction.ExitEditMode)
        Next
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Dim lstrJdoe As String = gzSession.Cache.Users.FindByUserid("jdoe").ObjectID
        Assert.Equal(gzSession.Cache.Groups.Cast(Of Group).Single.ObjectID & "/" & lstrJdoe, ReadCI("CI:1").Fields("FLD:O$CIASSIGNEE").Value)
        ' CI:2's assignee must still read as an empty string after being opened and left.
        Assert.Equal("", ReadCI("CI:2").Fields.GetValue("FLD:O$CIASSIGNEE"))
        ' The owner keeps the groupID/userID value it was loaded with.
        Assert.Equal(gzSession.Cache.Groups.Cast(Of Group).Single.ObjectID & "/" & lstrJdoe, ReadCI("CI:2").Fields("FLD:O$CIOWNER").Value)
    End Sub
End Class
