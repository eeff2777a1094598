Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports Infragistics.Win.UltraWinGrid

''' <summary>The data editor (JOBS.md job 53): a grid of the selected items; an edited cell is saved by Update.</summary>
Public Class DataEditorTests
    Inherits DataJobsTest

    <Fact>
    Public Sub EditedCellIsSavedToItsItem()
        LogOn()
        Dim lzObjects As New CimeraObjects
        For Each lzCI As CIObject In LoadServers()
            lzObjects.Add(lzCI)
        Next
        Form_DataEditor.Display(lzObjects)
        Dim lzForm As Form_DataEditor = Application.OpenForms.OfType(Of Form_DataEditor).Single
        Dim lzRow As UltraGridRow = Part(Of UltraGrid)(lzForm, "UltraGrid1").Rows.Cast(Of UltraGridRow).Single(Function(r) r.Cells("FLD:A$CIOBJID").Text = "CI:2")
        lzRow.Cells("FLD:A$CINAME").Value = "srv-renamed"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Assert.Equal("srv-renamed", ReadCI("CI:2").Fields("FLD:A$CINAME").Value)
        Assert.True(lzForm.IsDisposed)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub OwnerChosenFromListIsSavedToItsItem()
        LogOn()
        Dim lzObjects As New CimeraObjects
        For Each lzCI As CIObject In LoadServers()
            lzObjects.Add(lzCI)
        Next
        Form_DataEditor.Display(lzObjects)
        Dim lzForm As Form_DataEditor = Application.OpenForms.OfType(Of Form_DataEditor).Single
        Dim lzRow As UltraGridRow = Part(Of UltraGrid)(lzForm, "UltraGrid1").Rows.Cast(Of UltraGridRow).Single(Function(r) r.Cells("FLD:A$CIOBJID").Text = "CI:2")
        ' The cell shows the owner as "John Doe (jdoe)"; the Owner list offers full names.
        lzRow.Cells("FLD:O$CIOWNER").Value = gzSession.User.FullName
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Assert.Equal(gzSession.User.ObjectID, ReadCI("CI:2").Fields("FLD:O$CIOWNER").Value)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub OwnerHeldAsGroupAndUserIsShownByNameAndReplacedByAUser()
        LogOn()
        LoadServers()
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate("CI:2", lzCI, lzErr))
        ' The owner as the server defaults it for a user in a workflow group, and as Bulk Update writes it.
        lzCI.Fields.SetValue("FLD:O$CIOWNER", gzSession.Cache.Groups.Cast(Of Group).Single(Function(g) g.Name = "Support").ObjectID & "/" & gzSession.Cache.Users.FindByUserid("jdoe").ObjectID)
        Assert.Equal(RC_OK, gzSession.UpdateCI(lzCI, Nothing, lzErr))
        Dim lzObjects As New CimeraObjects
        For Each lstrId As String In {"CI:1", "CI:2"}
            lzObjects.Add(ReadCI(lstrId))
        Next
        Form_DataEditor.Display(lzObjects)
        Dim lzForm As Form_DataEditor = Application.OpenForms.OfType(Of Form_DataEditor).Single
        Dim lzRow As UltraGridRow = Part(Of UltraGrid)(lzForm, "UltraGrid1").Rows.Cast(Of UltraGridRow).Single(Function(r) r.Cells("FLD:A$CIOBJID").Text = "CI:2")
        Assert.Equal("Support / John Doe (jdoe)", lzRow.Cells("FLD:O$CIOWNER").Text)
        lzRow.Cells("FLD:O$CIOWNER").Value = gzSession.User.FullName
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdUpdate").PerformClick()
        Assert.Equal(gzSession.User.ObjectID, ReadCI("CI:2").Fields("FLD:O$CIOWNER").Value)
        Assert.Empty(ErrorsShown)
    End Sub
End Class
