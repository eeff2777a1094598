Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>Bulk update of assignee (JOBS.md job 52): Form_BulkUpdater on two selected items.</summary>
Public Class BulkUpdaterTests
    Inherits DataJobsTest

    <Fact>
    Public Sub AssigneeOfEverySelectedItemChanges()
        LogOn()
        Dim lzCIs As LiveObjects = LoadServers()
        CimeraCommonFunctions.BulkUpdateCIs(Form_BulkUpdater.Mode.Assignee, lzCIs)
        Dim lzForm As Form_BulkUpdater = Application.OpenForms.OfType(Of Form_BulkUpdater).Single
        AnswerMessageBox("OK")
        Dim lzCombo = Part(Of UserControl_SelectGroupUser)(lzForm, "uscGroupUser").GroupUserCombo
        lzCombo.SelectedItem = lzCombo.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "Support / John Doe")
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdOK").PerformClick()
        Assert.All(Part(Of ListView)(lzForm, "lvwItems").Items.Cast(Of ListViewItem), Sub(i) Assert.Equal("Updated successfully", i.SubItems(1).Text))
        Assert.Equal(lzCombo.SelectedItem.DataValue, ReadCI("CI:2").Fields("FLD:O$CIASSIGNEE").Value)
        Assert.Empty(ErrorsShown)
    End Sub
End Class
