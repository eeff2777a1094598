Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' A reason given through Form_Reason (as the item form asks for it) is kept with the item's update, and the history's
''' UserControl_AuditHistory shows that update with its reason.
''' </summary>
Public Class ReasonHistoryTests
    Inherits GuiTest

    <Fact>
    Public Sub ReasonGivenWithAnUpdateShowsInTheAuditHistory()
        OpenMain()
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        ' Gets a new, unsaved item of type TYP:SERVER in bucket BKT:GENERAL.
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "alpha")
        ' Any result up to RC_WARNING is accepted. The error text is the failure message.
        Assert.True(CimeraCommonFunctions.CreateItem(lzCI, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)

        Dim lzLinked As LiveObjects = Nothing
        ' Reloads the item for update with all fields, replacing lzCI with the loaded copy.
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lzCI.ObjectID, lzCI, lzErr, ge_CIDetail.AllFields, True, True, lzLinked))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "beta")
        ' The handler is set up before DisplayModal below, which shows Form_Reason.
        WhenShown(Of Form_Reason)(
            Sub(f)
                Part(Of TextBox)(f, "txtReason").Text = "renamed for the audit"
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Dim lzReason As ReasonInfo = Nothing
        ' The reason typed on the form comes back in lzReason and is handed to the update.
        Assert.Equal(DialogResult.OK, Form_Reason.DisplayModal(lzCI.CIType, lzReason, Nothing, Nothing))
        Assert.True(CimeraCommonFunctions.UpdateItem(lzCI, lzReason, lzErr) <= RC_WARNING, lzErr.ToString)

        CimeraCommonFunctions.DisplayActionHistory(lzCI.ObjectID, Nothing)
        Dim lzHistory As Form_DisplayHistory = Application.OpenForms.OfType(Of Form_DisplayHistory).Single
        ' Each history row becomes its subitem texts joined with "|", so one row can be matched on
        ' several columns.
        Dim lzRows = Part(Of ListView)(Part(Of Control)(lzHistory, "AuditHistory"), "lvwHistory").Items.Cast(Of ListViewItem).
            Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList
        ' EndsWith means the reason must be the last column of some row.
        Assert.Contains(lzRows, Function(r) r.EndsWith("|renamed for the audit"))
        Assert.Contains(lzRows, Function(r) r.Contains("beta"))
    End Sub

End Class
