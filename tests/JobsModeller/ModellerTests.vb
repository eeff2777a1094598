' Tests the Process Modeller and metadata administration: type, status, link, valid link and
' bucket editors, context menus, reports, metadata export and import, and XML update. Private
' helpers create objects the way a user does, by typing into property grids and clicking Save, and
' they return what the session cache then holds; ModellerFaultTests' part of the class reuses
' them. Modal dialogs are answered by handlers registered with WhenShown, KeepMessageBox or
' AnswerMessageBox before the click that opens them. Outcomes are read from the cache, from files
' under the temp folder, or from forms built afresh, and most tests end by asserting that
' ErrorsShown is empty.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The Process Modeller and metadata administration.
''' </summary>
Public Class ModellerTests
    Inherits GuiTest

    ''' <summary>
    ''' The /w PROCESSMODELLER command line must open exactly one admin main window, with all 11
    ''' metadata tabs and the Validate All button available.
    ''' </summary>
    <Fact>
    Public Sub ProcessModellerOpensFromTheCommandLineWithItsTabs()
        OpenMain()
        ' OpenWindow acts on the parsed parameters as a start from the command line would;
        ' OpenMain first gives it a main window and a session.
        Call New CommandLineParameters("/w PROCESSMODELLER").OpenWindow()
        Dim lzForm As Form_Admin_Main = Application.OpenForms.OfType(Of Form_Admin_Main).Single
        Dim lzTabbed As UserControl_Admin_MetadataTabbed = Part(Of UserControl_Admin_MetadataTabbed)(lzForm, "UserControl_Admin_MetadataTabbed1")
        Assert.Equal(11, Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzTabbed, "Tabs").Tabs.Count)
        Assert.True(Part(Of ToolStripItem)(lzForm, "cmdValidateAll").Available)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>Creates a type through the editor's property grid and Save, as the Create menus do.</summary>
    Private Function CreateItemType(rstrName As String, rstrParent As String, reCategory As ItemType.CategoryType, rblnVersionable As Boolean, Optional rstrBucket As String = Nothing) As ItemType
        ' The editor gets a new ItemType built from versionability, category and parent, in Create
        ' mode, as the Create menus build it.
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display(New ItemType(rblnVersionable, reCategory, rstrParent), DisplayMode.Create)
        Dim lzGrid As uc_PropertyGrid = Part(Of uc_PropertyGrid)(lzEditor, "ItemTypeProperties")
        Dim lzName As uc_PropValue = AllControls(lzGrid).OfType(Of uc_PropValue).First(Function(v) v.Prop.Title = "Name")
        Part(Of TextBox)(lzName, "txtValue").Text = rstrName
        ' CheckValid confirms the typed name as leaving the row would; without it the grid would
        ' still hold the name unconfirmed.
        lzName.CheckValid()
        ' The grid shows refusals only in each row's ErrorProvider. This copies the error text of
        ' every invalid row into ErrorsShown, so a refusal such as "Name is already in use"
        ' reaches the test's assertions.
        ErrorsShown.AddRange(AllControls(lzGrid).OfType(Of uc_PropValue).Where(Function(v) Not v.IsValid).Select(Function(v) Part(Of ErrorProvider)(v, "mErrorControl").GetError(Part(Of Control)(v, "txtValue"))))
        ' For a creatable type, Save asks a yes/no question. It is answered Yes only when a bucket
        ' name is given, and that Yes is paired with the bucket selection handled on the next
        ' line.
        If reCategory = ItemType.CategoryType.eCreatable Then AnswerMessageBox(If(rstrBucket Is Nothing, "No", "Yes"))
        If rstrBucket IsNot Nothing Then WhenShown(Of Form_Admin_SelectBKT)(Sub(f) PickInList(f, "mlvwBuckets", rstrBucket))
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        ' FirstOrDefault gives Nothing when Save was refused and no built type has the name, which
        ' the Partition case relies on. For a duplicate name, it gives the type that already
        ' existed.
        Return gzSession.Cache.CITypes.BuiltItemTypes.ToList.FirstOrDefault(Function(t) t.Name = rstrName)
    End Function

    ''' <summary>Adds a section and a field to the Item Fields layout of an open editor, as its context menu does.</summary>
    Private Sub AddSectionAndField(rzEditor As Form_ItemTypeEditor, rstrSection As String, rstrField As String)
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(rzEditor, "PropsAndFields")
        ' Tabs(1) is the Item Fields tab; its layout must be showing before sections can be added
        ' to it.
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        Dim lzArea As uc_FormArea = Part(Of uc_FormArea)(Part(Of uc_FormLayout)(rzEditor, "ItemFieldsLayout"), "MiddleArea")
        ' The new-section form is modal, so its handler is registered before AddNewSection opens
        ' it.
        WhenShown(Of Form_NewSection)(Sub(f)
                                          Part(Of Control)(f, "txtSectionName").Text = rstrSection
                                          Part(Of Button)(f, "cmdCreate").PerformClick()
                                      End Sub)
        lzArea.AddNewSection()
        ' The new section is appended at the end of Sections, so Last gives it.
        Dim lzSection As uc_Section = Part(Of Control)(lzArea, "Sections").Controls.OfType(Of uc_Section).Last
        WhenShown(Of Form_NewField)(Sub(f)
                                        Part(Of Control)(f, "txtFieldName").Text = rstrField
                                        Part(Of Button)(f, "cmdCreate").PerformClick()
                                    End Sub)
        ' SectionMiddle is the section's middle area, so the field is added among the section's
        ' own items.
        Part(Of uc_SectionArea)(lzSection, "SectionMiddle").AddNewField()
    End Sub

    ''' <summary>
    ''' A new type gets a field in a new section, and the saved type must keep the field's display
    ''' item in that section. The type's clone, saved in Create mode, must carry the field too.
    ''' </summary>
    <Fact>
    Public Sub ItemTypeEditorAddsAFieldInANewSectionAndClonesTheType()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display(lzType.ObjectID, DisplayMode.Update)
        AddSectionAndField(lzEditor, "Hardware details", "Serial number")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        Dim lzRaw As ItemType = gzSession.Cache.CITypes.RawItemTypes(lzType.ObjectID)
        Dim lzField As FieldDef = lzRaw.CIFields.FindByName("Serial number")
        Assert.NotNull(lzField)
        ' The field's display item is keyed by the field's ID and must point at the new section's
        ' ID.
        Assert.Equal(lzRaw.CISections.FindByName("Hardware details").ID, lzRaw.CIDisplayItems(lzField.ID).SectionID)
        ' -2 is the default title width; 0 would show the field without its label.
        Assert.Equal(-2, lzRaw.CIDisplayItems(lzField.ID).LabelWidth)
        ' This answers the creatable-type question that saving the clone asks, with No, since no
        ' bucket is chosen.
        AnswerMessageBox("No")
        Part(Of ToolStripMenuItem)(Form_ItemTypeEditor.Display(CType(lzRaw.CreateClone, ItemType), DisplayMode.Create), "mnuSave").PerformClick()
        ' The clone is saved under the name "Copy of Rack"; Single fails unless exactly one such
        ' type was built.
        Dim lzClone As ItemType = gzSession.Cache.CITypes.BuiltItemTypes.ToList.Single(Function(t) t.Name = "Copy of Rack")
        Assert.NotNull(lzClone.CIFields.FindByName("Serial number"))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>Clicks an entry of a list's context menu with these objects selected, as a double-click runs the default entry of a menu not shown.</summary>
    Private Shared Sub ClickMenu(rzMenu As CimeraContextMenu, rintEntry As Integer, ParamArray rzSelected As Object())
        ' The selection is given to the menu directly rather than through a list, and the entry's
        ' handler acts on it.
        rzMenu.SelectedItems = New ArrayList(rzSelected)
        rzMenu.Items(rintEntry).PerformClick()
    End Sub

    ''' <summary>Keeps the text of the next message box (Mono's message box draws it, from a field) and presses its first button.</summary>
    Private Sub KeepMessageBox(rzTexts As List(Of String))
        ' The message box form is matched by its type name because its class is not public. Its
        ' text is read from the non-public field msgbox_text, and its first button is pressed.
        WhenShown(Of Form)(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                               rzTexts.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)))
                                                                               f.Controls.OfType(Of Button).First.PerformClick()
                                                                           End Sub)
    End Sub

    ''' <summary>
    ''' A new type is validated, its built form is written to a file, its specs are refreshed, and
    ''' its integrity is checked. The two message boxes must report zero errors and no min/max
    ''' violations.
    ''' </summary>
    <Fact>
    Public Sub ItemTypeToolsValidateWriteTheBuiltTypeAndRefreshSpecs()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        Dim lzMenu As New ContextMenu_Listview_ItemTypes
        Dim lzTexts As New List(Of String)
        KeepMessageBox(lzTexts)
        ClickMenu(lzMenu, ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_VALIDATEItemType, lzType)
        Assert.Contains("successfully completed with zero errors", String.Join("|", lzTexts))
        Dim lstrDir As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "BuiltTypes")
        If IO.Directory.Exists(lstrDir) Then IO.Directory.Delete(lstrDir, True)
        ClickMenu(lzMenu, ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DISPLAY_BuiltItemType, lzType)
        ' The built type's file is named from the type name, as in Rack_…, and must contain the
        ' type's ID.
        Assert.Contains(lzType.ObjectID, IO.File.ReadAllText(Assert.Single(IO.Directory.GetFiles(lstrDir, "Rack_*"))))
        ClickMenu(lzMenu, ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_REFRESH_OBJECT_SPEC_AllItems, lzType)
        KeepMessageBox(lzTexts)
        ClickMenu(lzMenu, ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_CHECKINTEGRITY, lzType)
        Assert.Contains("No link min/max violations found", String.Join("|", lzTexts))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>Creates a status through its editor; the name error the editor shows, if any.</summary>
    Private Function CreateStatus(rstrName As String) As String
        ' Create mode with no status. The returned error text is "" when the name is accepted.
        Dim lzEditor As Form_StatusEditor = Form_StatusEditor.Display(CType(Nothing, Status), DisplayMode.Create)
        Part(Of TextBox)(lzEditor, "txtName").Text = rstrName
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        ' The name box's ErrorProvider text is read after Save, so it holds any refusal Save
        ' caused.
        Return Part(Of ErrorProvider)(lzEditor, "ErrorProvider1").GetError(Part(Of TextBox)(lzEditor, "txtName"))
    End Function

    ''' <summary>
    ''' Two statuses are joined in a new lifecycle: Ordered becomes the initial state, and a
    ''' transition goes to Installed. The saved lifecycle, and the older lifecycle form, must show
    ''' one transition.
    ''' </summary>
    <Fact>
    Public Sub LifecycleEditorJoinsTwoNewStatusesByATransition()
        OpenMain()
        Assert.Equal("", CreateStatus("Ordered"))
        Assert.Equal("", CreateStatus("Installed"))
        ' Names are compared without regard to case: "ordered" is refused because "Ordered"
        ' exists.
        Assert.Equal("Name is already in use", CreateStatus("ordered"))
        Dim lzEditor As Form_LifecycleEditor = Form_LifecycleEditor.Display(CType(Nothing, LifeCycle), DisplayMode.Create)
        Dim lzName As uc_PropValue = AllControls(Part(Of uc_PropertyGrid)(lzEditor, "LifecycleProperties")).OfType(Of uc_PropValue).First(Function(v) v.Prop.Title = "Name")
        Part(Of TextBox)(lzName, "txtValue").Text = "Server purchase"
        lzName.CheckValid()
        WhenShown(Of Form_Admin_SelectSTA)(Sub(f) PickInList(f, "mlvwStatuses", "Ordered", "Installed"))
        Part(Of ToolStripMenuItem)(lzEditor, "mnuAddStatus").PerformClick()
        Dim lzGraph As ZalvaRen.NetworkDiagram.NetworkGraph = Part(Of ZalvaRen.NetworkDiagram.NetworkGraph)(lzEditor, "NetworkDiagram")
        ' The node's text starts with the status name, so StartsWith finds it; Single fails on two
        ' matches.
        Dim lzOrdered As ZalvaRen.NetworkDiagram.Node = lzGraph.Nodes.Values.Single(Function(n) n.Text.StartsWith("Ordered"))
        ' Ordered is selected through the non-public SelectItem, so the menu entries that follow
        ' act on it.
        GetType(ZalvaRen.NetworkDiagram.NetworkGraph).GetMethod("SelectItem", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzGraph, {lzOrdered})
        Dim lzMenu As ContextMenuStrip = lzGraph.DrawingContextMenu
        lzMenu.Show(lzGraph, New Drawing.Point(5, 5))
        lzMenu.Items(LifecycleEditor_ContextMenu.MenuItemEntry.ITEM_SET_AS_INITIAL_STATE).PerformClick()
        ' The menu is shown again before its second entry is used, as a second right-click would
        ' show it.
        lzMenu.Show(lzGraph, New Drawing.Point(5, 5))
        Dim lzAdd As ToolStripMenuItem = CType(lzMenu.Items(LifecycleEditor_ContextMenu.MenuItemEntry.ITEM_ADD_STATUS_SUBMENU), ToolStripMenuItem)
        ' ShowDropDown opens the Add Status submenu so that its entries can be clicked.
        lzAdd.ShowDropDown()
        lzAdd.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith("Installed")).PerformClick()
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        ' Closed, the editor leaves no box of its property values (taken off them) to the finalizer.
        Assert.True(lzEditor.IsDisposed And Part(Of Control)(lzName, "txtReadOnly").IsDisposed)
        Dim lzLifecycle As LifeCycle = gzSession.Cache.LifeCycles.Cast(Of LifeCycle).Single(Function(l) l.Name = "Server purchase")
        ' A node's Name holds its status's object ID, which is what InitialStatusObjectId is
        ' compared with.
        Assert.Equal(lzOrdered.Name, lzLifecycle.InitialStatusObjectId)
        Assert.Equal(1, lzLifecycle.TransitionSets.Count)
        ' The older lifecycle form shows the same lifecycle.
        Form_Admin_LifeCycle.Display(lzLifecycle.ObjectID, Form_Admin_LifeCycle.Mode.eDisplay)
        Dim lzOld As Form_Admin_LifeCycle = Application.OpenForms.OfType(Of Form_Admin_LifeCycle).Single
        ' The older form lists transitions one per row, so one row matches the single transition
        ' set.
        Assert.Equal(1, Part(Of ListView)(lzOld, "lvwTransitions").Items.Count)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>Selects the rows showing these texts in a select dialog's list, as clicks do, and presses OK.</summary>
    Private Shared Sub PickInList(rzForm As Form, rstrList As String, ParamArray rstrTexts As String())
        ' The rows are selected first and OK is pressed after, so the dialog returns the rows
        ' chosen.
        SelectInList(rzForm, rstrList, rstrTexts)
        Part(Of Button)(rzForm, "cmdOK").PerformClick()
    End Sub

    Private Shared Sub SelectInList(rzOwner As Control, rstrList As String, rstrTexts As String())
        Dim lzList As ListView = Part(Of ListView)(rzOwner, rstrList)
        For Each lzItem As ListViewItem In lzList.Items
            ' A row is selected if any of its cells matches one of the texts exactly, and
            ' deselected otherwise. A selection left from before is therefore replaced.
            lzItem.Selected = lzItem.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(c) rstrTexts.Contains(c.Text))
        Next
        ' The list passes a selection on at the mouse-up of the click.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzList, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Types a value into a property grid row and leaves it, as a user does.</summary>
    Private Shared Sub SetProperty(rzGrid As uc_PropertyGrid, rstrTitle As String, rstrValue As String)
        ' First throws if no row has this title, so a mistyped title fails the test right away.
        Dim lzValue As uc_PropValue = AllControls(rzGrid).OfType(Of uc_PropValue).First(Function(v) v.Prop.Title = rstrTitle)
        Part(Of TextBox)(lzValue, "txtValue").Text = rstrValue
        ' CheckValid confirms the value as leaving the row does, so validation and any
        ' ErrorProvider text follow at once.
        lzValue.CheckValid()
    End Sub

    ''' <summary>Creates a link through its editor as Create Parent-Child Link opens it; the name error the grid shows, if any.</summary>
    Private Function CreateLink(rstrName As String) As String
        ' The editor starts from a ParentChild link named "New Link", which the loop renames.
        Dim lzEditor As Form_LinkEditor = Form_LinkEditor.Display(New Link("", "New Link", "", "", "", Link.LinkType.ParentChild, 0), DisplayMode.Create)
        Dim lzValues As uc_PropValue() = AllControls(Part(Of uc_PropertyGrid)(lzEditor, "LinkProperties")).OfType(Of uc_PropValue).ToArray
        ' Each pair is a row title and its value; all three rows are typed and confirmed in turn.
        For Each lzEntry In {({"Name", rstrName}), ({"Forward Text", "contains"}), ({"Backward Text", "is in"})}
            Dim lzValue As uc_PropValue = lzValues.First(Function(v) v.Prop.Title = lzEntry(0))
            Part(Of TextBox)(lzValue, "txtValue").Text = lzEntry(1)
            lzValue.CheckValid()
        Next
        Dim lzName As uc_PropValue = lzValues.First(Function(v) v.Prop.Title = "Name")
        ' The name error is read before Save, while the grid still shows it.
        Dim lstrError As String = Part(Of ErrorProvider)(lzName, "mErrorControl").GetError(Part(Of Control)(lzName, "txtValue"))
        ' With a name error, Save shows a message box, so an OK answer is queued before the click.
        If lstrError <> "" Then AnswerMessageBox("OK")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Return lstrError
    End Function

    ''' <summary>
    ''' From Rack's valid link menu, a new child valid link is made over Holds to Disk. Save must
    ''' refuse a minimum above the maximum and then accept a maximum of 3. The saved rule and the
    ''' explorer canvas must show Rack and Disk.
    ''' </summary>
    <Fact>
    Public Sub ValidLinkExplorerMenuMakesAValidLinkBetweenTwoTypes()
        OpenMain()
        Dim lzRack As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        Dim lzDisk As ItemType = CreateItemType("Disk", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        Assert.Equal("", CreateLink("Holds"))
        ' The duplicate check ignores case, so "holds" is refused once "Holds" exists.
        Assert.Equal("Name is already in use", CreateLink("holds"))
        Dim lzMenu As New ContextMenu_ValidLinkExplorer_ItemType
        ' The menu entry is told that Rack is the source type, since no explorer tree supplies it
        ' here.
        CType(lzMenu.Items(ContextMenu_ValidLinkExplorer_ItemType.MenuItemEntry.ITEM_NEW_CHILD_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = New ItemTypeKey(lzRack.ObjectID, False)
        ' Two handlers are queued, because the entry opens the link selector and then the type
        ' selector, each modally.
        WhenShown(Of Form_Admin_SelectLNK)(Sub(f) PickInList(f, "mlvwLinks", "Holds"))
        WhenShown(Of Form_ValidLinkTypesSelector)(Sub(f)
                                                      ' The tree's node for a type is keyed by its
                                                      ' ItemTypeKey's string form; checking Disk's node
                                                      ' picks Disk as the other end.
                                                      Part(Of Infragistics.Win.UltraWinTree.UltraTree)(f, "TypeAndStatusTree").Nodes(New ItemTypeKey(lzDisk.ObjectID, False).ToString).CheckedState = CheckState.Checked
                                                      Part(Of Button)(f, "cmdOk").PerformClick()
                                                  End Sub)
        ClickMenu(lzMenu, ContextMenu_ValidLinkExplorer_ItemType.MenuItemEntry.ITEM_NEW_CHILD_VALIDLINK)
        Dim lzEditor As Form_ValidLinkEditor = Application.OpenForms.OfType(Of Form_ValidLinkEditor).Single
        Dim lzGrid As uc_PropertyGrid = Part(Of uc_PropertyGrid)(lzEditor, "ValidLinkProperties")
        SetProperty(lzGrid, "Child Minimum Links", "2")
        SetProperty(lzGrid, "Child Maximum Links", "1")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Contains("a minimum number of links is above the maximum", String.Join("|", ErrorsShown))
        ErrorsShown.Clear()
        ' A maximum of 3 puts the maximum above the minimum of 2, so the second Save is accepted.
        SetProperty(lzGrid, "Child Maximum Links", "3")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        ' The rule keeps the default name "New Valid Link" because this test never renames it.
        Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks.Cast(Of ValidLink).Single(Function(v) v.Name = "New Valid Link")
        Assert.Equal(lzRack.ObjectID, lzValidLink.Part1.ValidLinkTypes.Cast(Of ValidTypeCriteria).Single.CITypeID)
        Assert.Equal(lzDisk.ObjectID, lzValidLink.Part2.ValidLinkTypes.Cast(Of ValidTypeCriteria).Single.CITypeID)
        ' The child end is Part2, so the maximum typed for the child shows up there.
        Assert.Equal(3, lzValidLink.Part2.MaxLinks)
        Dim lzCanvas As New uc_ValidLinkExplorerCanvas
        ' Drawing the canvas for Rack must produce a box captioned Disk, the type at the rule's
        ' other end.
        lzCanvas.Draw(New ItemTypeKey(lzRack.ObjectID, False))
        Assert.Contains(lzCanvas.Controls.Cast(Of Control), Function(c) c.Text = "Disk")
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' A peer link carries two rules: a Normal rule from Rack to Server, and a MutuallyExclusive
    ''' rule holding Server alone. The explorer must draw the other ends of each rule for the type
    ''' viewed.
    ''' </summary>
    <Fact>
    Public Sub ValidLinkExplorerShowsTheOtherSideOfAPeerRuleAsPeers()
        OpenMain()
        Dim lzRack As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        ' Under a peer link: Rack in Part1 and Server in Part2 of a Normal rule, and Server alone in a MutuallyExclusive rule.
        Dim lzParts As ValidLinkPart() = {New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)}
        lzParts(0).ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, lzRack.ObjectID, Nothing))
        lzParts(1).ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzErr As New ErrorInfo, lzLink As CacheObject = New Link("", "Cabling", "", "is cabled to", "is cabled from", Link.LinkType.PeerPeer, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New ValidLink("", "Rack cabled to server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzParts(0), lzParts(1), 0), Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New ValidLink("", "Srv cabled to srv", "", lzLink.ObjectID, ValidLink.LinkType.MutuallyExclusive, True, CIObject.CIObjectType.None, "", lzParts(1), Nothing, 0), Nothing, lzErr))
        ' The boxes drawn: the peers and the type viewed.
        Dim lzBoxes = Function(rstrTypeID As String)
                          Dim lzCanvas As New uc_ValidLinkExplorerCanvas
                          lzCanvas.Draw(New ItemTypeKey(rstrTypeID, False))
                          ' The captions of the drawn labels are sorted and joined with "|", so
                          ' the check does not depend on drawing order.
                          Return String.Join("|", lzCanvas.Controls.OfType(Of Infragistics.Win.Misc.UltraLabel).Select(Function(c) c.Text).OrderBy(Function(t) t))
                      End Function
        ' Viewed from Rack, there are two boxes: Rack itself and Server from the Normal rule.
        Assert.Equal("Rack|Server", lzBoxes(lzRack.ObjectID))
        ' Viewed from Server, there are three boxes: Server itself, Rack from the Normal rule, and
        ' Server again as the peer from the MutuallyExclusive rule.
        Assert.Equal("Rack|Server|Server", lzBoxes("TYP:SERVER"))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' A bucket made from the Buckets menu with Rack as its only type must hold Rack. A type
    ''' created afterwards and assigned to that bucket must be added to it too.
    ''' </summary>
    <Fact>
    Public Sub BucketsTabCreatesABucketThatANewTypeJoins()
        OpenMain()
        Dim lzRack As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        ClickMenu(New ContextMenu_Listview_Buckets, ContextMenu_Listview_Buckets.MenuItemEntry.ITEM_NEWBucket)
        Dim lzForm As Form_Admin_Bucket = Application.OpenForms.OfType(Of Form_Admin_Bucket).Single
        Part(Of TextBox)(lzForm, "txtName").Text = "Data centre"
        ' The type selector is modal, so its handler is queued before cmdItemTypes opens it. It
        ' selects Rack among the candidates, adds it, and confirms.
        WhenShown(Of Form_Admin_SelectTYPList)(Sub(f)
                                                   Dim lzPicker As Control = Part(Of Control)(f, "muc_admin_SelectTYP1")
                                                   SelectInList(lzPicker, "mlvwType_Candidates", {"Rack"})
                                                   Part(Of Button)(lzPicker, "cmdAddSelected").PerformClick()
                                                   Part(Of Button)(f, "cmdOK").PerformClick()
                                               End Sub)
        Part(Of Button)(lzForm, "cmdItemTypes").PerformClick()
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        Dim lzBucket As Bucket = gzSession.Cache.Buckets.Cast(Of Bucket).Single(Function(b) b.Name = "Data centre")
        ' The bucket's valid types must be exactly {Rack's ID}.
        Assert.Equal({lzRack.ObjectID}, lzBucket.ValidItemTypes.Cast(Of String).ToArray)
        Dim lzDisk As ItemType = CreateItemType("Disk", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False, "Data centre")
        ' The bucket is looked up again by ID, so the check reads the cache after Disk's creation
        ' changed it.
        Assert.Contains(lzDisk.ObjectID, gzSession.Cache.Buckets(lzBucket.ObjectID).ValidItemTypes.Cast(Of String))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' The explorer tree is taken before the changes, so the checks show that it updates itself
    ''' without a new logon.
    ''' </summary>
    <Fact>
    Public Sub ItemExplorerShowsANewBucketAndATypeAddedToGeneralWithoutANewLogon()
        Dim lzTree As Infragistics.Win.UltraWinTree.UltraTree = Part(Of Infragistics.Win.UltraWinTree.UltraTree)(Part(Of Control)(Part(Of Control)(OpenMain(), "CIExplorer1"), "BucketTypeTree1"), "tvwBucketsTypes")
        ClickMenu(New ContextMenu_Listview_Buckets, ContextMenu_Listview_Buckets.MenuItemEntry.ITEM_NEWBucket)
        Dim lzForm As Form_Admin_Bucket = Application.OpenForms.OfType(Of Form_Admin_Bucket).Single
        Part(Of TextBox)(lzForm, "txtName").Text = "Data centre"
        WhenShown(Of Form_Admin_SelectTYPList)(Sub(f)
                                                   SelectInList(Part(Of Control)(f, "muc_admin_SelectTYP1"), "mlvwType_Candidates", {"Server"})
                                                   Part(Of Button)(Part(Of Control)(f, "muc_admin_SelectTYP1"), "cmdAddSelected").PerformClick()
                                                   Part(Of Button)(f, "cmdOK").PerformClick()
                                               End Sub)
        Part(Of Button)(lzForm, "cmdItemTypes").PerformClick()
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        Dim lzBucket As Bucket = gzSession.Cache.Buckets.Cast(Of Bucket).Single(Function(b) b.Name = "Data centre")
        ' The new bucket's node, keyed by its ID, must list exactly one child, Server.
        Assert.Equal({"Server"}, lzTree.Nodes(lzBucket.ObjectID).Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Text))
        CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False, "General")
        ' Rack, created into General, must appear under General's node in the same tree.
        Assert.Contains("Rack", lzTree.Nodes("BKT:GENERAL").Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Text))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Buckets made through the session: Racks holds Server and a container type, and Spares holds
    ''' only the container. The tree must show Racks with Server alone, and must not show Spares.
    ''' </summary>
    <Fact>
    Public Sub ItemExplorerOffersOnlyCreatableTypesOfABucketMadeElsewhere()
        Dim lzTree As Infragistics.Win.UltraWinTree.UltraTree = Part(Of Infragistics.Win.UltraWinTree.UltraTree)(Part(Of Control)(Part(Of Control)(OpenMain(), "CIExplorer1"), "BucketTypeTree1"), "tvwBucketsTypes")
        Dim lzHardware As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:RACKS", "Racks", "", New KeyList({"TYP:SERVER", lzHardware.ObjectID}), 0), Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Bucket("BKT:SPARES", "Spares", "", New KeyList({lzHardware.ObjectID}), 0), Nothing, lzErr))
        Assert.Equal({"Server"}, lzTree.Nodes("BKT:RACKS").Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Text))
        ' Spares offers no creatable type, so it gets no node at all.
        Assert.DoesNotContain("BKT:SPARES", lzTree.Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Key))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' An update notice carrying no IDs must leave both a standalone tree and the explorer's tree
    ''' with their bucket nodes in place.
    ''' </summary>
    <Fact>
    Public Sub BucketTreesLeaveTheirNodesForAnUpdateWithoutAnId()
        Dim lzOldTree As New BucketTypeTree
        Dim lzTree As Control = Part(Of Control)(Part(Of Control)(OpenMain(), "CIExplorer1"), "BucketTypeTree1")
        ' The standalone tree is initialised by hand, since no form does it; the explorer's tree
        ' was filled when the main form opened.
        lzOldTree.Initialize()
        For Each lzShown As IUpdateHandler In {lzOldTree, lzTree}
            lzShown.UpdateHandler(ObjectAction.Update, Nothing, Nothing)
            Assert.Contains("BKT:GENERAL", Part(Of Infragistics.Win.UltraWinTree.UltraTree)(lzShown, "tvwBucketsTypes").Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Key))
        Next
    End Sub

    <Fact>
    Public Sub ItemTypesListOffersNewInheritedTypesOnAContainer()
        OpenMain()
        ' The list is hosted on a shown form, so its context menu can be shown against it.
        Dim lzList As New ListView_Admin_ItemTypes With {.ContextMenuStrip = New ContextMenu_Listview_ItemTypes}
        Dim lzHost As New Form
        lzHost.Controls.Add(lzList)
        lzHost.Show()
        lzList.Load(gzSession.Cache.CITypes)
        Dim lzMenu As ContextMenuStrip = lzList.ContextMenuStrip
        For Each lstrType As String In {"TYP:SERVER", ItemType.ROOT_UNVERSIONED}
            lzList.SelectedItems.Clear()
            lzList.Items.Cast(Of ListViewItem).Single(Function(i) CType(i.Tag, ItemType).ObjectID = lstrType).Selected = True
            ' A right-click names the list as the menu's source before showing it.
            GetType(ContextMenuStrip).GetMethod("SetSourceControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzMenu, {lzList})
            lzMenu.Show(lzList, New Drawing.Point(5, 5))
            ' The new creatable type entry must be available for the root container and not for
            ' Server.
            Assert.Equal(lstrType = ItemType.ROOT_UNVERSIONED, lzMenu.Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewCreatableItemType).Available)
            ' The menu is closed after Server, so the next Show builds it afresh for the root
            ' type.
            If lstrType = "TYP:SERVER" Then lzMenu.Close()
        Next
        lzMenu.Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewCreatableItemType).PerformClick()
        Assert.Empty(ErrorsShown)
        ' The editor opened for a new type has an empty name, so its title ends after "Create Item
        ' Type: ".
        Assert.Equal("Create Item Type: ", Application.OpenForms.OfType(Of Form_ItemTypeEditor).Single.Text)
    End Sub

    ''' <summary>
    ''' A container, Hardware, with a creatable child, Disk. The hierarchy view must nest Disk in
    ''' Hardware's box, and the menu for Hardware must offer a new creatable type.
    ''' </summary>
    <Fact>
    Public Sub ItemTypeHierarchyNestsANewContainerAndOffersNewTypesInIt()
        OpenMain()
        Dim lzParent As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        CreateItemType("Disk", lzParent.ObjectID, ItemType.CategoryType.eCreatable, False)
        Dim lzHierarchy As New uc_ItemTypeHierarchy
        lzHierarchy.Initialise()
        ' Single fails unless exactly one container box shows the name Hardware.
        Dim lzHardware As uc_ItemTypeContainer = AllControls(lzHierarchy).OfType(Of uc_ItemTypeContainer).Single(Function(c) Part(Of Control)(c, "lblName").Text = "Hardware")
        Assert.Contains(AllControls(lzHardware), Function(c) c.Text = "Disk")
        Dim lzMenu As New ContextMenu_ItemTypeHierarchy
        ' BuildMenu prepares the entries for Hardware without showing the menu.
        lzMenu.BuildMenu(lzParent)
        Assert.True(lzMenu.Items(ContextMenu_ItemTypeHierarchy.MenuItemEntry.ITEM_NewCreatableItemType).Available)
    End Sub

    ''' <summary>
    ''' A versionable type must have the version name field and show its third tab, the version
    ''' fields tab.
    ''' </summary>
    <Fact>
    Public Sub VersionableTypeGetsTheVersionFieldsTab()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Software", ItemType.ROOT_VERSIONED, ItemType.CategoryType.eCreatable, True)
        Assert.True(lzType.IsVersionable)
        Assert.True(lzType.CIVFields.Exists("FLD:A$CIVERSIONNAME"))
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display(lzType.ObjectID, DisplayMode.Display)
        Assert.True(Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzEditor, "PropsAndFields").Tabs(2).Visible)
        Assert.Empty(ErrorsShown)
    End Sub

    Private Shared Function AllControls(rzControl As Control) As IEnumerable(Of Control)
        ' Each child control is followed by all of its descendants, depth first, before the next
        ' child. The sequence is lazy, so each enumeration walks the current tree.
        Return rzControl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' On a new Rack item's create form, only the field control for Name is visible. An item named
    ''' rack1 saved from it must be found by a query.
    ''' </summary>
    <Fact>
    Public Sub NewTypesCreateFormShowsNameAndTheItemSavesWithIt()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False, "General")
        CimeraCommonFunctions.CreateCI("BKT:GENERAL", lzType.ObjectID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        ' The root type's general section: Name shown, Bucket hidden.
        Dim lzName As FieldControl = AllControls(lzForm).OfType(Of FieldControl).Single(Function(c) c.Visible)
        Assert.StartsWith("Name", AllText(lzName).Trim)
        Dim lzEditor As Control = Part(Of Control)(AllControls(lzName).OfType(Of FieldControl_AlphaNum).Single, "TextEditor")
        lzEditor.Text = "rack1"
        ' OnLeave is not public, so it is called by reflection to commit the typed text as leaving
        ' the editor would.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzEditor, {EventArgs.Empty})
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        Dim lzFound As LiveObjects = Nothing, lzErr As New ErrorInfo
        ' The CQL text is parsed against the cache, and the query must find exactly one Rack named
        ' rack1.
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Rack WHERE name = 'rack1'", gzSession.Cache).Query, lzFound, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(1, lzFound.Count)
    End Sub

    ''' <summary>
    ''' A type used by a peer valid link is opened for update and saved. Validate All must then
    ''' report zero errors without showing an error.
    ''' </summary>
    <Fact>
    Public Sub UpdatingATypeWithAValidLinkLeavesValidateAllWithoutErrors()
        OpenMain()
        Dim lzRack As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False)
        Dim lzParts As ValidLinkPart() = {New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)}
        lzParts(0).ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, lzRack.ObjectID, Nothing))
        lzParts(1).ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzErr As New ErrorInfo, lzLink As CacheObject = New Link("", "Holding", "", "holds", "held in", Link.LinkType.PeerPeer, 0)
        Assert.True(gzSession.CreateCacheObject(lzLink, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(gzSession.CreateCacheObject(New ValidLink("", "Rack holds server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzParts(0), lzParts(1), 0), Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' Opened for update, the editor gives the link a display item in TAB:$GENERAL (CIG085); Save stores it.
        Part(Of ToolStripMenuItem)(Form_ItemTypeEditor.Display(lzRack.ObjectID, DisplayMode.Update), "mnuSave").PerformClick()
        ' Single checks that the link's display item is the type's only display item, and that it
        ' lies in TAB:$GENERAL.
        Assert.Equal("TAB:$GENERAL", gzSession.Cache.CITypes.RawItemTypes(lzRack.ObjectID).CIDisplayItems.Cast(Of FormDisplayItem).Single.SectionID)
        ErrorsShown.Clear()
        Dim lzTexts As New List(Of String)
        KeepMessageBox(lzTexts)
        ' Validate All is clicked on the Item Types tab of the admin window; KeepMessageBox
        ' captures its result box.
        Part(Of ToolStripItem)(Form_Admin_Main.Display(TabParameters.eTabKey.ItemTypes), "cmdValidateAll").PerformClick()
        Assert.Empty(ErrorsShown)
        Assert.Contains("zero errors", String.Join("|", lzTexts))
    End Sub

    ''' <summary>
    ''' An inherited creatable type is made under a container. A container under that creatable type
    ''' must be refused, and so must a second type named Hardware.
    ''' </summary>
    <Fact>
    Public Sub ItemTypeEditorCreatesAnInheritedTypeAndRefusesADuplicateName()
        OpenMain()
        Dim lzParent As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lzChild As ItemType = CreateItemType("Disk", lzParent.ObjectID, ItemType.CategoryType.eCreatable, False)
        ' On failure, the errors shown are the message, so a refused Disk explains itself.
        Assert.True(lzChild IsNot Nothing, String.Join("|", ErrorsShown))
        Assert.Contains(lzParent.ObjectID, gzSession.Cache.CITypes.GetAncestors(lzChild.ObjectID).Cast(Of String))
        Assert.Empty(ErrorsShown)
        ' The refusal on the next line shows a message box, answered OK in advance.
        AnswerMessageBox("OK")
        ' Disk is creatable, not a container, so a type under it is refused and CreateItemType
        ' returns Nothing.
        Assert.Null(CreateItemType("Partition", lzChild.ObjectID, ItemType.CategoryType.Container, False))
        Assert.Contains("can only inherit from a 'Container'", String.Join("|", ErrorsShown))
        ErrorsShown.Clear()
        CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        ' The duplicate name reaches ErrorsShown through CreateItemType's copy of the grid's row
        ' errors.
        Assert.Contains("Name is already in use", String.Join("|", ErrorsShown))
    End Sub

    ''' <summary>Exports the metadata as the Cache Administration menu does (no folder opened); returns the export folder.</summary>
    Private Function ExportMetadata() As String
        ' The export folder is emptied first, so the single subfolder found later is this
        ' export's.
        Dim lstrDir As String = IO.Path.Combine(IO.Path.GetTempPath, "Cimera", "Admin Metadata Export", "CIMERA")
        If IO.Directory.Exists(lstrDir) Then IO.Directory.Delete(lstrDir, True)
        ' The export asks a question, answered No, so no folder window is opened.
        AnswerMessageBox("No")
        Form_CacheAdministration.Admin_MetadataExport()
        Return lstrDir
    End Function

    ''' <summary>Opens the metadata import form and selects the export in lstrDir.</summary>
    Private Function OpenMetadataImport(lstrDir As String) As Form_admin_ImportMetadata
        Dim lzForm As Form_admin_ImportMetadata = Form_admin_ImportMetadata.Display()
        ' The initial folder is set in a non-public field to the export's single subfolder, so the
        ' folder dialog starts there.
        GetType(Form_admin_ImportMetadata).GetField("mstrSelectFilesInitialDir", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(lzForm, Assert.Single(IO.Directory.GetDirectories(lstrDir)))
        ' The folder dialog is matched by its type name; pressing its OK button accepts the folder
        ' set above.
        WhenShown(Of Form)(Function(f) f.GetType.Name = "DialogForm", Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
        Part(Of Button)(lzForm, "cmdSelectDir").PerformClick()
        Return lzForm
    End Function

    ''' <summary>
    ''' An export must write one file per cache object, named from the object's ID with ":" turned
    ''' into "-".
    ''' </summary>
    <Fact>
    Public Sub MetadataExportWritesOneFilePerCacheObject()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Hardware", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.Container, False)
        Dim lstrDir As String = ExportMetadata()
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
        ' Each type's line gives its name, four spaces, and its ID in parentheses.
        Assert.Contains("Item Type : Hardware    (" & lzType.ObjectID & ")", lstrReport)
    End Sub

    ''' <summary>
    ''' An override that only moves an inherited field into Server's own section must survive the
    ''' export of the editor's fields and display items.
    ''' </summary>
    <Fact>
    Public Sub ItemTypeEditorExportKeepsAnInheritedFieldMovedToAnotherSection()
        OpenMain()
        Dim lzServer As ItemType = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER")
        ' FieldsAndFormItems gathers Server's own and inherited fields and display items, as the
        ' editor sees them.
        Dim lzFields As New FieldsAndFormItems(lzServer.ContainerTypeObjId, lzServer.SupplementalTypesObjIds, lzServer, False)
        ' An override that only moves an inherited field into the type's own section.
        Dim lzMoved As FormDisplayItem = FormDisplayItem.NewOverrideSkeleton(lzFields.InheritedFdis.Cast(Of FormDisplayItem).First.ObjectID)
        lzMoved.SectionID = "SEC:SERVER"
        ' AddReplace puts the override in the type's own display items in place of any entry with
        ' the same ID.
        lzFields.Fdis.AddReplace(lzMoved)
        Dim lzFdis As New FormDisplayItemCollection
        ' The export fills the empty collections passed in; only the display items are checked
        ' afterwards.
        lzFields.ExportFieldsAndFormItems(New FieldDefCollection, New FieldRuleCollection, New FormSectionCollection, lzFdis)
        Assert.True(lzFdis.Exists(lzMoved.ObjectID))
        Assert.Equal("SEC:SERVER", lzFdis(lzMoved.ObjectID).SectionID)
    End Sub

    ''' <summary>
    ''' A peer rule with Server in Part1 and no Part2 must show up in the valid links report as two
    ''' rows, forward and backward, with Server at both ends.
    ''' </summary>
    <Fact>
    Public Sub ValidLinksReportListsAPeerRuleWithItsTypeAtBothEnds()
        OpenMain()
        ' A peer rule as New Valid Link to Peer builds it: Server in Part1, no Part2.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzErr As New ErrorInfo, lzLink As CacheObject = New Link("", "Depends", "", "depends on", "is needed by", Link.LinkType.PeerPeer, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New ValidLink("", "Srv depends Srv", "", lzLink.ObjectID, ValidLink.LinkType.MutuallyExclusive, False, CIObject.CIObjectType.None, "", lzPart, Nothing, 0), Nothing, lzErr))
        Part(Of Infragistics.Win.Misc.UltraButton)(Form_Admin_Reports.Display(), "cmdValidLinks").PerformClick()
        ' The report's rows are read from the table bound to the grid of the window it opens.
        Dim lzTable As Data.DataTable = Part(Of UserControl_Grid)(Application.OpenForms.OfType(Of Form_Grid).Single, "uc_Grid").UltraGrid.DataSource
        ' Each row is reduced to Part1Type|Part2Type|Dir, which must give {"Server|Server|F",
        ' "Server|Server|B"} in that order.
        Assert.Equal({"Server|Server|F", "Server|Server|B"}, lzTable.Select("[VLK Name] = 'Srv depends Srv'").Select(Function(r) r("Part1Type") & "|" & r("Part2Type") & "|" & r("Dir")))
        ' The History rule must appear with two rows in the same report.
        Assert.Equal(2, lzTable.Select("[VLK Name] = 'History'").Length)
    End Sub

    ''' <summary>
    ''' For a parent-child rule from the non-creatable root type to Server, the report lists the
    ''' root's creatable descendants. Its example SQL joins each end to the matching side of the
    ''' link.
    ''' </summary>
    <Fact>
    Public Sub ValidLinksReportListsDescendantsOfAContainerWithParentChildJoins()
        OpenMain()
        ' A parent-child rule from the non-creatable root type to Server: its rows are the root's creatable descendants.
        Dim lzPart1 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False), lzPart2 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False)
        lzPart1.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, ItemType.ROOT_UNVERSIONED, Nothing))
        lzPart2.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzErr As New ErrorInfo, lzLink As CacheObject = New Link("", "Holds", "", "holds", "is held by", Link.LinkType.ParentChild, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New ValidLink("", "Any holds Srv", "", lzLink.ObjectID, ValidLink.LinkType.Normal, False, CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0), Nothing, lzErr))
        ' GenerateDataTable builds the report's table without opening its window.
        Dim lzTable As Data.DataTable = Form_Admin_Reports.ValidLinksReportToDataTable.GenerateDataTable(True)
        Assert.Empty(ErrorsShown)
        ' Backward, the Server view (part 2) joins the link's target column and part 1 its source column.
        Dim lstrSQL As String = lzTable.Select("[VLK Name] = 'Any holds Srv' AND Dir = 'B' AND Part2Type = 'Server'").Single()("Reporting DB Example SELECT SQL")
        ' The pattern requires the Server side to join on TargetId, followed by a line break and
        ' an INNER JOIN whose ON clause uses SourceId, with two spaces after ON.
        Assert.Matches("CIOBJID = \S+\.TargetId\r\nINNER JOIN \S+ ON  \S+\.SourceId = ", lstrSQL)
    End Sub

    ''' <summary>
    ''' A Time field is added to Server directly through the session. The display items report must
    ''' name its type as Time.
    ''' </summary>
    <Fact>
    Public Sub DisplayItemsReportNamesAFieldsTypeAsTheModellerOffersIt()
        OpenMain()
        ' Several names of the field type enum stand for Time; the report shows the one people read.
        Dim lzServer As ItemType = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER")
        ' The field and its display item are added to the raw type in the cache, and
        ' UpdateCacheObject stores them.
        lzServer.CIFields.Add(New FieldDef("FLD:DBACKUP", FieldDef.FieldType.Time, "Backup"))
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:DBACKUP")
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Part(Of Infragistics.Win.Misc.UltraButton)(Form_Admin_Reports.Display(), "cmdItemTypeDisplayItemsGrid").PerformClick()
        Dim lzTable As Data.DataTable = Part(Of UserControl_Grid)(Application.OpenForms.OfType(Of Form_Grid).Single, "uc_Grid").UltraGrid.DataSource
        Assert.Equal("Time", lzTable.Select("FieldID = 'FLD:DBACKUP'").Single()("FieldType"))
    End Sub

    ''' <summary>
    ''' System Information in local mode must show a visible server box that reads Local, among more
    ''' than 100 controls.
    ''' </summary>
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
            ' Each button's image must have at least one pixel that is not fully transparent.
            ' Index i walks the pixels row by row, at x = i Mod width and y = i \ width. For
            ' example, on a 16 by 16 image, i = 17 is x = 1 and y = 1.
            Assert.True(Enumerable.Range(0, lzImage.Width * lzImage.Height).Any(Function(i) lzImage.GetPixel(i Mod lzImage.Width, i \ lzImage.Width).A > 0), lstrButton & " shows nothing")
        Next
        Dim lblnAnswered As Boolean
        ' Validate All's result box is closed rather than answered with a button, and the flag
        ' records that it appeared.
        WhenShown(Of Form)(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                              lblnAnswered = True
                                                                              f.Close()
                                                                          End Sub)
        Part(Of ToolStripItem)(lzForm, "cmdValidateAll").PerformClick()
        Assert.True(lblnAnswered)
        Part(Of ToolStripItem)(lzForm, "cmdCheckForChanges").PerformClick()
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' A bucket's description edited in Update-mode XML must be saved. In Create mode, the same XML
    ''' with only its name changed must be refused for its existing ID, leaving one bucket.
    ''' </summary>
    <Fact>
    Public Sub UpdateXmlChangesABucketAndCloneRefusesItsExistingId()
        OpenMain()
        Dim lzForm As Form_UpdateXML = Form_UpdateXML.Display("BKT:GENERAL", DisplayMode.Update)
        Dim lzXML As Control = Part(Of Control)(lzForm, "txtXML")
        ' The replacement includes the closing tag's "<", so only the whole description element's
        ' text is matched.
        lzXML.Text = lzXML.Text.Replace("<Description>The starter bucket<", "<Description>Edited<")
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        Assert.Empty(ErrorsShown)
        Assert.Equal("Edited", gzSession.Cache.GetCachedObject("BKT:GENERAL").Description)
        lzForm = Form_UpdateXML.Display("BKT:GENERAL", DisplayMode.Create)
        lzXML = Part(Of Control)(lzForm, "txtXML")
        lzXML.Text = lzXML.Text.Replace("<Name>General<", "<Name>Copy<")
        Part(Of Button)(lzForm, "cmdOK").PerformClick()
        ' The refusal names BKT:GENERAL, the ID the copied XML still carries.
        Assert.Contains("BKT:GENERAL", String.Join("|", ErrorsShown))
        Assert.Single(gzSession.Cache.Buckets.Cast(Of Bucket))
    End Sub

    ''' <summary>
    ''' After an export, the General bucket's description is changed. Import must list General as
    ''' Updated, and applying it must restore the exported description.
    ''' </summary>
    <Fact>
    Public Sub MetadataImportPutsBackAChangedObjectFromItsExport()
        OpenMain()
        Dim lstrDir As String = ExportMetadata()
        ' The cached bucket is cloned before it is changed, so the cache changes only through
        ' UpdateCacheObject.
        Dim lzBucket As CacheObject = gzSession.Cache.GetCachedObject("BKT:GENERAL").Clone
        lzBucket.Description = "Changed"
        Assert.Equal(RC_OK, gzSession.UpdateCacheObject(lzBucket, Nothing, New ErrorInfo))
        Dim lzForm As Form_admin_ImportMetadata = OpenMetadataImport(lstrDir)
        Dim lzList As CimeraListView = Part(Of CimeraListView)(lzForm, "lvwMTDObjects")
        ' In the import list, column 3 holds the object ID and column 2 its state; the STA:$EXISTS
        ' row is unchanged.
        Assert.Equal("NoChange", lzList.Items.Cast(Of ListViewItem).Single(Function(r) r.SubItems(3).Text = "STA:$EXISTS").SubItems(2).Text)
        Part(Of Button)(lzForm, "cmdRemoveNoChanges").PerformClick()
        ' After the unchanged rows are removed, exactly one row remains: the changed bucket.
        Dim lzRow As ListViewItem = Assert.Single(lzList.Items.Cast(Of ListViewItem))
        Assert.Equal({"BKT:GENERAL", "Updated"}, {lzRow.SubItems(3).Text, lzRow.SubItems(2).Text})
        lzRow.Selected = True
        ' The menu handler is called directly with the row selected, as Add or Update acts on the
        ' selection.
        lzForm.mnuAddOrUpdate(Nothing, EventArgs.Empty)
        Assert.Empty(ErrorsShown)
        Assert.Equal("The starter bucket", gzSession.Cache.GetCachedObject("BKT:GENERAL").Description)
    End Sub

    ''' <summary>
    ''' A user deleted after the export must be listed as New by the import. Once imported, the user
    ''' must be refused the password "change" and must log on with the password an administrator
    ''' then sets.
    ''' </summary>
    <Fact>
    Public Sub MetadataImportCreatesADeletedUserWhoLogsOnWithThePasswordAnAdministratorSets()
        OpenMain()
        Dim lzErr As New ErrorInfo, lzJane As User = NewUser("JANE", "pw1")
        Dim lstrDir As String = ExportMetadata()
        ' The delete comes after the export, so the export still holds the user that the import
        ' brings back.
        Assert.Equal(RC_OK, gzSession.DeleteSecurityCacheObject(lzJane.ObjectID, Nothing, lzErr))
        Dim lzForm As Form_admin_ImportMetadata = OpenMetadataImport(lstrDir)
        Dim lzRow As ListViewItem = Part(Of CimeraListView)(lzForm, "lvwMTDObjects").Items.Cast(Of ListViewItem).Single(Function(r) r.SubItems(3).Text = lzJane.ObjectID)
        Assert.Equal("New", lzRow.SubItems(2).Text)
        lzRow.Selected = True
        lzForm.mnuAddOrUpdate(Nothing, EventArgs.Empty)
        Assert.Empty(ErrorsShown)
        ' The Notes column used to promise every imported user the password "change".
        Dim lzRefused As New ErrorInfo
        ' Disconnect is called on whatever Logon returns; the refusal is read from lzRefused.
        Logon("JANE", "change", lzRefused).Disconnect()
        Assert.True(lzRefused.RC > RC_WARNING)
        ' The empty second argument is the old password; the administrator session sets pw2
        ' without it.
        Assert.Equal(RC_OK, gzSession.SetPassword(lzJane.ObjectID, "", "pw2", lzErr))
        Dim lzJaneSession As Session = Logon("JANE", "pw2", lzErr)
        Assert.True(lzErr.RC = RC_OK, lzErr.ToString)
        lzJaneSession.Disconnect()
    End Sub

    ''' <summary>
    ''' A link created with the explicit ID LNK:1, as an import does, must not stop the next created
    ''' link from getting an ID of its own.
    ''' </summary>
    <Fact>
    Public Sub NewLinkAfterAnImportedLinkGetsAnUnusedId()
        OpenMain()
        ' Import Metadata adds a link from another database with that database's ID.
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(New Link("LNK:1", "Connects", "", "connects to", "is connected from", Link.LinkType.PeerPeer, 0), Nothing, lzErr))
        Dim lzLink As CacheObject = New Link("", "Uses", "", "uses", "is used by", Link.LinkType.PeerPeer, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        ' Both IDs must still give their own names, so the new link did not take LNK:1.
        Assert.Equal({"Connects", "Uses"}, {gzSession.Cache.GetCachedObject("LNK:1").Name, gzSession.Cache.GetCachedObject(lzLink.ObjectID).Name})
    End Sub

    ''' <summary>
    ''' The Cache Administration window for buckets must list General, and must be reused when
    ''' displayed again. Its Update entry must open the bucket form once.
    ''' </summary>
    <Fact>
    Public Sub CacheAdministrationListsBucketsAndReusesItsWindow()
        OpenMain()
        Dim lzForm As Form_CacheAdministration = Form_CacheAdministration.Display(GetType(Bucket))
        Assert.Equal("Administer Buckets", lzForm.Text)
        Dim lzList As CacheObjectListView = Part(Of CacheObjectListView)(lzForm, "lvwCacheObjects")
        ' Column 1 of the single row holds the bucket's ID.
        Assert.Equal("BKT:GENERAL", Assert.Single(lzList.Items.Cast(Of ListViewItem)).SubItems(1).Text)
        ' A second Display for the same type must return the window already open.
        Assert.Same(lzForm, Form_CacheAdministration.Display(GetType(Bucket)))
        lzList.Items(0).Selected = True
        Dim lzMenu As CacheAdminContextMenu = Part(Of CacheAdminContextMenu)(lzForm, "CacheObjectContextMenu")
        ' The menu's entries are built from the list's current selection before Update is clicked.
        lzMenu.BuildMenu(lzList.SelectedItems)
        lzMenu.Items(CacheAdminContextMenu.MenuItemEntry.ITEM_UPDATE).PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_Admin_Bucket))
        Assert.Empty(ErrorsShown)
    End Sub

End Class
