Imports System.Reflection
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' The modeller's editor forms opened from their callers (menu items, lists, other forms) and doing their job
''' against the starter database.
''' </summary>
Public Class FormTests
    Inherits GuiTest

    ''' <summary>
    ''' Pumps pending window messages so a form shown by the preceding click is listed in OpenForms.
    ''' Single then throws if no form of type T is open, or if more than one is open, so a leftover
    ''' editor of the same type fails the test here.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    ''' <summary>
    ''' Calls an instance method by name through reflection, including non-public ones. If no method
    ''' has that name, GetMethod returns Nothing and the call fails with a NullReferenceException.
    ''' If the method itself throws, the exception arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Sub Invoke(rzOwner As Object, rstrMethod As String, ParamArray rzArgs() As Object)
        rzOwner.GetType.GetMethod(rstrMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(rzOwner, rzArgs)
    End Sub

    ''' <summary>
    ''' Creates a status straight through the session, without its editor form, so that later
    ''' dialogs have statuses to list. The test fails unless the create returns RC_OK.
    ''' </summary>
    Private Sub Status(rstrID As String, rstrName As String)
        Dim lzErr As New ErrorInfo, lzStatus As CacheObject = New Status(rstrID, rstrName, "", False, False, False, False, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzStatus, Nothing, lzErr))
    End Sub

    <Fact>
    Public Sub StatusEditorCreatesAStatusFromItsMenuItemUpdatesItAndRefusesADuplicateName()
        OpenMain()
        Call New MenuItem_CreateStatus().PerformClick()
        Dim lzForm As Form_StatusEditor = Opened(Of Form_StatusEditor)()
        ' The id is typed in lower case. The later lookup under "STA:DRAFT" shows that it is
        ' stored upper-cased with the STA: prefix.
        Part(Of Control)(lzForm, "txtId").Text = "draft"
        Part(Of Control)(lzForm, "txtName").Text = "Draft"
        Part(Of CheckBox)(lzForm, "chkWorkflow").Checked = True
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        ' The message is the first line of the joined errors. When no errors were shown, the join
        ' gives "" and Split still returns one element, so index 0 always exists.
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Assert.True(gzSession.Cache.Statuses("STA:DRAFT").IsWorkFlow)

        ' Reopens the same status by its object ID, this time in Update mode.
        lzForm = Form_StatusEditor.Display("STA:DRAFT", DisplayMode.Update)
        Part(Of Control)(lzForm, "txtName").Text = "Live"
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        Assert.Empty(ErrorsShown)
        Assert.Equal("Live", gzSession.Cache.Statuses("STA:DRAFT").Name)

        ' A second status of that name is refused on the form and not sent.
        Call New MenuItem_CreateStatus().PerformClick()
        ' Unlike Opened, this skips any disposed Form_StatusEditor still listed, so only the live
        ' editor matches.
        lzForm = Application.OpenForms.OfType(Of Form_StatusEditor).Single(Function(f) Not f.IsDisposed)
        ' "live" differs from the stored "Live" only in case. The count below compares names with
        ' ToUpper, so it treats both spellings as the same name.
        Part(Of Control)(lzForm, "txtName").Text = "live"
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        Assert.Equal("Name is already in use", Part(Of ErrorProvider)(lzForm, "ErrorProvider1").GetError(Part(Of Control)(lzForm, "txtName")))
        ' Exactly one status named LIVE, compared case-insensitively, shows that the refused save
        ' created nothing.
        Assert.Equal(1, gzSession.Cache.Statuses.Cast(Of Status).Count(Function(st) st.Name.ToUpper = "LIVE"))
    End Sub

    <Fact>
    Public Sub LifecycleEditorDrawsChosenStatusesAndSavesATransitionAddedOnItsGraph()
        OpenMain()
        Status("STA:DRAFT", "Draft")
        Status("STA:LIVE", "Live")
        Call New MenuItem_CreateLifeCycle().PerformClick()
        Dim lzForm As Form_LifecycleEditor = Opened(Of Form_LifecycleEditor)()
        ' The handler is set up before the mnuAddStatus click below, because that click is what
        ' shows the status picker.
        WhenShown(Of Form_Admin_SelectSTA)(
            Sub(f)
                Dim lzList As ListView = Part(Of ListView)(f, "mlvwStatuses")
                For Each lzItem As ListViewItem In lzList.Items
                    ' Selects the Draft and Live items by text prefix and clears the selection on
                    ' every other item.
                    lzItem.Selected = lzItem.Text.StartsWith("Draft") OrElse lzItem.Text.StartsWith("Live")
                Next
                ' Setting Selected raises no mouse event. Calling the protected Control.OnMouseUp
                ' gives the list the mouse-up that a user's click would raise.
                GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lzList, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Part(Of ToolStripMenuItem)(lzForm, "mnuAddStatus").PerformClick()
        Dim lzGraph As ZalvaRen.NetworkDiagram.NetworkGraph = Part(Of ZalvaRen.NetworkDiagram.NetworkGraph)(lzForm, "NetworkDiagram")
        ' One node for each of the two chosen statuses.
        Assert.Equal(2, lzGraph.Nodes.Count)

        ' A click on the Draft node, then its menu's "Add transition to status" > Live.
        Invoke(lzGraph, "SelectItem", lzGraph.Nodes("STA:DRAFT"))
        Dim lzMenu As LifecycleEditor_ContextMenu = CType(lzGraph.DrawingContextMenu, LifecycleEditor_ContextMenu)
        lzMenu.Show(lzGraph, 10, 10)
        ' Takes the submenu by its position in the menu's item entries.
        Dim lzAdd As ToolStripMenuItem = CType(lzMenu.Items(LifecycleEditor_ContextMenu.MenuItemEntry.ITEM_ADD_STATUS_SUBMENU), ToolStripMenuItem)
        ' The submenu is opened before its items are searched, as a user would open it.
        lzAdd.ShowDropDown()
        lzAdd.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith("Live")).PerformClick()
        Part(Of ToolStripMenuItem)(lzForm, "mnuSave").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))

        ' The new lifecycle is found by the name "New Lifecycle"; Single fails if no lifecycle or
        ' several have that name.
        Dim lzLifecycle As LifeCycle = gzSession.Cache.LifeCycles.Cast(Of LifeCycle).Single(Function(l) l.Name = "New Lifecycle")
        Assert.Equal("STA:DRAFT", lzLifecycle.InitialStatusObjectID)
        Dim lzTransition As LifeCycleTransition = Assert.Single(lzLifecycle.TransitionSets.GetTransitionsAll.Cast(Of LifeCycleTransition))
        ' Joining from and to with ">" checks both ends in one assertion, and the failure message
        ' shows both ends.
        Assert.Equal("STA:DRAFT>STA:LIVE", lzTransition.FromStatusObjectID & ">" & lzTransition.ToStatusObjectID)
    End Sub

    <Fact>
    Public Sub ItemTypeGetsASectionAndAFieldRuleThroughTheirForms()
        OpenMain()
        Form_Admin_ItemType.Display("TYP:SERVER", Form_Admin_ItemType.Mode.eUpdate)
        Dim lzForm As Form_Admin_ItemType = Opened(Of Form_Admin_ItemType)()
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzForm, "UltraTabControl1")
        ' The section set control used below sits on the ITEM tab, so that tab is selected first.
        lzTabs.SelectedTab = lzTabs.Tabs("ITEM")
        Dim lzSet As Object = Part(Of Object)(lzForm, "mUC_CIFieldSectionSet")
        ' Fills in the section form shown by the menu click below, giving it ID NOTES and name
        ' Notes.
        WhenShown(Of Form_Admin_FormSection)(
            Sub(f)
                Part(Of Control)(f, "cboID").Text = "NOTES"
                Part(Of Control)(f, "txtName").Text = "Notes"
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        ' "Create a new Form Section" on the create button's menu.
        Part(Of UltraButton)(Part(Of Object)(lzSet, "mUC_FormSections_Local"), "cmdCreateFormSection").ContextMenu.MenuItems(0).PerformClick()
        WhenShown(Of Form_Admin_FieldRule)(
            Sub(f)
                Dim lzField As ComboBox = Part(Of ComboBox)(f, "cboField")
                ' Chooses the first field whose text contains FLD:O$CIOWNER; First throws if there
                ' is none.
                lzField.SelectedItem = lzField.Items.Cast(Of Object).First(Function(i) i.ToString.Contains("FLD:O$CIOWNER"))
                Part(Of Control)(f, "txtDefaultValue").Text = "ADMIN"
                Part(Of Control)(f, "txtMandatory").Text = "1 = 1"
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        ' The local field rules group is expanded before its create button is clicked, as it would
        ' be on screen.
        Part(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)(lzSet, "UltraExplorerBar1").Groups("FIELDRULESLOCAL").Expanded = True
        Part(Of UltraButton)(Part(Of Object)(lzSet, "mUC_FieldRules_Local"), "cmdCreateFieldRule").PerformClick()
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        ' Lets any queued window messages run before the shown errors are checked.
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))

        Dim lzType As ItemType = gzSession.Cache.CITypes("TYP:SERVER")
        Assert.Equal("Notes", lzType.CISections("NOTES").Name)
        ' The rule is looked up by the field's ID, and its default value is the text typed above.
        Assert.Equal("ADMIN", lzType.CIFieldRules("FLD:O$CIOWNER").DefaultValue)
    End Sub

    ''' <summary>Adds a criteria for servers to a valid link part through Form_Admin_ValidTypeCriteria.</summary>
    Private Sub AddServerCriteria(rzPart As Object)
        WhenShown(Of Form_Admin_ValidTypeCriteria)(
            Sub(f)
                Dim lzType As ComboBox = Part(Of ComboBox)(f, "cboItemType")
                lzType.SelectedItem = lzType.Items.Cast(Of Object).Single(Function(i) i.ToString = "Server")
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Part(Of UltraButton)(rzPart, "cmdAddValidTypeCriteria").PerformClick()
    End Sub

    <Fact>
    Public Sub ValidLinkIsCreatedWithTypeCriteriaAndPickedForADisplayItemOfTheType()
        OpenMain()
        ' The link is created directly so that cboLink has an entry starting with "Hosting".
        Dim lzErr As New ErrorInfo, lzLink As CacheObject = New Link("LNK:HOSTS", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzLink, Nothing, lzErr))
        Call New MenuItem_CreateValidLink().PerformClick()
        Dim lzForm As Form_Admin_ValidLink = Opened(Of Form_Admin_ValidLink)()
        ' The id "hosting" is stored as VLK:HOSTING, as the lookup below shows.
        Part(Of Control)(lzForm, "txtObjID").Text = "hosting"
        Part(Of Control)(lzForm, "txtName").Text = "Server hosts server"
        Dim lzLinks As ComboBox = Part(Of ComboBox)(lzForm, "cboLink")
        lzLinks.SelectedItem = lzLinks.Items.Cast(Of Object).First(Function(i) i.ToString.StartsWith("Hosting"))
        AddServerCriteria(Part(Of Object)(lzForm, "ucPart1"))
        AddServerCriteria(Part(Of Object)(lzForm, "ucPart2"))
        Part(Of UltraButton)(lzForm, "cmdOK").PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks("VLK:HOSTING")
        ' Each part must hold exactly one criteria, and that criteria must be TYP:SERVER.
        Assert.Equal("TYP:SERVER>TYP:SERVER", lzValidLink.Part1.ValidLinkTypes.Cast(Of ValidTypeCriteria).Single.CITypeID & ">" & lzValidLink.Part2.ValidLinkTypes.Cast(Of ValidTypeCriteria).Single.CITypeID)

        ' The item type's layout offers it, by direction, for a new display item.
        Form_Admin_ItemType.Display("TYP:SERVER", Form_Admin_ItemType.Mode.eUpdate)
        Dim lzType As Form_Admin_ItemType = Opened(Of Form_Admin_ItemType)()
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzType, "UltraTabControl1")
        lzTabs.SelectedTab = lzTabs.Tabs("ITEM")
        Dim lstrPicked As String = Nothing
        ' The outer handler sets up two more before clicking cmdValidLinkSelect. One is for the
        ' key picker. The other is for the next Form_Admin_FormDisplayItem, and the later check on
        ' lstrPicked passes only if that handler runs.
        WhenShown(Of Form_Admin_FormDisplayItem)(
            Sub(f)
                WhenShown(Of Form_Admin_SelectVLKKey)(
                    Sub(k)
                        ' The key is chosen by its Tag, "VLK:HOSTING:F", not by its text.
                        Part(Of ListView)(k, "lvwKeys").Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "VLK:HOSTING:F").Selected = True
                        Part(Of UltraButton)(k, "cmdOK").PerformClick()
                    End Sub)
                WhenShown(Of Form_Admin_FormDisplayItem)(
                    Sub(f2)
                        ' Captures the field name that the picked key put into the form, for the
                        ' Assert.Contains below.
                        lstrPicked = Part(Of usercontrol_admin_attributeMaintain)(f2, "uc_Att_FieldName").TextBox_Value
                        Part(Of usercontrol_admin_attributeMaintain)(f2, "muc_Att_Section_Local").Combo_Sections = "SEC:SERVER"
                        Part(Of UltraButton)(f2, "cmdOK").PerformClick()
                    End Sub)
                Part(Of UltraButton)(f, "cmdValidLinkSelect").PerformClick()
            End Sub)
        Dim lzMenu As ContextMenu = Part(Of UltraButton)(Part(Of Object)(Part(Of Object)(lzType, "mUC_CIFieldSectionSet"), "mUC_FormDisplayItems_Local"), "cmdCreateFormDisplayItem").ContextMenu
        ' Single requires exactly one menu entry whose text contains "Valid Link".
        lzMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text.Contains("Valid Link")).PerformClick()
        Assert.Contains("Server hosts server", lstrPicked)
        Part(Of UltraButton)(lzType, "cmdOK").PerformClick()
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        ' The saved type holds a display item under the picked key.
        Assert.True(gzSession.Cache.CITypes("TYP:SERVER").CIDisplayItems.Exists("VLK:HOSTING:F"))
    End Sub

    <Fact>
    Public Sub QuerySymbolicIsAddedThroughNewSymbolic()
        ' LogOn alone is enough here, because the symbolics form is opened directly and not from
        ' the main window.
        LogOn()
        WhenShown(Of Form_QuerySymbolics)(
            Sub(f)
                ' The editor handler is set up before "New Symbolic" is clicked, since that click
                ' shows the editor.
                WhenShown(Of Form_QuerySymbolicEditor)(
                    Sub(e)
                        Part(Of Control)(e, "txtName").Text = "Host"
                        Part(Of Control)(e, "txtPrompt").Text = "Which server?"
                        Part(Of ComboBox)(e, "cboType").SelectedItem = QuerySymbolic.SymbolicType.Item
                        Dim lzType As ComboBox = Part(Of ComboBox)(e, "cboItemType")
                        lzType.SelectedItem = lzType.Items.Cast(Of Object).Single(Function(i) i.ToString = "Server")
                        Part(Of Control)(e, "txtWhere").Text = "CINAME LIKE 'web%'"
                        Part(Of UltraButton)(e, "cmdOK").PerformClick()
                    End Sub)
                Dim lzList As Control = Part(Of Control)(f, "lvwSymbolics")
                ' The context menu is shown at 5,5 on the list before its items are searched and
                ' clicked.
                lzList.ContextMenuStrip.Show(lzList, 5, 5)
                lzList.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "New Symbolic").PerformClick()
                Part(Of UltraButton)(f, "cmdApply").PerformClick()
            End Sub)
        ' An empty collection goes in, and the symbolic added through the form is read back from
        ' it.
        Dim lzSymbolics As New QuerySymbolicCollection
        Assert.Equal(DialogResult.OK, Form_QuerySymbolics.DisplayModal(lzSymbolics))
        ' The stored condition is the chosen type's ID, then WHERE, then the typed text:
        ' "TYP:SERVER" and "CINAME LIKE 'web%'" give "TYP:SERVER WHERE CINAME LIKE 'web%'".
        Assert.Equal("TYP:SERVER WHERE CINAME LIKE 'web%'", lzSymbolics("Host").WhereCondition)
    End Sub

    <Fact>
    Public Sub FieldPickedFromTheFieldDefinitionsListBecomesADisplayItemOfTheType()
        OpenMain()
        Form_Admin_ItemType.Display("TYP:SERVER", Form_Admin_ItemType.Mode.eUpdate)
        Dim lzType As Form_Admin_ItemType = Opened(Of Form_Admin_ItemType)()
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzType, "UltraTabControl1")
        lzTabs.SelectedTab = lzTabs.Tabs("ITEM")
        Dim lstrPicked As String = Nothing
        WhenShown(Of Form_Admin_FormDisplayItem)(
            Sub(f)
                WhenShown(Of Form_Admin_SelectFieldDef)(
                    Sub(s)
                        Dim lzList As ListView = Part(Of ListView)(Part(Of Object)(s, "uc_FieldDefs"), "lvwList")
                        ' Picks the field definition whose text is exactly "Owner"; First throws
                        ' if there is none.
                        lzList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Owner").Selected = True
                        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lzList, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        Part(Of UltraButton)(s, "cmdOK").PerformClick()
                    End Sub)
                WhenShown(Of Form_Admin_FormDisplayItem)(
                    Sub(f2)
                        lstrPicked = Part(Of usercontrol_admin_attributeMaintain)(f2, "uc_Att_FieldName").TextBox_Value
                        Part(Of usercontrol_admin_attributeMaintain)(f2, "muc_Att_Section_Local").Combo_Sections = "SEC:SERVER"
                        Part(Of UltraButton)(f2, "cmdOK").PerformClick()
                    End Sub)
                Part(Of UltraButton)(f, "cmdSelectFieldInherited").PerformClick()
            End Sub)
        Dim lzMenu As ContextMenu = Part(Of UltraButton)(Part(Of Object)(Part(Of Object)(lzType, "mUC_CIFieldSectionSet"), "mUC_FormDisplayItems_Local"), "cmdCreateFormDisplayItem").ContextMenu
        lzMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text.Contains("for a Field")).PerformClick()
        Assert.Equal("Owner", lstrPicked)
        Part(Of UltraButton)(lzType, "cmdOK").PerformClick()
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        ' The display item is stored under the Owner field's ID, in the section chosen on the
        ' display item form.
        Assert.Equal("SEC:SERVER", gzSession.Cache.CITypes("TYP:SERVER").CIDisplayItems("FLD:O$CIOWNER").SectionID)
    End Sub

    <Fact>
    Public Sub ItemTypeEditedAfterApplyAsksToSaveOnClose()
        OpenMain()
        Form_Admin_ItemType.Display("TYP:SERVER", Form_Admin_ItemType.Mode.eUpdate)
        Dim lzForm As Form_Admin_ItemType = Opened(Of Form_Admin_ItemType)()
        Part(Of Control)(lzForm, "txtDescription").Text = "Applied"
        ' Applies the first edit before the description is changed a second time.
        Part(Of UltraButton)(lzForm, "cmdApply").PerformClick()
        Part(Of Control)(lzForm, "txtDescription").Text = "Saved on close"
        ' The Yes answer is arranged before Cancel, so the save question on close is answered Yes.
        AnswerMessageBox("Yes")
        Part(Of UltraButton)(lzForm, "cmdCancel").PerformClick()
        Application.DoEvents()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown).Split(CChar(vbLf))(0))
        ' The second, unapplied description is the one that ends up saved.
        Assert.Equal("Saved on close", gzSession.Cache.CITypes("TYP:SERVER").Description)
    End Sub

    <Fact>
    Public Sub DisplayItemMovedUpPastALabelSwapsTheTwo()
        OpenMain()
        Form_Admin_ItemType.Display("TYP:SERVER", Form_Admin_ItemType.Mode.eUpdate)
        Dim lzType As Form_Admin_ItemType = Opened(Of Form_Admin_ItemType)()
        Dim lzTabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Part(Of Infragistics.Win.UltraWinTabControl.UltraTabControl)(lzType, "UltraTabControl1")
        lzTabs.SelectedTab = lzTabs.Tabs("ITEM")
        Dim lzItems As UserControl_Admin_FormDisplayItems = Part(Of UserControl_Admin_FormDisplayItems)(Part(Of Object)(lzType, "mUC_CIFieldSectionSet"), "mUC_FormDisplayItems_Local")
        ' Single requires the type to have exactly one local display item before the test starts.
        Dim lzName As FormDisplayItem = lzItems.GetFormDisplayItems.Cast(Of FormDisplayItem).Single
        ' A clone renamed LBL:NOTE stands as the label that the name item moves past.
        Dim lzLabel As FormDisplayItem = lzName.Clone
        lzLabel.ObjectID = "LBL:NOTE"
        lzItems.ClearFormDisplayItems()
        AnswerMessageBox("OK")
        ' The label is added first and the name item second, so the name starts below the label.
        lzItems.AddFormDisplayItems(New FormDisplayItemCollection From {lzLabel, lzName})
        Dim lzList As ListView = Part(Of ListView)(lzItems, "lvwList")
        ' Each list row's Tag holds its display item, so the row is matched by reference to
        ' lzName.
        lzList.Items.Cast(Of ListViewItem).Single(Function(i) i.Tag Is lzName).Selected = True
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lzList, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Part(Of UltraButton)(lzItems, "cmdMoveDisplayItemUp1").PerformClick()
        ' After one move up, the order is the name item, then LBL:NOTE.
        Assert.Equal({lzName.ObjectID, "LBL:NOTE"}, lzItems.GetFormDisplayItems.Cast(Of FormDisplayItem).Select(Function(i) i.ObjectID))
        Assert.Empty(ErrorsShown)
    End Sub

End Class
