Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>
''' Plug-ins: the sample plug-in assembly (tests/PlugInSample, built on its own as
''' a customer builds one) is put in the server's plug-in folder; each hook writes a line to Log.
''' </summary>
Public Class PlugInTests
    Inherits GuiTest
    Implements IDisposable

    ''' <summary>
    ''' The list SampleLog writes into. The constructor puts it in the AppDomain data, so plug-ins
    ''' loaded into this domain append to this test's own instance.
    ''' </summary>
    Protected ReadOnly Log As New List(Of String)
    Private ReadOnly mstrClientPlugIns As String

    Public Sub New()
        ' Each test instance sets its own list, so lines from one test never show up in another.
        AppDomain.CurrentDomain.SetData("SamplePlugInLog", Log)
        ' The client-side plug-in folder under the test directory, where the client keeps its
        ' copies of the server's plug-ins.
        mstrClientPlugIns = Path.Combine(mstrDir, "client", "ZalvaRen", "Cimera", "Client", "CIMERA", "PlugIns")
    End Sub

    ''' <summary>As OpenMain, with the sample assembly put in the server's plug-in folder after logon.</summary>
    Private Function OpenMainWithSample() As Form_Main
        ' Logon comes first because the server plug-in folder is read from the session's database.
        LogOn()
        Dim lstrServerPlugIns As String = ZalvaRen.Cimera.Server.CimeraServerSettings.ResolvePath(gzSession.CimeraDb.GetPluginsMasterDir)
        Directory.CreateDirectory(lstrServerPlugIns)
        ' The sample assembly is taken from its own project's build output, three folders up from
        ' the test binaries. File.Copy does not overwrite, so this runs once per test directory.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "PlugInSample", "bin", "Debug", "net48", "SamplePlugIns.dll"),
                  Path.Combine(lstrServerPlugIns, "SamplePlugIns.dll"))
        ' A new manager is made after the copy, so its load sees the sample; anything worse than a
        ' warning fails the test with the error text.
        gzPlugInManager = New PlugInManager
        Dim lzErr As New ErrorInfo
        Assert.True(gzPlugInManager.LoadPlugIns(lzErr) <= RC_WARNING, lzErr.ToString)
        gzMainForm = Form_Main.Display()
        ' Lets pending window messages run before the test uses the form.
        Application.DoEvents()
        Return gzMainForm
    End Function

    Private Overloads Sub Dispose() Implements IDisposable.Dispose
        ' The slot is cleared before the base cleanup, so plug-in calls after this test neither
        ' write into this list nor keep it alive.
        AppDomain.CurrentDomain.SetData("SamplePlugInLog", Nothing)
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Makes an unsaved server in the General bucket with the given name; callers create it
    ''' themselves when they need it stored.
    ''' </summary>
    Private Function NewItem(rstrName As String) As CIObject
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, New ErrorInfo))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Return lzCI
    End Function

    <Fact>
    Public Sub ServerPlugInsReachTheClientLoadAndShowInTheInfoForm()
        Directory.CreateDirectory(mstrClientPlugIns)
        ' Gone.dll has no counterpart on the server, so loading must delete it.
        File.WriteAllText(Path.Combine(mstrClientPlugIns, "Gone.dll"), "")
        ' A stale copy of a server plug-in (another date) is replaced before it is loaded.
        File.WriteAllText(Path.Combine(mstrClientPlugIns, "SamplePlugIns.dll"), "old")
        ' An old write time marks the client copy as different from the server's, so it has to be
        ' replaced before the load.
        File.SetLastWriteTime(Path.Combine(mstrClientPlugIns, "SamplePlugIns.dll"), New Date(2020, 1, 1))
        Dim lzMain As Form_Main = OpenMainWithSample()
        Assert.True(File.Exists(Path.Combine(mstrClientPlugIns, "SamplePlugIns.dll")))
        Assert.False(File.Exists(Path.Combine(mstrClientPlugIns, "Gone.dll")))
        ' Eleven: one for each plug-in class in the sample assembly.
        Assert.Equal(11, gzPlugInManager.PlugIns.Count)
        Assert.Equal("Item Pre-Create", gzPlugInManager.PlugIns("sampleplugins.samplePreCreate").PlugInTypeShort)

        Part(Of ToolStripItem)(lzMain, "mnuCustom_PlugIns").PerformClick()
        Dim lzList As ListView = Part(Of ListView)(Assert.Single(Application.OpenForms.OfType(Of Form_PlugIns)), "lvwPlugIns")
        ' The third column shows the kind of plug-in followed by the Category it returns.
        Assert.Contains(lzList.Items.Cast(Of ListViewItem), Function(i) i.Text = "SamplePlugIns.SampleStandard" AndAlso i.SubItems(2).Text = "Standard (Category: Samples)")
    End Sub

    <Fact>
    Public Sub StandardPlugInRunsFromTheCustomMenuTheTrayAndTheShortcutBar()
        Dim lzMain As Form_Main = OpenMainWithSample()
        ' IsSupporting has been asked for the logged-on user by the time the main form is up.
        Assert.Contains("Standard.IsSupporting|ADMIN", Log)
        Dim lzCustom As ToolStripMenuItem = Part(Of ToolStripMenuItem)(lzMain, "mnuCustom")
        ' Standard plug-ins sit under a submenu named after their Category, and its first entry
        ' runs Execute.
        lzCustom.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(m) m.Text = "Samples").DropDownItems(0).PerformClick()
        ' Counting Execute lines after each click shows that each click ran the plug-in exactly
        ' once.
        Assert.Single(Log.Where(Function(l) l = "Standard.Execute"))
        Dim lzTray As ContextMenuStrip = Part(Of NotifyIcon)(lzMain, "StatusBarIcon").ContextMenuStrip
        lzTray.Items.OfType(Of ToolStripMenuItem).Single(Function(m) m.Text = "Samples").DropDownItems(0).PerformClick()
        Assert.Equal(2, Log.Where(Function(l) l = "Standard.Execute").Count)
        ' The tray's fixed entries are its own alone (left in the hidden designer menu too, they showed blank).
        Assert.Empty(Part(Of ToolStripMenuItem)(lzMain, "mnuStatusBar").DropDownItems)
        Application.DoEvents()
        Dim lzBar As Control = Part(Of Control)(lzMain, "ShortcutBar")
        ' The shortcut bar has a button per category: the category's button is pressed first, then
        ' the plug-in's own button, taking the visible one since others with the same text may be
        ' hidden.
        AllControls(lzBar).OfType(Of Button).First(Function(b) b.Text = "Samples").PerformClick()
        Application.DoEvents()
        AllControls(lzBar).OfType(Of Button).First(Function(b) b.Text = "Sample standard" AndAlso b.Visible).PerformClick()
        Assert.Equal(3, Log.Where(Function(l) l = "Standard.Execute").Count)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>
    ''' Depth-first, each control before its children, so buttons nested inside the bar's panels are
    ''' found.
    ''' </summary>
    Private Shared Function AllControls(rzControl As Control) As IEnumerable(Of Control)
        Return rzControl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub ObjectActionRunsFromTheItemMenuOnTheSelection()
        OpenMainWithSample()
        Dim lzCI As CIObject = NewItem("web01")
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(lzCI, Nothing, New ErrorInfo))
        Dim lzMenu As New CIListViewContextMenu
        ' Builds the menu as the list view would for this item; the plug-in's entry is offered
        ' because one object is selected.
        lzMenu.BuildMenu_FromCIObject(lzCI, CIListViewContextMenu.ParentComponent.ListView)
        lzMenu.Show(gzMainForm, Point.Empty)
        lzMenu.Items.OfType(Of MenuItem_PlugIn).Single(Function(m) m.Text = "Sample object action").PerformClick()
        Assert.Contains("ObjectAction.Execute|" & lzCI.ObjectID, Log)
    End Sub

    <Fact>
    Public Sub ObjectActionRunsFromTheExplorerTreeMenuOnTheNode()
        OpenMainWithSample()
        Dim lzCI As CIObject = NewItem("web01")
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(lzCI, Nothing, New ErrorInfo))
        Dim lzTree As ConfigExplorerTreeView = Part(Of ConfigExplorerTreeView)(Form_ConfigExplorer.Display(lzCI.ObjectID), "utvwConfigExplorer")
        Dim lzMenu As ConfigExplorerContextMenu = Part(Of ConfigExplorerContextMenu)(lzTree, "ConfigExplorerMenu")
        ' The root node is the item the explorer was opened on, so the action gets that item's ID.
        lzMenu.BuildMenu(lzTree.Nodes(0))
        lzMenu.Items.OfType(Of MenuItem_PlugIn).Single(Function(m) m.Text = "Sample object action").PerformClick()
        Assert.Contains("ObjectAction.Execute|" & lzCI.ObjectID, Log)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub ItemDisplayPlugInSuppliesTheFormForItsItems()
        OpenMainWithSample()
        Dim lzCI As CIObject = NewItem("Sample server")
        ' "Sample server" matches the display plug-in, which logs the mode as "Create".
        Form_DisplayItem.GetInitializedForm(lzCI, New LiveObjects, Form_DisplayItem.DisplayMode.Create, New ContextList(New Context(gzMainForm)))
        Assert.Contains("ItemDisplay.GetNewForm|" & lzCI.ObjectID & "|Create", Log)
        Form_DisplayItem.GetInitializedForm(NewItem("web02"), New LiveObjects, Form_DisplayItem.DisplayMode.Create, New ContextList(New Context(gzMainForm)))
        ' web02 does not match, so the plug-in adds no second line.
        Assert.Single(Log.Where(Function(l) l.StartsWith("ItemDisplay")))
    End Sub

    <Fact>
    Public Sub PreAndPostHooksRunAroundCreateUpdateAndDelete()
        OpenMainWithSample()
        Dim lzErr As New ErrorInfo
        Dim lzCI As CIObject = NewItem("web01")
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(lzCI, Nothing, lzErr))
        Dim lstrID As String = lzCI.ObjectID
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lstrID, lzCI, lzErr))
        Assert.Equal(RC_OK, CimeraCommonFunctions.UpdateItem(lzCI, New ReasonInfo("moved", Nothing), lzErr))
        ' The handler is armed before the prompt, so the delete dialog is answered as soon as it
        ' shows.
        WhenShown(Of Form_Delete)(Sub(f) Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdDelete").PerformClick())
        CimeraCommonFunctions.DeleteCI_Prompt(lstrID, Nothing, New ContextList(New Context(gzMainForm)))
        ' The hooks run create, update, delete, each pre before its post. The reason "moved"
        ' reaches the pre-update hook, and the delete gives an empty reason text.
        Assert.Equal({"PreCreate|web01", "PostCreate|" & lstrID, "PreUpdate|" & lstrID & "|moved", "PostUpdate|" & lstrID,
                      "PreDelete|" & lstrID & "|", "PostDelete|" & lstrID}, Log.Where(Function(l) l.StartsWith("Pre") OrElse l.StartsWith("Post")).ToArray)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub APreCreatePlugInRefusingStopsTheCreate()
        OpenMainWithSample()
        Dim lzErr As New ErrorInfo
        ' The 8 the pre-create hook returns comes back from CreateItem with CIP001E as the first
        ' error. The item is never made, so there is no post-create line.
        Assert.Equal(8, CimeraCommonFunctions.CreateItem(NewItem("REFUSE me"), Nothing, lzErr))
        Assert.Equal("CIP001E", lzErr.Errors(0).MessageID)
        Assert.DoesNotContain(Log, Function(l) l.StartsWith("PostCreate"))
    End Sub

    <Fact>
    Public Sub AFailingPlugInIsReportedAndStopsTheUpdate()
        OpenMainWithSample()
        Dim lzErr As New ErrorInfo
        Dim lzCI As CIObject = NewItem("web01")
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(lzCI, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lzCI.ObjectID, lzCI, lzErr))
        ' The thrown exception turns into 20 from UpdateItem and a shown error; the update stops
        ' before its post hook.
        Assert.Equal(20, CimeraCommonFunctions.UpdateItem(lzCI, New ReasonInfo("fail", Nothing), lzErr))
        Assert.Contains(ErrorsShown, Function(e) e.Contains("Unhandled exception occurred in Plug-In"))
        Assert.DoesNotContain(Log, Function(l) l.StartsWith("PostUpdate"))
    End Sub

    ''' <summary>
    ''' Only the control format varies: the button text comes before the bar and the plug-in class
    ''' after PlugInClassName=.
    ''' </summary>
    Private Shared Function DisplayItem(rstrControlFormat As String) As FormDisplayItem
        Return New FormDisplayItem("SEC:1", "FDI:1", 1, 80, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind,
                                   FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableHorizontalAlignment.None, 0, 0, 0, 1,
                                   FormDisplayItem.InheritableBoolean.No, "", rstrControlFormat, "")
    End Function

    <Fact>
    Public Sub CustomActionButtonRunsThePlugInOnTheItem()
        OpenMainWithSample()
        Dim lzCI As CIObject = NewItem("web01")
        Dim lzControl As New FieldControl_CustomAction
        ' Initialise reads the format: button text "Go" and the plug-in class to run on the item.
        lzControl.Initialise(lzCI, DisplayItem("Go | PlugInClassName=SamplePlugIns.SampleCustomAction"), Nothing, Nothing, New ToolTip)
        Part(Of Infragistics.Win.Misc.UltraButton)(lzControl, "cmdCustomAction").PerformClick()
        Assert.Contains("CustomAction.Execute|" & lzCI.ObjectID, Log)
        Assert.Empty(ErrorsShown)
    End Sub

    <Fact>
    Public Sub CustomActionWithOnlyAButtonTextLoads()
        Dim lzControl As New FieldControl_CustomAction
        ' With no item and no class the control still loads and takes the whole format as its
        ' button text.
        lzControl.Initialise(Nothing, DisplayItem("Go"), Nothing, Nothing, New ToolTip)
        Assert.Equal("Go", lzControl.ButtonText)
    End Sub

    <Fact>
    Public Sub ValidLinkAddItemsPlugInSuppliesTheTargets()
        OpenMainWithSample()
        Dim lzWeb As CIObject = NewItem("web02"), lzErr As New ErrorInfo
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(lzWeb, Nothing, lzErr))
        Assert.Equal(RC_OK, CimeraCommonFunctions.CreateItem(NewItem("db01"), Nothing, lzErr))
        Dim lzCI As CIObject = NewItem("rack1")
        Dim lzControl As New FieldControl_LinkedItems
        ' The base class keeps the item in a private field, which is set here by reflection since
        ' no item form is opened.
        GetType(FieldControl_LinkBase).GetField("mzCI", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(lzControl, lzCI)
        ' The last element is the ByRef list. Reflection writes the value the method leaves there
        ' back into the array, which is read at index 3 below.
        Dim lzArgs As Object() = {"SamplePlugIns.SampleValidLinkAddItems", New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", New KeyList), New KeyList, Nothing}
        Dim leStatus = GetType(FieldControl_LinkBase).GetMethod("GetTargetItemsFromAPlugIn", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzControl, lzArgs)
        Assert.Equal(CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.Completed_OK, leStatus)
        ' Of the two saved servers only web02 passes the plug-in's name filter; rack1 is never
        ' saved.
        Assert.Equal({lzWeb.ObjectID}, CType(lzArgs(3), LiveObjects).Cast(Of LiveObject).Select(Function(o) o.ObjectID).ToArray)
        ' rack1 is unsaved, so the ID between the first two bars is empty.
        Assert.Contains("ValidLinkAddItems.Execute||TYP:SERVER", Log)
    End Sub

End Class
