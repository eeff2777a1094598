' Tests of the Process Modeller's faults, run through the item type editor, the lifecycle editor
' and direct session calls. They share the partial class ModellerTests, so they use its helpers
' (CreateItemType, AddSectionAndField, SetProperty, CreateStatus, CreateLink, PickInList,
' AllControls). Two private helpers here prepare the Server editor: one creates a link and a valid
' link before opening the editor on its Item Fields tab, and the other opens that tab alone. Each
' test changes something through the controls, saves, and then checks the session cache, a freshly
' built item form or a fresh logon. Most tests end by asserting that ErrorsShown is empty.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>Process Modeller faults, through the same editors and helpers as ModellerTests.</summary>
Partial Public Class ModellerTests

    ''' <summary>
    ''' Adds an Actions section with a Note field to Server, then a custom action in that section.
    ''' It gives the action a format whose first pipe-separated part is the button text. It then
    ''' checks the saved type and a new Server item's create form.
    ''' </summary>
    <Fact>
    Public Sub CustomActionAddedToAServerSectionIsSavedAsACustomAction()
        OpenMain()
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
        ' AddSectionAndField appends the new section at the end of MiddleArea's Sections, which is
        ' why the next line takes Last to find it.
        AddSectionAndField(lzEditor, "Actions", "Note")
        Dim lzLayout As uc_FormLayout = Part(Of uc_FormLayout)(lzEditor, "ItemFieldsLayout")
        Dim lzSection As uc_Section = Part(Of Control)(Part(Of uc_FormArea)(lzLayout, "MiddleArea"), "Sections").Controls.OfType(Of uc_Section).Last
        ' ErrorsShown is checked straight after the add, so a failure here is told apart from one
        ' during Save.
        Part(Of uc_SectionArea)(lzSection, "SectionMiddle").AddNewCustomAction()
        Assert.Empty(ErrorsShown)
        SetProperty(Part(Of uc_PropertyGrid)(lzLayout, "PropertyGrid"), "Button-text | cmd | args", "Go | PlugInClassName=SamplePlugIns.SampleCustomAction")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        ' Single with this predicate fails on zero or on two or more custom actions, so it also
        ' catches Save storing the action twice.
        Dim lzFdi As FormDisplayItem = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER").CIDisplayItems.Cast(Of FormDisplayItem).Single(Function(f) f.DisplaysACustomAction)
        ' Removing spaces turns "Go | PlugInClassName=…" into "Go|PlugInClassName=…", so the check
        ' holds however the stored format is spaced around its pipes.
        Assert.StartsWith("Go|", lzFdi.ControlFormat.Replace(" ", ""))
        Dim lzCI As CIObject = Nothing
        ' GetNewCI builds an unsaved Server item in the General bucket. A Create-mode form over it
        ' is built from the type's display items as they were just saved.
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, New ErrorInfo))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Assert.Equal("Go", AllControls(lzForm).OfType(Of FieldControl_CustomAction).Single.ButtonText)
    End Sub

    ''' <summary>
    ''' Makes a valid link Server feeds server, opens Server's editor on its Item Fields layout and
    ''' gives the valid link's display item there.
    ''' </summary>
    Private Function ServerLayoutWithAValidLinkField(ByRef rzEditor As Form_ItemTypeEditor, ByRef rzLayout As uc_FormLayout) As uc_FDI
        ' Both parts of the rule use this one ValidLinkPart object, so the valid link joins Server
        ' to Server. The last argument pair and the access level are the same as in the other
        ' valid link tests.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzLink As CacheObject = New Link("", "Feeds", "", "feeds", "fed by", Link.LinkType.PeerPeer, 0)
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Dim lzValidLink As CacheObject = New ValidLink("", "Server feeds server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzValidLink, Nothing, lzErr))
        ' The editor is opened only after both objects exist, so the layout it builds includes a
        ' display item for the new valid link.
        rzEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
        ' Anything shown while the editor opened is discarded, so the callers' later Assert.Empty
        ' checks only what happens from here on.
        ErrorsShown.Clear()
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(rzEditor, "PropsAndFields")
        ' Tabs(1) is the Item Fields tab, whose layout holds the display items.
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        rzLayout = Part(Of uc_FormLayout)(rzEditor, "ItemFieldsLayout")
        ' The display item's ObjectID begins with the valid link's ID, so StartsWith matches it
        ' where an equality test would not. First throws if the layout shows no such item.
        Return AllControls(rzLayout).OfType(Of uc_FDI).First(Function(f) f.Fdi.ObjectID.StartsWith(lzValidLink.ObjectID))
    End Function

    ''' <summary>Types the text into the hide expression of the display item shown, and leaves it unconfirmed.</summary>
    Private Sub TypeHideExpression(ByVal rzLayout As uc_FormLayout, ByVal rstrText As String)
        ' The grid row is found by its title. First throws if the grid is not showing a display
        ' item's properties, so callers must select one first.
        Dim lzValue As uc_PropValue = AllControls(Part(Of uc_PropertyGrid)(rzLayout, "PropertyGrid")).OfType(Of uc_PropValue).First(Function(v) v.Prop.Title = "Hide from Display Item expression")
        ' Focus comes before the text so the box is in its editing state, as when a user types.
        ' Nothing then leaves the box or calls CheckValid, so the value stays unconfirmed.
        Part(Of TextBox)(lzValue, "txtValue").Focus()
        Part(Of TextBox)(lzValue, "txtValue").Text = rstrText
    End Sub

    ''' <summary>
    ''' A hide expression typed into the valid link's display item and left unconfirmed must still
    ''' be saved when Save is pressed straight away.
    ''' </summary>
    <Fact>
    Public Sub HideExpressionOfAValidLinkFieldIsSaved()
        OpenMain()
        Dim lzEditor As Form_ItemTypeEditor = Nothing, lzLayout As uc_FormLayout = Nothing
        Dim lzFdi As uc_FDI = ServerLayoutWithAValidLinkField(lzEditor, lzLayout)
        ' ShowProperties puts this display item's properties into the grid that TypeHideExpression
        ' searches.
        lzLayout.ShowProperties(lzFdi)
        ' Typed and left unconfirmed, as a user who goes straight to Save.
        TypeHideExpression(lzLayout, "'FALSE'")
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        gzSession.Disconnect() ' what the database holds
        ' Logging on again rebuilds the cache from what Save stored, rather than reading the
        ' editor's in-memory copy.
        LogOn()
        ' Quotes are trimmed and case is raised, so 'FALSE', FALSE or 'false' stored for the typed
        ' text all compare equal to FALSE.
        Assert.Equal("FALSE", gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER").CIDisplayItems(lzFdi.Fdi.ObjectID).HideFromDisplayItemExpressionString.Trim("'"c).ToUpper)
    End Sub

    ''' <summary>
    ''' A valid link refused for its link counts must keep an empty ObjectID, so the same object can
    ''' be created again once corrected. A second valid link then gets a different ID.
    ''' </summary>
    <Fact>
    Public Sub FailedCreateLeavesTheValidLinkAsItWasSoTheNextGetsItsOwnID()
        LogOn()
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 2, 1, True, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzValidLink As CacheObject = New ValidLink("", "Server feeds server", "", "LNK:$HISTORY", ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)
        Assert.True(gzSession.CreateCacheObject(lzValidLink, Nothing, New ErrorInfo) > RC_WARNING)
        Assert.Equal("", lzValidLink.ObjectID)
        ' Raising MaxLinks to 3 puts it above the second argument, 2. Because lzPart is both parts
        ' of the rule, both ends change together.
        lzPart.MaxLinks = 3
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzValidLink, Nothing, lzErr))
        Dim lzSecond As CacheObject = New ValidLink("", "Server feeds server again", "", "LNK:$HISTORY", ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)
        ' The message text of lzErr is passed so that a refusal here shows why it was refused.
        Assert.True(gzSession.CreateCacheObject(lzSecond, Nothing, lzErr) = RC_OK, lzErr.ToString)
        ' The two successful creates must have produced distinct IDs; equal IDs would mean the
        ' second stored over the first.
        Assert.NotEqual(lzValidLink.ObjectID, lzSecond.ObjectID)
    End Sub

    ''' <summary>
    ''' Deleting a link that a valid link uses must be refused with a message naming the link and
    ''' the valid link. The link must stay in the cache, and deleting the valid link must still
    ''' succeed.
    ''' </summary>
    <Fact>
    Public Sub DeleteOfALinkThatAValidLinkUsesIsRefusedNamingIt()
        LogOn()
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzLink As CacheObject = New Link("", "Relates to", "", "relates to", "related to", Link.LinkType.PeerPeer, 0)
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Dim lzValidLink As CacheObject = New ValidLink("", "Server relates to server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzValidLink, Nothing, lzErr))
        Assert.True(gzSession.DeleteCacheObject(lzLink.ObjectID, Nothing, lzErr) > RC_WARNING)
        ' The expected text is built from both objects' actual IDs, so it holds whatever IDs the
        ' server assigned.
        Assert.Contains("Object '" & lzLink.ObjectID & "' cannot be changed: 'Server relates to server' (" & lzValidLink.ObjectID & ") uses it", lzErr.ToString)
        Assert.True(gzSession.Cache.Links.Exists(lzLink.ObjectID))
        ' Deleting the valid link afterwards must succeed, showing that the refused delete left
        ' the rule whole.
        Assert.Equal(RC_OK, gzSession.DeleteCacheObject(lzValidLink.ObjectID, Nothing, New ErrorInfo))
    End Sub

    ''' <summary>
    ''' A new type, Rack, in General, opened for update with only its Item Fields tab viewed and
    ''' then saved. On a new Rack item's create form the inherited Name field must accept typing.
    ''' </summary>
    <Fact>
    Public Sub OpeningTheItemFieldsTabLeavesTheInheritedNameTypable()
        OpenMain()
        Dim lzType As ItemType = CreateItemType("Rack", ItemType.ROOT_UNVERSIONED, ItemType.CategoryType.eCreatable, False, "General")
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display(lzType.ObjectID, DisplayMode.Update)
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzEditor, "PropsAndFields")
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        ' The answer is queued before the click because the message box is modal and appears
        ' during Save.
        AnswerMessageBox("OK") ' "No changes made!": only the tab was opened
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI(lzType.ObjectID, "BKT:GENERAL", lzCI, New ErrorInfo))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        ' First takes the first alphanumeric field control on the form; this type's only one is
        ' the inherited Name.
        Assert.False(AllControls(lzForm).OfType(Of FieldControl_AlphaNum).First.IsReadOnly)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' A hide expression typed and left unconfirmed must be kept when the user clicks another
    ''' display item in the layout before saving.
    ''' </summary>
    <Fact>
    Public Sub HideExpressionTypedIsKeptWhenAnotherDisplayItemIsChosen()
        OpenMain()
        Dim lzEditor As Form_ItemTypeEditor = Nothing, lzLayout As uc_FormLayout = Nothing
        Dim lzFdi As uc_FDI = ServerLayoutWithAValidLinkField(lzEditor, lzLayout)
        ' Any display item other than the valid link's will do. First throws if the layout shows
        ' only one.
        Dim lzOther As uc_FDI = AllControls(lzLayout).OfType(Of uc_FDI).First(Function(f) f IsNot lzFdi)
        ' Control_MouseDown with a left-button click at (5, 5) selects the display item as a click
        ' would, so the grid shows its properties.
        lzLayout.Control_MouseDown(lzFdi, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' Typed, then another display item is clicked in the layout.
        TypeHideExpression(lzLayout, "'FALSE'")
        ' Clicking the other item switches the grid away while the typed value is still
        ' unconfirmed; this is the case being tested.
        lzLayout.Control_MouseDown(lzOther, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        ' No new logon: this reads the session cache as Save left it.
        Assert.Equal("FALSE", gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER").CIDisplayItems(lzFdi.Fdi.ObjectID).HideFromDisplayItemExpressionString.Trim("'"c).ToUpper)
    End Sub

    ''' <summary>The Server type's editor in Update mode, on its Item Fields tab.</summary>
    Private Function ServerItemFieldsInUpdate() As Form_ItemTypeEditor
        ' The editor opens in Update mode; Tabs(1) is Item Fields, the layout the callers work in.
        OpenMain()
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzEditor, "PropsAndFields")
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        Return lzEditor
    End Function

    ''' <summary>
    ''' A field added through the top area of the Server section must come before Name on a new
    ''' Server item's form.
    ''' </summary>
    <Fact>
    Public Sub FieldAddedAtTheTopOfTheServerSectionIsAboveNameOnTheForm()
        Dim lzEditor As Form_ItemTypeEditor = ServerItemFieldsInUpdate()
        ' Single with the SEC:SERVER predicate fails unless the layout shows exactly one Server
        ' section.
        Dim lzSection As uc_Section = AllControls(Part(Of uc_FormLayout)(lzEditor, "ItemFieldsLayout")).OfType(Of uc_Section).Single(Function(s) s.Section.ID = "SEC:SERVER")
        ' The new-field form is modal, so its handler is registered before AddNewField opens it.
        WhenShown(Of Form_NewField)(Sub(f)
                                        Part(Of Control)(f, "txtFieldName").Text = "Rack"
                                        Part(Of Button)(f, "cmdCreate").PerformClick()
                                    End Sub)
        ' SectionTop is the top area of the section, so the new field goes above the ones already
        ' there.
        Part(Of uc_SectionArea)(lzSection, "SectionTop").AddNewField()
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, New ErrorInfo))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzShown As UserControl_ItemDisplaySection = AllControls(lzForm).OfType(Of UserControl_ItemDisplaySection).Single(Function(s) s.Section.ID = "SEC:SERVER")
        ' Each field control's first label is its caption. The expected order is {"Rack", "Name"}:
        ' the new field, then the inherited Name.
        Assert.Equal({"Rack", "Name"}, lzShown.FieldControls.Select(Function(c) c.Controls.OfType(Of Label).First.Text))
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Closing the type editor or the link editor after only viewing their fields tab must not ask
    ''' to save.
    ''' </summary>
    <Fact>
    Public Sub EditorsCloseWithoutAskingWhenOnlyTheirFieldsWereViewed()
        Dim lzEditor As Form_ItemTypeEditor = ServerItemFieldsInUpdate()
        ' Should it ask to save, Cancel keeps the window open.
        AnswerMessageBox("Cancel")
        lzEditor.Close()
        Assert.True(lzEditor.IsDisposed)
        ' CreateLink makes a parent-child link named Depends through its editor, so there is a
        ' link to open next.
        CreateLink("Depends")
        Dim lzLinkEditor As Form_LinkEditor = Form_LinkEditor.Display(gzSession.Cache.Links.FindByName("Depends"), DisplayMode.Update)
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzLinkEditor, "PropsAndFields")
        ' Tabs(1) of the link editor is the tab its fields are viewed on, as with the type editor.
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        AnswerMessageBox("Cancel")
        lzLinkEditor.Close()
        Assert.True(lzLinkEditor.IsDisposed)
    End Sub

    ''' <summary>
    ''' With Name's display item shown, every value in the grid left at its default must pass
    ''' ValidateAllProperties.
    ''' </summary>
    <Fact>
    Public Sub LayoutSpacesLeftAtDefaultPassTheirCheck()
        Dim lzLayout As uc_FormLayout = Part(Of uc_FormLayout)(ServerItemFieldsInUpdate(), "ItemFieldsLayout")
        ' FLD:A$CINAME is Name's field ID, so this shows Name's display item in the grid.
        lzLayout.ShowProperties(AllControls(lzLayout).OfType(Of uc_FDI).First(Function(f) f.Fdi.ObjectID = "FLD:A$CINAME"))
        ' Every value confirmed as it stands, as Tab through the grid confirms it.
        Assert.True(Part(Of uc_PropertyGrid)(lzLayout, "PropertyGrid").ValidateAllProperties())
    End Sub

    ''' <summary>
    ''' Three statuses are added to a new lifecycle, and Retired is removed through the graph's
    ''' context menu. Only Installed and Ordered must remain.
    ''' </summary>
    <Fact>
    Public Sub RemovingAStatusFromTheLifecycleGraphLeavesTheOtherStatuses()
        OpenMain()
        CreateStatus("Ordered") : CreateStatus("Installed") : CreateStatus("Retired")
        Dim lzEditor As Form_LifecycleEditor = Form_LifecycleEditor.Display(CType(Nothing, LifeCycle), DisplayMode.Create)
        ' The picker handler selects all three rows before mnuAddStatus opens the modal status
        ' selector.
        WhenShown(Of Form_Admin_SelectSTA)(Sub(f) PickInList(f, "mlvwStatuses", "Ordered", "Installed", "Retired"))
        Part(Of ToolStripMenuItem)(lzEditor, "mnuAddStatus").PerformClick()
        Dim lzGraph As ZalvaRen.NetworkDiagram.NetworkGraph = Part(Of ZalvaRen.NetworkDiagram.NetworkGraph)(lzEditor, "NetworkDiagram")
        ' SelectItem is not public, so it is called by reflection with Retired's node, as a click
        ' on that node selects it.
        GetType(ZalvaRen.NetworkDiagram.NetworkGraph).GetMethod("SelectItem", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzGraph, {lzGraph.Nodes.Values.Single(Function(n) n.Text = "Retired")})
        ' The menu is shown at (5, 5) as a right-click would show it, before its Remove entry is
        ' clicked.
        lzGraph.DrawingContextMenu.Show(lzGraph, New Drawing.Point(5, 5))
        lzGraph.DrawingContextMenu.Items(LifecycleEditor_ContextMenu.MenuItemEntry.ITEM_REMOVE_STATUS).PerformClick()
        ' Node text is split on spaces and only its first word is kept, because a node's text can
        ' carry more after the status name. Sorting makes the check independent of node order.
        Assert.Equal({"Installed", "Ordered"}, lzGraph.Nodes.Values.Select(Function(n) n.Text.Split(" "c)(0)).OrderBy(Function(t) t))
    End Sub

    ''' <summary>
    ''' In a new lifecycle, the ID row left blank must pass ValidateAllProperties.
    ''' </summary>
    <Fact>
    Public Sub NewLifecycleWithItsIdLeftBlankPassesItsCheck()
        OpenMain()
        Dim lzEditor As Form_LifecycleEditor = Form_LifecycleEditor.Display(CType(Nothing, LifeCycle), DisplayMode.Create)
        ' Left blank, the server gives the ID; Tab through the grid confirms it as it stands.
        Assert.True(Part(Of uc_PropertyGrid)(lzEditor, "LifecycleProperties").ValidateAllProperties())
    End Sub

End Class
