Imports System.Reflection
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' The user controls that ZalvaRenCimeraControls' screens embed, each doing its part in its screen with data from the starter
''' database: servers web01, web02 and db01 are made for the run.
''' </summary>
Public Class ControlTests
    Inherits GuiTest

    ''' <summary>
    ''' Opens the main form and creates three Server items, web01, web02 and db01, in BKT:GENERAL.
    ''' The query tests count against these: "web%" matches two of them, and a Created date from
    ''' yesterday onward matches all three.
    ''' </summary>
    Private Function OpenMainWithServers() As Form_Main
        Dim lzMain As Form_Main = OpenMain()
        Dim lzErr As New ErrorInfo
        For Each lstrName As String In {"web01", "web02", "db01"}
            Dim lzCI As CIObject = Nothing
            ' GetNewCI fills lzCI with a new, unsaved item of the type; the item is named before
            ' CreateCI stores it.
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrName)
            Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        Next
        Return lzMain
    End Function

    ''' <summary>Picks the entry shown as rstrText in a combo box as a user does (the pick is committed).</summary>
    Private Shared Sub Pick(rzCombo As ComboBox, rstrText As String)
        ' Matching by GetItemText compares the text the combo shows, whatever the item objects
        ' are; First throws if no entry shows rstrText. In Windows Forms, setting SelectedItem
        ' from code does not raise SelectionChangeCommitted. Its protected raiser is therefore
        ' invoked through reflection, to reach the handlers a user's pick would reach.
        rzCombo.SelectedItem = rzCombo.Items.Cast(Of Object).First(Function(i) rzCombo.GetItemText(i) = rstrText)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(rzCombo, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Query Builder on Server with one condition made in its condition dialog (the field, the operator,
    ''' and the value set on the value editor shown; the dialog closed by rstrButton), run; gives the query form.
    ''' </summary>
    Private Function RunServerQueryWithACondition(rstrField As String, rstrOperator As String, rzSetValue As Action(Of Control), Optional rstrButton As String = "cmdOK") As Form_Query
        ' The order is: open with servers, choose the type, register the dialog handler, and click
        ' Add to show the dialog. Then the query is run and messages are pumped so the result
        ' count is current.
        OpenMainWithServers()
        Dim lzForm As Form_Query = Form_Query.Display(UserQuery.QueryType.querybuilder)
        Dim lzEditor As QueryControl_CIQueryEditor = Part(Of QueryControl_CIQueryEditor)(lzForm, "QueryEditor")
        ' The type is picked before the condition dialog opens, so the dialog works on Server's
        ' fields.
        Pick(Part(Of ComboBox)(lzEditor, "cboType"), "Server")
        ' WhenShown must be set up before the cmdAdd click below, which shows the dialog. The
        ' handler fills in the condition and closes the dialog with rstrButton.
        WhenShown(Of Form_QueryCondition)(
            Sub(f)
                Dim lzBuilder As QueryControl_ConditionBuilder = Part(Of QueryControl_ConditionBuilder)(f, "ConditionBuilder")
                ' The field list is a nested control that holds an inner combo named mzCombo, so
                ' the committed pick goes to that inner combo.
                Pick(Part(Of ComboBox)(Part(Of Control)(lzBuilder, "cboField"), "mzCombo"), rstrField)
                ' The operator is chosen by index alone, and no commit event is raised.
                ' FindStringExact gives -1 when the text is not in the list, which would leave no
                ' operator selected.
                Part(Of ComboBox)(lzBuilder, "cboOperator").SelectedIndex = Part(Of ComboBox)(lzBuilder, "cboOperator").FindStringExact(rstrOperator)
                ' The value editor is the first child of pnlValue; callers cast it, or reach into
                ' it, according to the field type chosen.
                rzSetValue(Part(Of Control)(lzBuilder, "pnlValue").Controls(0))
                Part(Of UltraButton)(f, rstrButton).PerformClick()
            End Sub)
        Part(Of Button)(lzEditor, "cmdAdd").PerformClick()
        Part(Of ToolStripMenuItem)(lzForm, "mnuRun_Run").PerformClick()
        Application.DoEvents()
        Return lzForm
    End Function

    <Fact>
    Public Sub QueryBuilderEditorRunsATypeWithAConditionBuiltInItsConditionDialog()
        ' The like pattern "web%" takes web01 and web02 and leaves out db01, hence "2 rows".
        Dim lzForm As Form_Query = RunServerQueryWithACondition("Name", "is like", Sub(v) Part(Of Control)(v, "UltraTextEditor1").Text = "web%")
        Assert.Equal("Name is like web%", Part(Of ListView)(Part(Of QueryControl_CIQueryEditor)(lzForm, "QueryEditor"), "lvwConditions").Items(0).Text)
        ' Only the first line of the joined errors goes into the failure message, which keeps it
        ' short.
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("2 rows", Part(Of Object)(Part(Of Object)(lzForm, "QueryResults"), "lblCount").Text)
    End Sub

    <Fact>
    Public Sub QueryBuilderConditionOnTheOwnerOffersItsGroupAndUserChoices()
        Dim lblnOffered As Boolean
        ' The dialog is closed with cmdCancel, so no condition is added. The test only records
        ' whether the Add button's context menu became visible, and it reads this while the dialog
        ' is still open.
        RunServerQueryWithACondition("Owner", "is any of", Sub(v)
                                                               Part(Of UltraButton)(v, "cmdAdd").PerformClick()
                                                               lblnOffered = Part(Of ContextMenuStrip)(v, "AddButtonContextMenu").Visible
                                                           End Sub, "cmdCancel")
        ' Add... opened a plain user list, whose bare user (USR:x) no owner holds (GRP:x/USR:y).
        Assert.True(lblnOffered)
    End Sub

    ''' <summary>
    ''' Returns every descendant depth first, each control ahead of its own children; the root
    ''' control itself is not included.
    ''' </summary>
    Private Shared Function AllControls(rzControl As Control) As IEnumerable(Of Control)
        Return rzControl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Runs an event handler of a control (or of its base classes) as its event would.</summary>
    Private Shared Sub Raise(rzOwner As Object, rstrHandler As String)
        ' Starting from the runtime type, this walks up the base types until one of them declares
        ' the non-public instance method. A per-type DeclaredOnly lookup is needed because
        ' reflection on a derived type does not return private methods of its bases. If no type
        ' declares the method, lzType becomes Nothing and the next lookup throws. The handler is
        ' called as its event would call it, with the owner as sender and empty EventArgs.
        Dim lzType As Type = rzOwner.GetType
        While lzType.GetMethod(rstrHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly) Is Nothing
            lzType = lzType.BaseType
        End While
        lzType.GetMethod(rstrHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly).Invoke(rzOwner, {rzOwner, EventArgs.Empty})
    End Sub

    Private Function CreateObject(rzObject As CacheObject) As String
        Dim lzErr As New ErrorInfo
        ' Any code up to RC_WARNING is accepted, so warnings pass; on failure, the message is the
        ' error info's text.
        Assert.True(gzSession.CreateCacheObject(rzObject, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The objects are built without an ID of their own, and the ID is read back after the
        ' create call. Callers use this returned ID as the key in later steps.
        Return rzObject.ObjectID
    End Function

    ''' <summary>
    ''' Builds a display item that places rstrID in section rstrSection with format rstrFormat;
    ''' every other layout argument stays fixed.
    ''' </summary>
    Private Shared Function Item(rstrSection As String, rstrID As String, rstrFormat As String) As FormDisplayItem
        Return New FormDisplayItem(rstrSection, rstrID, 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                   FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, rstrFormat, "")
    End Function

    <Fact>
    Public Sub NumericSelectionListAndLinkedItemsFieldsTakeAndShowTheirValues()
        OpenMainWithServers()
        ' A rack type: units (numeric), door (selection list) and the servers it holds, listed as linked items.
        Dim lstrType As String = CreateObject(New ItemType("", "Rack", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0))
        ' Two link parts: one accepts the new rack type and the other accepts Server, and both
        ' have the same access level and bounds.
        Dim lzRack As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), lzServer As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzRack.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, lstrType, Nothing))
        lzServer.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lstrLink As String = CreateObject(New Link("", "Holding", "", "holds", "held in", Link.LinkType.PeerPeer, 0))
        ' The rack part is passed before the server part. The rack's form shows this valid link
        ' under its ID with ":F", and Server's form shows it under ":B".
        Dim lstrValidLink As String = CreateObject(New ValidLink("", "Rack holds server", "", lstrLink, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzRack, lzServer, 0))
        ' The fields, the section and the display items are added to the type held in the cache.
        ' They take effect only when UpdateCacheObject saves that type.
        Dim lzType As ItemType = DirectCast(gzSession.Cache.CITypes.RawItemTypes(lstrType), ItemType)
        lzType.CIFields.Add(New FieldDef("FLD:FUNITS", "Units", "", FieldDef.FieldType.Numeric, 0, "", "", False, False, False, False, ""))
        lzType.CIFields.Add(New FieldDef("FLD:LDOOR", "Door", "", FieldDef.FieldType.StandardSelectionList, 0, "open,closed", "", False, False, False, False, ""))
        lzType.CISections.Add(New FormSection("SEC:RACK", "Rack"))
        lzType.CIDisplayItems.Add(Item("SEC:RACK", "FLD:FUNITS", ""))
        lzType.CIDisplayItems.Add(Item("SEC:RACK", "FLD:LDOOR", ""))
        lzType.CIDisplayItems.Add(Item("SEC:RACK", lstrValidLink & ":F", "LinksCIObjectID"))
        Dim lzErr As New ErrorInfo, lzServers As LiveObjects = Nothing
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' Servers show the racks holding them as links.
        lzType = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        lzType.CIDisplayItems.Add(Item("SEC:SERVER", lstrValidLink & ":B", ""))
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' web01 is found and copied to the clipboard, so the linked items field's paste later on
        ' has an item to take.
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Server WHERE name = 'web01'", gzSession.Cache).Query, lzServers, lzErr) <= RC_WARNING, lzErr.ToString)
        CimeraCommonFunctions.CopyItemsToCimeraClipboard(lzServers)

        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI(lstrType, "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "rack1")
        ' The unsaved rack is shown in create mode. Each field control is found by its type, since
        ' the rack type has one field of each kind.
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzUnits As FieldControl_Numeric = AllControls(lzForm).OfType(Of FieldControl_Numeric).Single
        Part(Of Control)(lzUnits, "NumericEditor").Text = "42"
        ' After typing, the editor's Leave handler is run, as leaving the editor would run it.
        Raise(lzUnits, "NumericEditor_Leave")
        Dim lzDoor As FieldControl_SelectionList = AllControls(lzForm).OfType(Of FieldControl_SelectionList).Single
        Dim lzList As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzDoor, "cboList")
        ' The list holds a blank entry ahead of the defined values, in their defined order: "",
        ' "open", "closed". Index 2 below is therefore "closed".
        Assert.Equal(", open, closed", String.Join(", ", lzList.Items.Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) i.DisplayText)))
        lzList.SelectedIndex = 2
        Raise(lzDoor, "Combo_SelectionChangeCommitted")
        ' The paste takes web01 from the clipboard as the server this rack holds.
        Raise(AllControls(lzForm).OfType(Of FieldControl_LinkedItems).Single, "Paste_Click")
        Raise(lzForm, "Save_Click")
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))

        Dim lzRacks As LiveObjects = Nothing
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Rack WHERE name = 'rack1'", gzSession.Cache).Query, lzRacks, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lzSaved As CIObject = lzRacks.GetCIObject(1)
        ' Both fields are checked in one assert: "42" and "closed" give "42|closed".
        Assert.Equal("42|closed", lzSaved.Fields.GetValue("FLD:FUNITS") & "|" & lzSaved.Fields.GetValue("FLD:LDOOR"))
        CimeraCommonFunctions.DisplayCimeraObject(lzSaved.ObjectID, Nothing)
        ' Only forms that are still visible and not disposed are considered, so forms closed
        ' earlier do not make Single fail.
        lzForm = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed AndAlso f.Visible)
        Dim lzItems As ListView = Part(Of ListView)(AllControls(lzForm).OfType(Of FieldControl_LinkedItems).Single, "lvwItems")
        Assert.Equal("web01", Assert.Single(lzItems.Items.Cast(Of ListViewItem)).Text)
        CimeraCommonFunctions.DisplayCimeraObject(lzServers.GetLiveObject(1).ObjectID, Nothing)
        ' Last takes the most recently opened visible form, which is the server's, since the
        ' rack's form may still be open.
        lzForm = Application.OpenForms.OfType(Of Form_DisplayItem).Last(Function(f) Not f.IsDisposed AndAlso f.Visible)
        Dim lzLinks As CILinkListView = Part(Of CILinkListView)(AllControls(lzForm).OfType(Of FieldControl_Links).Single, "lvwLinks")
        ' The server's link list shows the rack holding it: its type in brackets, its name and a
        ' state text.
        Assert.Equal("[Rack] rack1 (Exists)", Assert.Single(lzLinks.Items.Cast(Of ListViewItem)).Text)
    End Sub

    <Fact>
    Public Sub BooleanFieldSetOnANewItemIsSaved()
        OpenMain()
        Dim lzType As ItemType = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType), lzErr As New ErrorInfo
        ' A boolean field is added to Server and placed in its section, so the create form shows a
        ' FieldControl_Boolean.
        lzType.CIFields.Add(New FieldDef("FLD:BCRITICAL", "Critical", "", FieldDef.FieldType.Boolean, 0, "", "", False, False, False, False, ""))
        lzType.CIDisplayItems.Add(Item("SEC:SERVER", "FLD:BCRITICAL", ""))
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lzCI As CIObject = Nothing, lzSaved As LiveObjects = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "app1")
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzCritical As FieldControl_Boolean = AllControls(lzForm).OfType(Of FieldControl_Boolean).Single
        ' Index 1 is expected to be stored as '1', which is the value the query below looks for.
        lzCritical.ComboBox.SelectedIndex = 1
        Raise(lzCritical, "SelectionList_Leave")
        Raise(lzForm, "Save_Click")
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Server WHERE Critical = '1'", gzSession.Cache).Query, lzSaved, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal("app1", lzSaved.GetCIObject(1).Fields.GetValue(CIObject.FLD_NAME))
    End Sub

    <Fact>
    Public Sub FormLayoutMovesADisplayItemAndASectionDraggedOntoSeparators()
        OpenMain()
        Dim lzType As ItemType = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType), lzErr As New ErrorInfo
        ' The added Notes section gives an empty target, with a separator to drop onto.
        lzType.CISections.Add(New FormSection("SEC:NOTES", "Notes"))
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzEditor, "PropsAndFields")
        ' The second tab holds the layout; DoEvents lets the layout build its tiles before they
        ' are searched.
        lzTabs.SelectedTab = lzTabs.Tabs(1)
        Application.DoEvents()
        Dim lzLayout As uc_FormLayout = Part(Of uc_FormLayout)(lzEditor, "ItemFieldsLayout")
        Dim lzName As uc_FDI = AllControls(lzLayout).OfType(Of uc_FDI).Single(Function(f) f.Fdi.ObjectID = "FLD:A$CINAME")
        Dim lzNotes As uc_Section = AllControls(lzLayout).OfType(Of uc_Section).Single(Function(s) s.Section.ID = "SEC:NOTES")
        Dim lzSeparator As uc_SeparatorFDI = AllControls(lzNotes).OfType(Of uc_SeparatorFDI).First
        ' Pressed on the name's tile, moved onto the separator in Notes, released.
        Dim lzOver As Point = lzName.PointToClient(lzSeparator.PointToScreen(New Point(lzSeparator.Width \ 2, lzSeparator.Height \ 2)))
        ' Down, move and up on the layout's handlers make one drag: press at (2, 2), move onto the
        ' target, and release there.
        lzLayout.Control_MouseDown(lzName, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        lzLayout.Control_MouseMove(lzName, New MouseEventArgs(MouseButtons.Left, 0, lzOver.X, lzOver.Y, 0))
        lzLayout.Control_MouseUp(lzName, New MouseEventArgs(MouseButtons.Left, 1, lzOver.X, lzOver.Y, 0))
        Assert.Contains(lzName, AllControls(lzNotes))
        ' The Notes section, dragged by its header (it shrinks to it once the drag starts) onto the separator of the form's top area.
        Dim lzTop As uc_SeparatorSection = AllControls(lzLayout).OfType(Of uc_SeparatorSection).Where(Function(c) c.Visible).OrderBy(Function(c) c.PointToScreen(Point.Empty).Y).First
        lzLayout.Control_MouseDown(lzNotes, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        lzLayout.Control_MouseMove(lzNotes, New MouseEventArgs(MouseButtons.Left, 0, 30, 30, 0))
        ' Messages are pumped so the section has shrunk to its header before its position is
        ' measured.
        Application.DoEvents()
        ' Subtracting Notes' screen origin from the target's screen point gives the target in
        ' Notes' client coordinates, measured after the shrink.
        lzOver = lzTop.PointToScreen(New Point(lzTop.Width \ 2, lzTop.Height \ 2)) - New Size(lzNotes.PointToScreen(Point.Empty))
        lzLayout.Control_MouseMove(lzNotes, New MouseEventArgs(MouseButtons.Left, 0, lzOver.X, lzOver.Y, 0))
        lzLayout.Control_MouseUp(lzNotes, New MouseEventArgs(MouseButtons.Left, 1, lzOver.X, lzOver.Y, 0))
        ' Saving writes the layout back to the type; the asserts then read the cached type.
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("SEC:NOTES", gzSession.Cache.CITypes("TYP:SERVER").CIDisplayItems("FLD:A$CINAME").SectionID)
        ' Notes, dropped in the form's top area, now stands above the root type's General section and Server.
        Assert.Equal("SEC:NOTES,TAB:$GENERAL,SEC:SERVER", String.Join(",", gzSession.Cache.CITypes("TYP:SERVER").CISections.Cast(Of FormSection).Select(Function(s) s.ID)))
    End Sub

    <Fact>
    Public Sub FormLayoutTilesAndHelpPagesAreFoundWhenStartedFromAnotherFolder()
        OpenMain()
        ' The current directory is process-wide, so it is kept here and restored in Finally,
        ' whatever the test does.
        Dim lstrStartedIn As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = IO.Path.GetTempPath
        Try
            Dim lzEditor As Form_ItemTypeEditor = Form_ItemTypeEditor.Display("TYP:SERVER", DisplayMode.Update)
            Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzEditor, "PropsAndFields")
            lzTabs.SelectedTab = lzTabs.Tabs(1)
            Application.DoEvents()
            Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
            Assert.Contains(AllControls(Part(Of uc_FormLayout)(lzEditor, "ItemFieldsLayout")).OfType(Of uc_FDI), Function(f) f.Fdi.ObjectID = "FLD:A$CINAME")
            ' The help path must lie under the Manuals folder in the program's base directory, not
            ' under the current directory, which is now the temp folder.
            Assert.StartsWith(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Manuals"), HelpTextReader.GetLocalHelpFilePath(HelpTextElement.STA_Name))
        Finally
            Environment.CurrentDirectory = lstrStartedIn
        End Try
    End Sub

    <Fact>
    Public Sub ValidLinkEditorShowsItsPartsAndRenamesItThroughItsPropertyManager()
        OpenMain()
        Dim lzPart1 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), lzPart2 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart1.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        lzPart2.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lstrLink As String = CreateObject(New Link("", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 0))
        ' Both valid links use the same link and parts. This first one is there to hold the name
        ' the rename tries.
        CreateObject(New ValidLink("", "Server feeds server", "", lstrLink, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0))
        Dim lstrID As String = CreateObject(New ValidLink("", "Server hosts server", "", lstrLink, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0))
        Dim lzEditor As Form_ValidLinkEditor = Form_ValidLinkEditor.Display(lstrID, DisplayMode.Update)
        Dim lzValues As List(Of uc_PropValue) = AllControls(Part(Of Control)(lzEditor, "ValidLinkProperties")).OfType(Of uc_PropValue).ToList
        ' The parent part shows the type's name, "Server", rather than its ID.
        Assert.Equal("Server", Part(Of TextBox)(lzValues.Single(Function(v) v.Prop.Title = "Parent Item Types"), "txtValue").Text)
        Dim lzName As uc_PropValue = lzValues.Single(Function(v) v.Prop.Title = "Name")
        ' A name another valid link has is refused; a new one is taken.
        Part(Of TextBox)(lzName, "txtValue").Text = "Server feeds server"
        ' CheckValid is run after each text change, before IsValid is read or the editor is saved.
        lzName.CheckValid()
        Assert.False(lzName.IsValid)
        Part(Of TextBox)(lzName, "txtValue").Text = "Server runs server"
        lzName.CheckValid()
        Part(Of ToolStripMenuItem)(lzEditor, "mnuSave").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("Server runs server", gzSession.Cache.ValidLinks(lstrID).Name)
    End Sub

    <Fact>
    Public Sub QueryConditionOnADateTimeFieldOpensWithoutErrorsAndRuns()
        ' Every server was created during this run, so Created on or after yesterday takes all
        ' three: "3 rows".
        Dim lzForm As Form_Query = RunServerQueryWithACondition("Created", "is greater than or equal to", Sub(v) CType(v, QueryControl_DateTime).DateBox.Value = Today.AddDays(-1))
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("3 rows", Part(Of Object)(Part(Of Object)(lzForm, "QueryResults"), "lblCount").Text)
    End Sub

    <Theory, InlineData("9"), InlineData("25:70")>
    Public Sub QueryConditionWithAHalfTypedOrImpossibleTimeTakesItsDateAlone(ByVal rstrTime As String)
        Dim lzForm As Form_Query = RunServerQueryWithACondition("Created", "is greater than or equal to",
            Sub(v)
                CType(v, QueryControl_DateTime).DateBox.Value = Today.AddDays(-1)
                CType(v, QueryControl_DateTime).TimeBox.Text = rstrTime
            End Sub)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.Equal("3 rows", Part(Of Object)(Part(Of Object)(lzForm, "QueryResults"), "lblCount").Text)
    End Sub

    <Fact>
    Public Sub SavedQueryConditionOnANumberFieldOpensForEditWithoutErrorsAndKeepsItsValue()
        ' The builder is made on its own, outside any form, after only a log-on.
        LogOn()
        Dim lzItems As New ConditionItemCollection
        lzItems.Add(New ConditionItem("FLD:FCPU", FieldDef.FieldType.Numeric, "Cpus"))
        Dim lzBuilder As New QueryControl_ConditionBuilder
        ' Initialise is given the field list and a saved condition, FLD:FCPU greater than "8", as
        ' when a saved query is opened for editing.
        lzBuilder.Initialise("TYP:SERVER", lzItems, New QueryCondition("FLD:FCPU", QueryCondition.QueryOperator.GreaterThan, "8"))
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        ' The value the builder gives back must still be "8".
        Assert.Equal("8", lzBuilder.GetCondition.Values.Single)
    End Sub

End Class
