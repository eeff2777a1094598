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
        OpenMain()
        Call New CommandLineParameters("/w PROCESSMODELLER").OpenWindow()
        Dim lzForm As Form_Admin_Main = Application.OpenForms.OfType(Of Form_Admin_Main).Single
        Dim lzTabbed As UserControl_Admin_MetadataTabbed = Part(Of UserControl_Admin_MetadataTabbed)(lzForm, "UserControl_Admin_MetadataTabbed1")
        Assert.Equal(11, Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzTabbed, "Tabs").Tabs.Count)
        Assert.True(Part(Of ToolStripItem)(lzForm, "cmdValidateAll").Available)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>Creates a type through the editor's property grid and Save, as the Create menus do.</summary>
    Private Function CreateItemType(rstrName As String, rstrParent As String, reCategory As ItemType.CategoryType, rblnVersionable As Boolean) As ItemType
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display(New ItemType(rblnVersionable, reCategory, rstrParent), DisplayMode.Create)
        Dim lzGrid As uc_PropertyGrid = Part(Of uc_PropertyGrid)(lzEditor, "ItemTypeProperties")
        Dim lzName As uc_PropValue = AllControls(lzGrid).OfType(Of uc_PropValue).First(Function(v) v.Prop.Title = "Name")
        Part(Of TextBox)(lzName, "txtValue").Text = rstrName
        lzName.CheckValid()
        ErrorsShown.AddRange(AllControls(lzGrid).OfType(Of uc_PropValue).Where(Function(v) Not v.IsValid).Select(Function(v) Part(Of ErrorProvider)(v, "mErrorControl").GetError(Part(Of Control)(v, "txtValue"))))
        If reCategory = ItemType.CategoryType.eCreatable Then AnswerMessageBox("No")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Return gzSession.Cache.CITypes.BuiltItemTypes.ToList.FirstOrDefault(Function(t) t.Name = rstrName)
    End Function

    Private Shared Function AllControls(rzControl As Control) As IEnumerable(Of Control)
        Return rzControl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub ItemTypeEditorCreatesAnInheritedTypeAndRefusesADuplicateName()
        OpenMain()
        Dim lzParent As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lzChild As ItemType = CreateItemType("Disk", lzParent.ObjectID, ItemType.CategoryType.eCreatable, False)
        Assert.True(lzChild IsNot Nothing, String.Join("|", ErrorsShown))
        Assert.Contains(lzParent.ObjectID, gzSession.Cache.CITypes.GetAncestors(lzChild.ObjectID).Cast(Of String))
        Assert.Empty(ErrorsShown)
        AnswerMessageBox("OK")
        Assert.Null(CreateItemType("Partition", lzChild.ObjectID, ItemType.CategoryType.Container, False))
        Assert.Contains("can only inherit from a 'Container'", String.Join("|", ErrorsShown))
        ErrorsShown.Clear()
        CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Assert.Contains("Name is already in use", String.Join("|", ErrorsShown))
    End Sub

    <Fact>
    Public Sub MetadataExportWritesOneFilePerCacheObject()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lstrDir As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "Admin Metadata Export", "CIMERA")
        If IO.Directory.Exists(lstrDir) Then IO.Directory.Delete(lstrDir, True)
        AnswerMessageBox("No")
        Form_CacheAdministration.Admin_MetadataExport()
        Assert.Empty(ErrorsShown)
        Dim lzFiles As String() = IO.Directory.GetFiles(Assert.Single(IO.Directory.GetDirectories(lstrDir))).Select(Function(f) IO.Path.GetFileName(f)).ToArray
        Assert.Contains(lzType.ObjectID.Replace(":", "-") & ".xml", lzFiles)
        Assert.Contains("USR-ADMIN.xml", lzFiles)
    End Sub

    <Fact>
    Public Sub InheritanceReportListsEachItemType()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lstrDir As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "Admin Metadata Reports")
        If IO.Directory.Exists(lstrDir) Then IO.Directory.Delete(lstrDir, True)
        Form_Admin_Reports.Display().DisplayItemTypeInheritanceReport()
        Dim lstrReport As String = IO.File.ReadAllText(Assert.Single(IO.Directory.GetFiles(lstrDir)))
        Assert.Contains("Item Type : Hardware    (" & lzType.ObjectID & ")", lstrReport)
    End Sub

    <Fact>
    Public Sub SystemInfoShowsItsControlsFilledForLocalMode()
        OpenMain()
        Dim lzForm As Form_SystemInfo = Form_SystemInfo.Display()
        Dim lzServer As Control = Part(Of Control)(lzForm, "txtServer")
        Assert.True(lzServer.Visible AndAlso lzServer.Width > 0)
        Assert.Equal("Local", lzServer.Text)
        Assert.True(AllControls(lzForm).Count > 100)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub ToolbarButtonsShowAndValidateAllReportsNoErrors()
        OpenMain()
        Dim lzForm As Form_Admin_Main = Form_Admin_Main.Display(TabParameters.eTabKey.ItemTypes)
        For Each lstrButton As String In {"cmdCheckForChanges", "cmdImportMetadata", "cmdValidateAll"}
            Dim lzImage As Bitmap = CType(Part(Of ToolStripItem)(lzForm, lstrButton).Image, Bitmap)
            Assert.True(Enumerable.Range(0, lzImage.Width * lzImage.Height).Any(Function(i) lzImage.GetPixel(i Mod lzImage.Width, i \ lzImage.Width).A > 0), lstrButton & " shows nothing")
        Next
        Dim lblnAnswered As Boolean
        WhenShown(Of Form)(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                              lblnAnswered = True
                                                                              f.Close()
                                                                          End Sub)
        Part(Of ToolStripItem)(lzForm, "cmdValidateAll").PerformClick()
        Assert.True(lblnAnswered)
        Part(Of ToolStripItem)(lzForm, "cmdCheckForChanges").PerformClick()
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub UpdateXmlChangesABucketAndCloneRefusesItsExistingId()
        OpenMain()
        Dim lzForm As Form_UpdateXML = Form_UpdateXML.Display("BKT:GENERAL", DisplayMode.Update)
        Dim lzXML As Control = Part(Of Control)(lzForm, "txtXML")
        lzXML.Text = lzXML.Text.Replace("<Description>The starter bucket<", "<Description>Edited<")
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        Assert.Empty(ErrorsShown)
        Assert.Equal("Edited", gzSession.Cache.GetCachedObject("BKT:GENERAL").Description)
        lzForm = Form_UpdateXML.Display("BKT:GENERAL", DisplayMode.Create)
        lzXML = Part(Of Control)(lzForm, "txtXML")
        lzXML.Text = lzXML.Text.Replace("<Name>General<", "<Name>Copy<")
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        Assert.Contains("BKT:GENERAL", String.Join("|", ErrorsShown))
        Assert.Single(gzSession.Cache.Buckets.Cast(Of Bucket))
    End Sub

    <Fact>
    Public Sub MetadataImportPutsBackAChangedObjectFromItsExport()
        OpenMain()
        Dim lstrDir As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "Admin Metadata Export", "CIMERA")
        If IO.Directory.Exists(lstrDir) Then IO.Directory.Delete(lstrDir, True)
        AnswerMessageBox("No")
        Form_CacheAdministration.Admin_MetadataExport()
        Dim lzBucket As CacheObject = gzSession.Cache.GetCachedObject("BKT:GENERAL").Clone
        lzBucket.Description = "Changed"
        Assert.Equal(RC_OK, gzSession.UpdateCacheObject(lzBucket, Nothing, New ErrorInfo))
        Dim lzForm As Form_admin_ImportMetadata = Form_admin_ImportMetadata.Display()
        GetType(Form_admin_ImportMetadata).GetField("mstrSelectFilesInitialDir", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(lzForm, Assert.Single(IO.Directory.GetDirectories(lstrDir)))
        WhenShown(Of Form)(Function(f) f.GetType.Name = "DialogForm", Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
        Part(Of Button)(lzForm, "cmdSelectDir").PerformClick()
        Dim lzList As CimeraListView = Part(Of CimeraListView)(lzForm, "lvwMTDObjects")
        Assert.Equal("NoChange", lzList.Items.Cast(Of ListViewItem).Single(Function(r) r.SubItems(3).Text = "STA:$EXISTS").SubItems(2).Text)
        Part(Of Button)(lzForm, "cmdRemoveNoChanges").PerformClick()
        Dim lzRow As ListViewItem = Assert.Single(lzList.Items.Cast(Of ListViewItem))
        Assert.Equal({"BKT:GENERAL", "Updated"}, {lzRow.SubItems(3).Text, lzRow.SubItems(2).Text})
        lzRow.Selected = True
        lzForm.mnuAddOrUpdate(Nothing, EventArgs.Empty)
        Assert.Empty(ErrorsShown)
        Assert.Equal("The starter bucket", gzSession.Cache.GetCachedObject("BKT:GENERAL").Description)
    End Sub

    <Fact>
    Public Sub CacheAdministrationListsBucketsAndReusesItsWindow()
        OpenMain()
        Dim lzForm As Form_CacheAdministration = Form_CacheAdministration.Display(GetType(Bucket))
        Assert.Equal("Administer Buckets", lzForm.Text)
        Dim lzList As CacheObjectListView = Part(Of CacheObjectListView)(lzForm, "lvwCacheObjects")
        Assert.Equal("BKT:GENERAL", Assert.Single(lzList.Items.Cast(Of ListViewItem)).SubItems(1).Text)
        Assert.Same(lzForm, Form_CacheAdministration.Display(GetType(Bucket)))
        lzList.Items(0).Selected = True
        Dim lzMenu As CacheAdminContextMenu = Part(Of CacheAdminContextMenu)(lzForm, "CacheObjectContextMenu")
        lzMenu.BuildMenu(lzList.SelectedItems)
        lzMenu.Items(CacheAdminContextMenu.MenuItemEntry.ITEM_UPDATE).PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_Bucket))
        Assert.Empty(ErrorsShown)
    End Sub

End Class
