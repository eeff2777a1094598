Imports System.Reflection
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' The user controls that 001's screens embed, each doing its part in its screen with data from the starter
''' database: servers web01, web02 and db01 are made for the run.
''' </summary>
Public Class ControlTests
    Inherits GuiTest

    Private Function OpenMainWithServers() As Form_Main
        Dim lzMain As Form_Main = OpenMain()
        Dim lzErr As New ErrorInfo
        For Each lstrName As String In {"web01", "web02", "db01"}
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrName)
            Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        Next
        Return lzMain
    End Function

    ''' <summary>Picks the entry shown as rstrText in a combo box as a user does (the pick is committed).</summary>
    Private Shared Sub Pick(rzCombo As ComboBox, rstrText As String)
        rzCombo.SelectedItem = rzCombo.Items.Cast(Of Object).First(Function(i) rzCombo.GetItemText(i) = rstrText)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(rzCombo, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub QueryBuilderEditorRunsATypeWithAConditionBuiltInItsConditionDialog()
        OpenMainWithServers()
        Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.querybuilder)
        Dim lzEditor As QueryControl_CIQueryEditor = Part(Of QueryControl_CIQueryEditor)(lzForm, "QueryEditor")
        Pick(Part(Of ComboBox)(lzEditor, "cboType"), "Server")
        WhenShown(Of Form_QueryCondition)(
            Sub(f)
                Dim lzBuilder As QueryControl_ConditionBuilder = Part(Of QueryControl_ConditionBuilder)(f, "ConditionBuilder")
                Pick(Part(Of ComboBox)(Part(Of Control)(lzBuilder, "cboField"), "mzCombo"), "Name")
                Part(Of ComboBox)(lzBuilder, "cboOperator").SelectedIndex = Part(Of ComboBox)(lzBuilder, "cboOperator").FindStringExact("is like")
                Part(Of Control)(Part(Of Control)(lzBuilder, "pnlValue").Controls(0), "UltraTextEditor1").Text = "web%"
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Part(Of Button)(lzEditor, "cmdAdd").PerformClick()
        Assert.Equal("Name is like web%", Part(Of ListView)(lzEditor, "lvwConditions").Items(0).Text)
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("2 rows", Part(Of Object)(Part(Of Object)(lzForm, "QueryResults"), "lblCount").Text)
    End Sub

End Class
