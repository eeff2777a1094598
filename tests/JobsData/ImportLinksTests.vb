Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Import of relationships: Admin, Import Relationships, Run SQL on a spreadsheet.
''' OLE DB (Jet) is Windows only: here the failure is reported and the program goes on.
''' </summary>
Public Class ImportLinksTests
    Inherits GuiTest

    <Fact>
    Public Sub RunSqlReportsThatOleDbIsMissingAndTheProgramGoesOn()
        Dim lzMain As Form_Main = OpenMain()
        Part(Of ToolStripItem)(lzMain, "mnuAdmin_ImportLinks").PerformClick()
        Application.DoEvents()
        Dim lzForm As Form_ImportLinks = Application.OpenForms.OfType(Of Form_ImportLinks).Single
        Dim lstrFile As String = Path.Combine(mstrDir, "links.xls")
        File.WriteAllText(lstrFile, "From,To" & vbCrLf & "srv-a,srv-b")
        Part(Of UltraTextEditor)(lzForm, "txtFilePath").Text = lstrFile
        Part(Of UltraTextEditor)(lzForm, "txtWorksheetName").Text = "Sheet1"
        Part(Of UltraTextEditor)(lzForm, "txtCI1").Text = "From"
        Part(Of UltraTextEditor)(lzForm, "txtCI2").Text = "To"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdRunSQL").PerformClick()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.Contains("CIG160", Assert.Single(ErrorsShown))
    End Sub
End Class
