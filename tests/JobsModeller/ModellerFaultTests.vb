Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>Process Modeller faults of issue 34, through the same editors and helpers as ModellerTests.</summary>
Partial Public Class ModellerTests

    <Fact>
    Public Sub CustomActionAddedToAServerSectionIsSavedAsACustomAction()
        OpenMain()
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
        AddSectionAndField(lzEditor, "Actions", "Note")
        Dim lzLayout As uc_FormLayout = Part(Of uc_FormLayout)(lzEditor, "ItemFieldsLayout")
        Dim lzSection As uc_Section = Part(Of Control)(Part(Of uc_FormArea)(lzLayout, "MiddleArea"), "Sections").Controls.OfType(Of uc_Section).Last
        Part(Of uc_SectionArea)(lzSection, "SectionMiddle").AddNewCustomAction()
        Assert.Empty(ErrorsShown)
        SetProperty(Part(Of uc_PropertyGrid)(lzLayout, "PropertyGrid"), "Button-text | cmd | args", "Go | PlugInClassName=SamplePlugIns.SampleCustomAction")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        Dim lzFdi As FormDisplayItem = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER").CIDisplayItems.Cast(Of FormDisplayItem).Single(Function(f) f.DisplaysACustomAction)
        Assert.StartsWith("Go|", lzFdi.ControlFormat.Replace(" ", ""))
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, New ErrorInfo))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Assert.Equal("Go", AllControls(lzForm).OfType(Of FieldControl_CustomAction).Single.ButtonText)
    End Sub

End Class
