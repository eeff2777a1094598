Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The Process Modeller and metadata administration (JOBS.md group H, jobs 71 and 79-82).
''' </summary>
Public Class ModellerTests
    Inherits GuiTest

    <Fact>
    Public Sub ProcessModellerOpensFromTheCommandLineWithItsTabs()
        LogOn()
        Call New CommandLineParameters("/w PROCESSMODELLER").OpenWindow()
        Dim lzForm As Form_Admin_Main = Application.OpenForms.OfType(Of Form_Admin_Main).Single
        Dim lzTabbed As UserControl_Admin_MetadataTabbed = Part(Of UserControl_Admin_MetadataTabbed)(lzForm, "UserControl_Admin_MetadataTabbed1")
        Assert.Equal(11, Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzTabbed, "Tabs").Tabs.Count)
        Assert.True(Part(Of ToolStripItem)(lzForm, "cmdValidateAll").Available)
        Assert.Empty(ErrorsShown)
    End Sub

End Class
