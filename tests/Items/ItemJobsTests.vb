Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Working with an item through ZalvaRenCimeraControls' functions and forms, LOCAL mode, a fresh
''' starter database. Forms are made on the test thread (xvfb); modal dialogs are answered on Idle.
''' </summary>
<Collection("CimeraServer")>
Public Class ItemJobsTests
    Implements IDisposable

    ''' <summary>
    ''' One folder per test instance, since xUnit makes a new instance for every test. It serves as
    ''' the server directory, the client data home, the settings folder, and the place for plug-ins
    ''' and scripts; Dispose deletes it whole.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraItemJobs", Guid.NewGuid.ToString("N"))
    ' Each modal dialog met is handed to mzDialog (which may answer it), then closed; its text is kept.
    Private mzDialog As Action(Of Form)
    ''' <summary>
    ''' Every modal dialog's text, plus any exception mzDialog threw, in the order met. Asserts
    ''' print it as their failure text and search it for message IDs and titles.
    ''' </summary>
    Private ReadOnly mzSeen As New List(Of String)

    ''' <summary>
    ''' Sets the shared globals each test uses, in order. The server folder is set before Connect;
    ''' logon comes before plug-ins and settings load; the Idle handler is attached before the main
    ''' form appears, so any dialog from then on is answered.
    ''' </summary>
    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        ' Client-side data of this run goes under the test folder instead of the user's home.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(mstrDir, "client"))
        Dim lzErr As New ErrorInfo
        gzSession = New Session
        ' Codes are ordered, so <= RC_WARNING accepts OK and warnings and rejects errors. Connect
        ' may end in a warning, while the logon must return plain RC_OK.
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(gzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        gzPlugInManager = New PlugInManager
        Assert.True(gzPlugInManager.LoadPlugIns(lzErr) <= RC_WARNING, lzErr.ToString)
        gzSettings = New CimeraSettings(mstrDir, "CimeraClient.config")
        ' A fresh, empty list of update handlers; tests add list controls to it when they must
        ' receive delete notices.
        gzUpdateHandlers = New List(Of IUpdateHandler)
        AddHandler Application.Idle, AddressOf OnIdle
        gzMainForm = Form_Main.Display()
    End Sub

    ''' <summary>
    ''' Teardown reverses the constructor. The Idle handler is removed first so nothing is answered
    ''' while forms close. Open forms and every modal form met are then disposed, because a
    ''' ShowDialog form is hidden rather than disposed when its result is set. The list is built
    ''' beforehand since disposing changes OpenForms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf OnIdle
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).Concat(mzHandled).ToList
            lzForm.Dispose()
        Next
        ' The session disconnects before its folder is deleted. Server directory and XDG_DATA_HOME
        ' are then cleared so the next test's constructor starts from nothing.
        gzSession.Disconnect()
        CimeraServerSettings.ServerDir = Nothing
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Modal forms already handled. HashSet.Add returns False for one seen before, which is how
    ''' OnIdle answers each dialog once even though Idle fires repeatedly.
    ''' </summary>
    Private ReadOnly mzHandled As New HashSet(Of Form)

    ''' <summary>
    ''' Answers every visible modal dialog from the message loop's Idle event. It records what the
    ''' dialog says, lets mzDialog act on it, then cancels it if still open with no result. That way
    ''' a test does not stay stuck inside ShowDialog.
    ''' </summary>
    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        ' A copy of OpenForms, because closing a dialog changes the collection while it is being
        ' walked.
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not lzForm.Modal OrElse Not lzForm.Visible OrElse Not mzHandled.Add(lzForm) Then Continue For
            ' For an error display, the private mzErr field is read by reflection so the record
            ' carries message IDs, texts and diagnostics; tests search for these, e.g. CIS045E or
            ' CIU320. Any other dialog is recorded by its control texts instead.
            Dim lzErr As Object = If(TypeOf lzForm Is Form_ErrorDisplay, GetType(Form_ErrorDisplay).GetField("mzErr", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzForm), Nothing)
            ' Entries read 'TypeName: text', e.g. 'MessageBoxForm: Error ...', which is the prefix
            ' CreateItemThroughTheItemForm matches with StartsWith.
            mzSeen.Add(lzForm.GetType.Name & ": " & If(lzErr Is Nothing, DialogText(lzForm), String.Join(" ", DirectCast(lzErr, ErrorInfo).Errors.Cast(Of CimeraError).Select(Function(lzE) lzE.MessageID & " " & lzE.MessageText & " " & lzE.Diagnostics))))
            ' An exception from mzDialog is recorded instead of escaping the Idle event, and the
            ' dialog is still closed below.
            Try
                If mzDialog IsNot Nothing Then mzDialog(lzForm)
            Catch ex As Exception
                mzSeen.Add(ex.ToString)
            End Try
            ' Left alone if mzDialog already closed the dialog or gave it a result; otherwise
            ' Cancel ends its ShowDialog.
            If lzForm.Visible AndAlso lzForm.DialogResult = DialogResult.None Then lzForm.DialogResult = DialogResult.Cancel
        Next
    End Sub

    ''' <summary>
    ''' Text of a control followed by the texts of all its descendants, depth first, joined by
    ''' spaces. For example, a box titled Error holding a label Name missing gives 'Error Name
    ''' missing'.
    ''' </summary>
    Private Shared Function DialogText(ByVal rzControl As Control) As String
        Dim lstrText As String = rzControl.Text
        For Each lzChild As Control In rzControl.Controls
            lstrText &= " " & DialogText(lzChild)
        Next
        Return lstrText
    End Function

    ''' <summary>
    ''' A new, unsaved Server in the GENERAL bucket with only its name set. An empty name gives the
    ''' missing-required-field case used by the refused-save tests.
    ''' </summary>
    Private Function NewServer(ByVal rstrName As String) As CIObject
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Return lzCI
    End Function

    ''' <summary>Calls a form's own handler (a menu or button click) by its name.</summary>
    Private Shared Sub Click(ByVal rzForm As Object, ByVal rstrHandler As String)
        ' GetMethod with NonPublic does not return private methods declared on a base class, so
        ' the search climbs the base types until one declares the handler. The handler must exist
        ' somewhere in that chain.
        Dim lzType As Type = rzForm.GetType
        While lzType.GetMethod(rstrHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public) Is Nothing
            lzType = lzType.BaseType
        End While
        ' Handlers are called the way events call them, with the object itself as sender and
        ' EventArgs.Empty, so each named method must take exactly those two arguments.
        lzType.GetMethod(rstrHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).Invoke(rzForm, {rzForm, EventArgs.Empty})
    End Sub

    ''' <summary>Types the name into the form's name box and leaves it, as a user does.</summary>
    Private Shared Sub TypeName(ByVal rzForm As Form, ByVal rstrName As String)
        ' The first AlphaNum field in depth-first order is taken as the name box; the rename tests
        ' find items by the typed name. Its leave handler then runs as losing focus would.
        Dim lzField As FieldControl_AlphaNum = AllControls(rzForm).OfType(Of FieldControl_AlphaNum).First
        lzField.TextBox.Text = rstrName
        Click(lzField, "AlphanumTextBox_Leave")
    End Sub

    Private Shared Function AllControls(ByVal rzControl As Control) As IEnumerable(Of Control)
        ' Every descendant of the control, but not the control itself, each parent before its
        ' children. The sequence is lazy, so it reflects the controls present when it is
        ' enumerated.
        Return rzControl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Query by exact name, parsed against the session cache. Callers read the first hit with
    ''' GetLiveObject(1), so results are indexed from 1.
    ''' </summary>
    Private Function Find(ByVal rstrName As String) As LiveObjects
        Dim lzResults As LiveObjects = Nothing, lzErr As New ErrorInfo
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Server WHERE name = '" & rstrName & "'", gzSession.Cache).Query, lzResults, lzErr) <= RC_WARNING, lzErr.ToString)
        Return lzResults
    End Function

    ''' <summary>Creates a Server through the item form's Save; returns its object ID.</summary>
    Private Function CreateServer(ByVal rstrName As String) As String
        ' Display may return Nothing, so that is asserted first, with the dialogs seen as the
        ' failure text.
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer(rstrName), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Assert.True(lzForm IsNot Nothing, String.Join(vbLf, mzSeen))
        Click(lzForm, "Save_Click")
        ' A successful Save disposes the form and a refused one leaves it open, which is how the
        ' tests below tell the two apart.
        Assert.True(lzForm.IsDisposed, String.Join(vbLf, mzSeen))
        ' The ID is read back by name, so names must be unique within one test.
        Return Find(rstrName).GetLiveObject(1).ObjectID
    End Function

    <Fact>
    Public Sub CreateItemThroughTheItemForm()
        ' Saved items get IDs beginning CI:.
        Assert.StartsWith("CI:", CreateServer("alpha"))
        ' An empty required field: the form's own message, nothing saved, the form stays.
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer(""), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        ' The name is empty, so the form must stay open and an error message box must be recorded.
        Click(lzForm, "Save_Click")
        Assert.False(lzForm.IsDisposed, String.Join(vbLf, mzSeen))
        Assert.Contains(mzSeen, Function(s) s.StartsWith("MessageBoxForm: Error"))
    End Sub

    <Fact>
    Public Sub AnItemCreatedOnTheItemFormIsARecentItem()
        ' The newest entry of the recent items list is the item just saved.
        Assert.Equal(CreateServer("alpha"), gzSession.RecentItemsList.GetRecentItems(1).Single)
    End Sub

    <Fact>
    Public Sub DisplayEditAndSaveAnItem()
        Dim lstrID As String = CreateServer("beta")
        ' DisplayCI opens the item form; Single also proves no second form came up.
        CimeraCommonFunctions.DisplayCI(lstrID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        Assert.Contains("beta", lzForm.Text)
        ' The Actions menu is the item's right-click menu.
        Click(lzForm, "mnuActions_Click")
        ' Opening the Actions menu must raise no dialog at all.
        Assert.True(mzSeen.Count = 0, String.Join(vbLf, mzSeen))
        Click(lzForm, "Edit_Click")
        ' Edit_Click leaves the display form disposed and opens the update form, so the one not
        ' disposed is taken.
        lzForm = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        TypeName(lzForm, "gamma")
        Click(lzForm, "Save_Click")
        ' Saved under the new name: exactly one hit for gamma.
        Assert.Equal(1, Find("gamma").Count)
    End Sub

    <Fact>
    Public Sub CopyAnItem()
        Dim lstrID As String = CreateServer("delta")
        ' CreateCopiedCI opens an unsaved copy of delta in its own item form.
        CimeraCommonFunctions.CreateCopiedCI(lstrID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        ' The copy keeps the name, which the server refuses with its own message; the form stays.
        Click(lzForm, "Save_Click")
        ' The copy's unchanged name is refused with CIS045E, seen through the error display that
        ' OnIdle records.
        Assert.Contains(mzSeen, Function(s) s.Contains("CIS045E"))
        ' The same still-open form is renamed and saved, this time successfully.
        TypeName(lzForm, "delta 2")
        Click(lzForm, "Save_Click")
        Assert.Equal(1, Find("delta 2").Count)
    End Sub

    <Fact>
    Public Sub DeleteAnItemWithAReason()
        CreateServer("epsilon")
        ' Presses Delete in the delete dialog; any other dialog is cancelled by OnIdle.
        mzDialog = Sub(f)
                       If TypeOf f Is Form_Delete Then Click(f, "cmdDelete_Click")
                   End Sub
        Dim lblnCancelled As Boolean, lzObjects As New CimeraObjects
        lzObjects.Add(Find("epsilon").GetLiveObject(1))
        ' The prompt reports cancellation through lblnCancelled. False, together with no hits for
        ' epsilon afterwards, proves the delete ran.
        CimeraCommonFunctions.DeleteCIs_Prompt(lzObjects, Nothing, lblnCancelled)
        Assert.False(lblnCancelled, String.Join(vbLf, mzSeen))
        Assert.Equal(0, Find("epsilon").Count)
    End Sub

    <Fact>
    Public Sub DeleteDialogForAnItemListedAfterALinkOpensWithItsReasonButton()
        CreateServer("eta")
        mzDialog = Sub(f)
                       If TypeOf f Is Form_Delete Then Click(f, "cmdDelete_Click")
                   End Sub
        Dim lzReason As ReasonInfo = Nothing, lzObjects As New CimeraObjects
        ' A link object built in memory and never saved, listed before the item so the dialog's
        ' first entry is a link.
        lzObjects.Add(New CILink("OLK:1", ge_CILinkDetail.Standard, "VLK:1:F", "CI:1", "CI:2", "", ""))
        lzObjects.Add(Find("eta").GetLiveObject(1))
        ' OK comes back here because mzDialog pressed the dialog's Delete button.
        Assert.Equal(DialogResult.OK, Form_Delete.DisplayModal(lzObjects, lzReason, Nothing))
    End Sub

    <Fact>
    Public Sub HistoryOfAnItem()
        Dim lstrID As String = CreateServer("zeta")
        ' DisplayActionHistory opens exactly one history form for the item.
        CimeraCommonFunctions.DisplayActionHistory(lstrID, Nothing)
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayHistory))
    End Sub

    <Fact>
    Public Sub ClipboardExplorerAndReport()
        Dim lstrID As String = CreateServer("eta")
        ' Copying to the Cimera clipboard returns RC_OK, and the clipboard's first object is the
        ' item.
        Assert.Equal(RC_OK, CimeraCommonFunctions.CopyItemsToCimeraClipboard(Find("eta")))
        Assert.Equal(lstrID, gzSession.CimeraClipboard.GetCIObjects.GetLiveObject(1).ObjectID)
        ' ExploreCI opens exactly one configuration explorer.
        CimeraCommonFunctions.ExploreCI(lstrID)
        Assert.Single(Application.OpenForms.OfType(Of Form_ConfigExplorer))
        ' Cleared so the check below sees only dialogs raised by the report.
        mzSeen.Clear()
        Form_DisplayItem.ReportItems(New KeyList(lstrID))
        Assert.DoesNotContain(mzSeen, Function(s) s.Contains("CIG003"))
    End Sub

    <Fact>
    Public Sub ReportShowsTheItemsLinkedInItsLinkField()
        ' The Server form shows its hosting links as a link field; the report lists the far end there.
        Dim lzKey As ValidLinkKey = CreateHostsLink()
        ' The cached Server type is changed in place and then sent back with UpdateCacheObject, so
        ' forms and reports built afterwards see the new display item.
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        ' A display item whose ID is the hosts key's string, placed in the Server section, shows
        ' that link on the Server form as a field.
        lzServer.CIDisplayItems.Add(New FormDisplayItem("SEC:SERVER", lzKey.ToString, 0, 0, "Hosts", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                        FormDisplayItem.InheritableHorizontalAlignment.Left, -2, -2, -2, 1, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzErr As New ErrorInfo, lblnContains As Boolean
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lstrHost As String = CreateServer("sigma")
        ' sigma hosts upsilon; lblnContains is filled in by CreateLink but not checked here.
        Assert.True(CimeraCommonFunctions.CreateLink(lstrHost, CreateServer("upsilon"), lzKey, True, lblnContains, lzErr) <= RC_WARNING, lzErr.ToString)
        Form_DisplayItem.ReportItems(New KeyList(lstrHost))
        ' The report is written into the Printing temp subfolder under this fixed file name, and
        ' the test reads it there.
        Dim lstrReport As String = Path.Combine(CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Printing"), "Report_Print Item Template.htm")
        Assert.Contains("upsilon", File.ReadAllText(lstrReport))
    End Sub

    ''' <summary>
    ''' Creates a definition object (status, lifecycle, type, link or valid link) on the server. The
    ''' object's ObjectID holds the assigned ID afterwards, and that ID is returned.
    ''' </summary>
    Private Function CreateObject(ByVal rzObject As CacheObject) As String
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.CreateCacheObject(rzObject, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Return rzObject.ObjectID
    End Function

    ''' <summary>A versionable type "Application" whose lifecycle goes New, Live, Dead (final); returns its stem's ID.</summary>
    Private Function CreateApplication(ByVal rstrName As String) As String
        ' Three statuses. Dead differs only in the seventh argument, the one that makes it the
        ' final status here.
        Dim lstrNew As String = CreateObject(New Status("", "New", "", False, False, False, False, 0))
        Dim lstrLive As String = CreateObject(New Status("", "Live", "", False, False, False, False, 0))
        Dim lstrDead As String = CreateObject(New Status("", "Dead", "", False, False, False, True, 0))
        ' The lifecycle starts at New and allows New to Live and Live to Dead. So two promotions
        ' reach Dead and a third finds nothing further, as PromoteThroughTheLifecycle checks.
        Dim lzLifeCycle As New LifeCycle("", "Standard", lstrNew, "", 0)
        lzLifeCycle.TransitionSets.Add(New LifeCycleTransition(lstrNew, lstrLive, True))
        lzLifeCycle.TransitionSets.Add(New LifeCycleTransition(lstrLive, lstrDead, True))
        ' The type is based on TYP:$VER and uses the lifecycle just created; its new ID is what
        ' the stem is made from.
        Dim lstrType As String = CreateObject(New ItemType("", "Application", "", ItemType.CategoryType.Creatable, "TYP:$VER", Nothing, True, CreateObject(lzLifeCycle), 0))
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI(lstrType, "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        ' The stem is created through the common functions, with no form shown.
        Assert.True(CimeraCommonFunctions.CreateItem(lzCI, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Return lzCI.ObjectID
    End Function

    ''' <summary>An Application stem (CreateApplication) with version 1.0 made on the item form; returns the stem's ID.</summary>
    Private Function CreateApplicationWithVersion(ByVal rstrName As String) As String
        ' Precondition: no other item form is open, because the version's form is found with
        ' Single.
        Dim lstrStem As String = CreateApplication(rstrName)
        CimeraCommonFunctions.CreateCIVersion(lstrStem, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        TypeName(lzForm, "1.0")
        Click(lzForm, "Save_Click")
        Return lstrStem
    End Function

    ''' <summary>Versions of the stem with the names given, made through the session; returns the stem's versions.</summary>
    Private Function CreateVersions(ByVal rstrStem As String, ByVal ParamArray rastrNames() As String) As LiveObjects
        ' Versions are created through the session with no form. The stem's whole version list is
        ' read back afterwards, so it also holds versions made earlier.
        Dim lzErr As New ErrorInfo, lzVersions As LiveObjects = Nothing
        For Each lstrName As String In rastrNames
            Dim lzVersion As CIVersion = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCIVersion(rstrStem, lzVersion, False, Nothing, lzErr))
            lzVersion.CIVersionName = lstrName
            Assert.True(gzSession.CreateCI(lzVersion, Nothing, lzErr) = RC_OK, lzErr.ToString)
        Next
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(rstrStem, False, lzVersions, lzErr)
        Return lzVersions
    End Function

    ''' <summary>The stem's first version (1.0) taken to its final status, Dead; returns that version.</summary>
    Private Function TakeFirstVersionToDead(ByVal rstrStem As String) As CIObject
        ' Single on the status name needs exactly one status named Dead in the cache, which holds
        ' after one CreateApplication in a test.
        Dim lzVersions As LiveObjects = Nothing, lzVersion As CIObject = Nothing, lzErr As New ErrorInfo
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(rstrStem, False, lzVersions, lzErr)
        Assert.Equal(RC_OK, gzSession.GetCIForUpdate(lzVersions.GetLiveObject(1).ObjectID, lzVersion, lzErr))
        ' The status field holds the status's object ID, looked up by name.
        lzVersion.Fields.SetValue(CIObject.FLD_STATUS, gzSession.Cache.Statuses.Cast(Of Status).Single(Function(s) s.Name = "Dead").ObjectID)
        Assert.True(gzSession.UpdateCI(lzVersion, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Return lzVersion
    End Function

    <Fact>
    Public Sub DeletingTheStemShownInTheExplorerTakesItsVersionsOffTheList()
        Dim lstrStem As String = CreateApplicationWithVersion("ledger")
        Dim lzStem As CIObject = Nothing, lzErr As New ErrorInfo
        ' Summary detail is enough here, since only the stem's type is used.
        gzSession.GetCI(lstrStem, lzStem, lzErr, ge_CIDetail.Summary)
        Using lzHost As New Form
            Dim lzList As New UserControl_CIsAndVersions
            lzHost.Controls.Add(lzList)
            lzHost.Show()
            ' The list shows stems and their versions of the stem's type in the GENERAL bucket.
            lzList.Initialise(UserControl_CIsAndVersions.DisplayMode.CIsAndVersions, UserControl_CIsAndVersions.ActionMode.Display, lzStem.CIType, "BKT:GENERAL", False)
            ' Registered as an update handler so the delete notice below reaches the list.
            gzUpdateHandlers.Add(lzList)
            ' lvwCIs and lvwVersions are private properties, read by reflection.
            Dim lzPart = Function(n As String) CType(GetType(UserControl_CIsAndVersions).GetProperty(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lzList), ListView)
            Dim lzStems As ListView = lzPart("lvwCIs")
            lzStems.Items(0).Selected = True
            ' OnMouseUp, protected on CimeraListView, raises the selection change and so fills the
            ' version list, as ListRaisesSelectionChangedOnlyAfterTheSelectionChanged shows.
            GetType(CimeraListView).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzStems, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Dim lzVersions As ListView = lzPart("lvwVersions")
            Assert.Equal(1, lzVersions.Items.Count)
            Assert.True(gzSession.DeleteCI(lstrStem, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
            ' The stem's deletion empties the version list with no new selection.
            Assert.Equal(0, lzVersions.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAnItemTwoLevelsDownTakesItOutOfTheOpenExplorer()
        Dim lzKey As ValidLinkKey = CreateHostsLink()
        Dim lstrTop As String = CreateServer("rho"), lstrMid As String = CreateServer("tau"), lstrLow As String = CreateServer("phi")
        Dim lzErr As New ErrorInfo, lblnContains As Boolean
        Assert.True(CimeraCommonFunctions.CreateLink(lstrTop, lstrMid, lzKey, True, lblnContains, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(CimeraCommonFunctions.CreateLink(lstrMid, lstrLow, lzKey, True, lblnContains, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The explorer opens on rho, and its single tree view is taken.
        Dim lzTree As ConfigExplorerTreeView = AllControls(Form_ConfigExplorer.Display(lstrTop)).OfType(Of ConfigExplorerTreeView).Single
        ' Declared first and assigned afterwards so the lambda can call itself for each node's
        ' children.
        Dim lzAll As Func(Of IEnumerable, IEnumerable(Of ConfigExplorerNode)) = Nothing
        lzAll = Function(c) c.Cast(Of ConfigExplorerNode).SelectMany(Function(n) {n}.Concat(lzAll(n.Nodes)))
        ' rho > hosts > tau > hosts > phi
        For i As Integer = 1 To 3
            ' Each pass expands only the nodes present when it began, since expanding adds nodes.
            ' Three passes reach down to phi, as the NotEmpty check confirms.
            For Each lzNode As ConfigExplorerNode In lzAll(lzTree.Nodes).ToList
                lzNode.Expanded = True
            Next
        Next
        ' A function rather than a list, so the tree is searched again after the delete.
        Dim lzLow = Function() lzAll(lzTree.Nodes).OfType(Of ConfigExplorerNode_Item).Where(Function(n) n.ItemObjSpec.ObjectID = lstrLow)
        Assert.NotEmpty(lzLow())
        ' The delete notice must reach the open explorer and remove phi from two levels below the
        ' root.
        Assert.True(gzSession.DeleteCI(lstrLow, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Empty(lzLow())
    End Sub

    <Fact>
    Public Sub DeleteReachingTheExplorersTreeAfterItsRootWasDeletedIsNoError()
        Dim lstrRoot As String = CreateServer("sigma"), lstrOther As String = CreateServer("omega")
        Dim lzTree As ConfigExplorerTreeView = AllControls(Form_ConfigExplorer.Display(lstrRoot)).OfType(Of ConfigExplorerTreeView).Single
        ' Delete notices are fed straight to the tree's update handler. After the root goes, the
        ' tree is empty.
        lzTree.UpdateHandler(ObjectAction.Delete, lstrRoot, Nothing)
        Assert.Equal(0, lzTree.Nodes.Count)
        ' A second notice reaching the empty tree passes as long as it throws nothing.
        lzTree.UpdateHandler(ObjectAction.Delete, lstrOther, Nothing)
    End Sub

    <Fact>
    Public Sub ShowingItemsInFinalStateInTheConfigurationExplorerRedrawsItsTree()
        Dim lstrStem As String = CreateApplicationWithVersion("wiki")
        Dim lzVersion As CIObject = TakeFirstVersionToDead(lstrStem)
        Dim lzForm As Form_ConfigExplorer = Form_ConfigExplorer.Display(lstrStem)
        Dim lzTree As ConfigExplorerTreeView = AllControls(lzForm).OfType(Of ConfigExplorerTreeView).Single
        ' The stem's "Has Versions" node opened, as a user does, before and after the button.
        Dim lzShown = Function()
                          ' The Versions node is looked up afresh on each call, because the button
                          ' rebuilds the tree, and is expanded as a user would.
                          Dim lzHas As ConfigExplorerNode_Versions = lzTree.Nodes(0).Nodes.OfType(Of ConfigExplorerNode_Versions).Single
                          lzHas.Expanded = True
                          Return lzHas.Nodes.OfType(Of ConfigExplorerNode_Item).Any(Function(n) n.ItemObjSpec.ObjectID = lzVersion.ObjectID)
                      End Function
        ' Whatever the starting setting, the Dead version is shown exactly when final-state items
        ' are not hidden. The same must hold after the button flips the setting.
        Assert.Equal(Not lzForm.HideItemsInFinalState, lzShown())
        Click(lzForm, "ShowHideFinalStateButton_Click")
        Assert.Equal(Not lzForm.HideItemsInFinalState, lzShown())
    End Sub

    <Fact>
    Public Sub DeletingAStemClosesTheExplorerOfItsVersion()
        Dim lstrStem As String = CreateApplicationWithVersion("portal")
        Dim lzVersions As LiveObjects = Nothing, lzErr As New ErrorInfo
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lstrStem, False, lzVersions, lzErr)
        ' The explorer is opened on the version, not on the stem.
        Dim lzForm As Form_ConfigExplorer = Form_ConfigExplorer.Display(lzVersions.GetLiveObject(1).ObjectID)
        mzDialog = Sub(f)
                       If TypeOf f Is Form_Delete Then Click(f, "cmdDelete_Click")
                   End Sub
        ' Deleting the stem through the prompt, with Delete pressed, must close that explorer.
        CimeraCommonFunctions.DeleteCI_Prompt(lstrStem, Nothing, Nothing)
        Assert.True(lzForm.IsDisposed, String.Join(vbLf, mzSeen))
    End Sub

    <Fact>
    Public Sub HidingItemsInFinalStateInTheExplorerHidesTheStemsFinalVersionsToo()
        Dim lzVersion As CIObject = TakeFirstVersionToDead(CreateApplicationWithVersion("intranet"))
        Using lzHost As New Form
            Dim lzList As New UserControl_CIsAndVersions
            lzHost.Controls.Add(lzList)
            lzHost.Show()
            lzList.Initialise(UserControl_CIsAndVersions.DisplayMode.CIsAndVersions, UserControl_CIsAndVersions.ActionMode.Display, lzVersion.CIType, "BKT:GENERAL", False)
            ' Private parts are reached by reflection. The one show/hide button sits on the
            ' CIListControl part, and a single click sets it to hide.
            Dim lzPart = Function(n As String) GetType(UserControl_CIsAndVersions).GetProperty(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lzList)
            ' The one show/hide button, over the stems, set to hide.
            CType(GetType(CimeraListControl).GetProperty("cmdShowHideFinalState", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lzPart("CIListControl")), ToolStripItem).PerformClick()
            ' Selecting the stem and raising mouse up fills the version list, as in the tests
            ' above.
            Dim lzStems As ListView = CType(lzPart("lvwCIs"), ListView)
            lzStems.Items(0).Selected = True
            GetType(CimeraListView).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzStems, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            ' The stem's only version is Dead, so with hiding on the version list stays empty.
            Assert.Equal(0, CType(lzPart("lvwVersions"), ListView).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ItemListOfAStemAndItsVersionShowsTheVersionUnderTheStem()
        Dim lstrStem As String = CreateApplicationWithVersion("ledger")
        Dim lzItems As LiveObjects = Nothing, lzStem As CIObject = Nothing, lzErr As New ErrorInfo
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lstrStem, False, lzItems, lzErr)
        gzSession.GetCI(lstrStem, lzStem, lzErr, ge_CIDetail.Summary)
        ' The stem is appended after its version, so both stand in the list given to the form.
        lzItems.Add(lzStem)
        ' Its Summary tab listed the stem alone, with no version list below it.
        Dim lzList As UserControl_CIsAndVersions = AllControls(Form_CIList.Display(lzItems, "ledger")).OfType(Of UserControl_CIsAndVersions).Single
        ' Private list views of the item list's control, read by reflection.
        Dim lzPart = Function(n As String) CType(GetType(UserControl_CIsAndVersions).GetProperty(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lzList), ListView)
        lzPart("lvwCIs").Items(0).Selected = True
        GetType(CimeraListView).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzPart("lvwCIs"), {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        ' Selecting the stem lists its one version below it.
        Assert.Equal(1, lzPart("lvwVersions").Items.Count)
    End Sub

    <Fact>
    Public Sub NewVersionPedigreeAndVersionLists()
        Dim lstrStem As String = CreateApplicationWithVersion("payroll")
        Dim lzVersions As LiveObjects = Nothing, lzErr As New ErrorInfo
        ' The item form made version 1.0, so the stem has exactly one version.
        Assert.True(CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lstrStem, False, lzVersions, lzErr) <= RC_WARNING, String.Join(vbLf, mzSeen))
        Assert.Equal(1, lzVersions.Count)
        Dim lzStem As ObjectSpec = Nothing
        ' The stem is found back from the version's ID.
        Assert.True(CimeraCommonFunctions.Get_StemObjectSpec_ForVersion(lzVersions.GetLiveObject(1).ObjectID, lzStem, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(lstrStem, lzStem.ObjectID)
        ' ListVersionsOfStem opens exactly one item list.
        CimeraCommonFunctions.ListVersionsOfStem(New KeyList(lstrStem), "payroll", False)
        Assert.Single(Application.OpenForms.OfType(Of Form_CIList))
        mzSeen.Clear()
        ' 2.0 made from 1.0: the pedigree draws 1.0 as its predecessor (the history link).
        Dim lstrV1 As String = lzVersions.GetLiveObject(1).ObjectID
        ' CreateCIVersion from 1.0 itself, so 1.0 becomes the new version's predecessor; its form
        ' is the only one not disposed.
        CimeraCommonFunctions.CreateCIVersion(lstrV1, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        TypeName(lzForm, "2.0")
        Click(lzForm, "Save_Click")
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lstrStem, False, lzVersions, lzErr)
        ' The new version is the one whose ID is not 1.0's.
        Dim lstrV2 As String = lzVersions.Cast(Of LiveObject).Single(Function(v) v.ObjectID <> lstrV1).ObjectID
        CimeraCommonFunctions.DisplayVersionPedigree(lstrStem, lstrV1)
        Dim lzPedigree As Form_Pedigree = Application.OpenForms.OfType(Of Form_Pedigree).Single
        ' The diagram and its node collection are private: a property on the form and the mzNodes
        ' field on NetworkDiagram, both read by reflection. Nodes are keyed by object ID.
        Dim lzDiagram As Object = GetType(Form_Pedigree).GetProperty("NetworkDiagram1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzPedigree)
        Dim lzNodes As ZalvaRen.NetworkDiagram.NetworkNodeCollection = GetType(ZalvaRen.NetworkDiagram.NetworkDiagram).GetField("mzNodes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzDiagram)
        ' 2.0's first predecessor is 1.0, and 1.0 has none.
        Assert.Equal(lstrV1, lzNodes(lstrV2).Predecessors(0).NodeID)
        Assert.Empty(lzNodes(lstrV1).Predecessors)
    End Sub

    <Fact>
    Public Sub DeletingAVersionRedrawsTheOpenPedigree()
        Dim lstrStem As String = CreateApplication("payroll")
        Dim lzErr As New ErrorInfo, lzVersions As LiveObjects = CreateVersions(lstrStem, "1.0", "2.0")
        ' The second entry of the stem's version list is the one deleted below.
        Dim lstrV2 As String = lzVersions.GetLiveObject(2).ObjectID
        ' An empty version ID opens the stem's pedigree with no version given.
        CimeraCommonFunctions.DisplayVersionPedigree(lstrStem, "")
        Dim lzPedigree As Form_Pedigree = Application.OpenForms.OfType(Of Form_Pedigree).Single
        ' The delete's update event carries no object (it failed there with CIU301).
        Assert.Equal(RC_OK, gzSession.DeleteCI(lstrV2, Nothing, lzErr))
        Dim lzDiagram As Object = GetType(Form_Pedigree).GetProperty("NetworkDiagram1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzPedigree)
        Dim lzNodes As ZalvaRen.NetworkDiagram.NetworkNodeCollection = GetType(ZalvaRen.NetworkDiagram.NetworkDiagram).GetField("mzNodes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzDiagram)
        ' One node remains after one of the two versions is deleted.
        Assert.Equal(1, lzNodes.Count)
    End Sub

    <Fact>
    Public Sub DisplayStemOfTwoVersionsOfOneStemOpensTheStemOnce()
        Dim lstrStem As String = CreateApplication("payroll")
        Dim lzVersions As LiveObjects = CreateVersions(lstrStem, "1.0", "2.0")
        ' Both version IDs are given at once; their shared stem must open in a single form.
        CimeraCommonFunctions.DisplayStemsOfVersions(New KeyList(lzVersions.Cast(Of LiveObject).Select(Function(v) v.ObjectID)), Nothing)
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayItem))
    End Sub

    <Fact>
    Public Sub NewVersionOfAStemWhoseEmptyPedigreeIsOpenIsNoError()
        Dim lstrStem As String = CreateApplication("payroll")
        ' The pedigree opens empty, since the stem has no versions yet; the version made next
        ' passes as long as nothing throws.
        CimeraCommonFunctions.DisplayVersionPedigree(lstrStem, "")
        ' The open pedigree's update handler failed on it with CIU301.
        CreateVersions(lstrStem, "1.0")
    End Sub

    <Fact>
    Public Sub ClickInAnEmptyPedigreeIsNoError()
        Dim lstrStem As String = CreateApplication("payroll")
        CimeraCommonFunctions.DisplayVersionPedigree(lstrStem, "")
        ' The empty diagram on the open pedigree, reached through its private property.
        Dim lzDiagram As ZalvaRen.NetworkDiagram.NetworkDiagram = GetType(Form_Pedigree).GetProperty("NetworkDiagram1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Application.OpenForms.OfType(Of Form_Pedigree).Single)
        ' The click ended Cimera with an OverflowException (no cell size), the menu's selection failed next.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzDiagram, {New MouseEventArgs(MouseButtons.Right, 1, 300, 150, 0)})
        ' A right click at (300,150) on the empty diagram selects nothing and throws nothing.
        Assert.Empty(lzDiagram.SelectedNodes)
    End Sub

    <Fact>
    Public Sub PromoteThroughTheLifecycle()
        Dim lstrID As String = CreateApplication("ledger")
        ' Presses Promote in the promote dialog.
        mzDialog = Sub(f)
                       If TypeOf f Is Form_Promote Then Click(f, "cmdPromote_Click")
                   End Sub
        Dim lzPromoted As CIObject = Nothing, lblnCancelled As Boolean
        ' From New the step offered is Live, and the promoted object comes back.
        Assert.Equal(RC_OK, CimeraCommonFunctions.PromoteCI(lstrID, lzPromoted, Nothing, lblnCancelled))
        Assert.True(lzPromoted IsNot Nothing, String.Join(vbLf, mzSeen))
        Assert.Equal("Live", gzSession.Cache.Statuses(lzPromoted.CIStatus).Name)
        ' Promoting again through the multi-item path takes the item from Live to Dead.
        CimeraCommonFunctions.PromoteMultipleCIs(New KeyList(lstrID), Nothing, lblnCancelled)
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        gzSession.GetCI(lstrID, lzCI, lzErr, ge_CIDetail.Summary)
        Assert.Equal("Dead", gzSession.Cache.Statuses(lzCI.CIStatus).Name)
        ' From the final status the lifecycle offers nothing: the dialog can only be cancelled.
        mzSeen.Clear()
        ' mzDialog is now Nothing, so OnIdle cancels the promote dialog and lblnCancelled comes
        ' back True.
        mzDialog = Nothing
        CimeraCommonFunctions.PromoteCI(lstrID, lzPromoted, Nothing, lblnCancelled)
        Assert.True(lblnCancelled)
        ' The cancelled dialog's text offers no further states.
        Assert.Contains(mzSeen, Function(s) s.Contains("<no further states>"))
    End Sub

    <Fact>
    Public Sub WordTemplateFilledFromAnItem()
        CreateServer("theta")
        ' The template goes into the server's plug-ins folder; loading the plug-ins brings it down.
        Dim lstrDir As String = Path.Combine(mstrDir, "PlugIns")
        ' Test and helper put templates into this test's server folder, which Dispose removes.
        Directory.CreateDirectory(lstrDir)
        ' The name's parts are joined by #: the type ID TYP:SERVER, with its colon turned into #,
        ' and then the template's own name.
        Dim lstrTemplate As String = Path.Combine(lstrDir, "TEMPLATE#TYP#SERVER Sheet.txt")
        ' The placeholder names the field to fill; for theta the document becomes Name: theta.
        File.WriteAllText(lstrTemplate, "Name: [[ITEM.FLD:A$CINAME]]")
        Try
            Dim lzErr As New ErrorInfo
            Assert.True(gzPlugInManager.LoadPlugIns(lzErr) <= RC_WARNING, lzErr.ToString)
            ' Single works because this test's server folder holds just this one template.
            Dim lzTemplate As CimeraTemplate = gzPlugInManager.Templates.Cast(Of CimeraTemplate).Single
            Dim lzObjects As New CimeraObjects
            lzObjects.Add(Find("theta").GetLiveObject(1))
            Assert.True(lzTemplate.IsSupporting(lzObjects))
            CimeraCommonFunctions.FillTemplate(lzTemplate, lzObjects)
            ' The filled document goes to the temp folder under the template's base name plus a
            ' suffix, and the newest match is taken.
            Dim lstrFilled As String = Directory.GetFiles(Path.GetTempPath, "TEMPLATE#TYP#SERVER Sheet *.txt").OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).Last
            Assert.Equal("Name: theta", File.ReadAllText(lstrFilled))
            File.Delete(lstrFilled)
        Finally
            ' Clean-up deletes the copy in the client plug-ins folder. That folder's name comes
            ' with backslashes, which are mapped to this platform's separator.
            File.Delete(Path.Combine(PlugInManager.GetPluginsDirectoryName.Replace("\"c, Path.DirectorySeparatorChar), "TEMPLATE#TYP#SERVER Sheet.txt"))
        End Try
    End Sub

    ''' <summary>Fills a template put in the server's plug-ins folder with the objects, as its menu item does; gives back the documents written.</summary>
    Private Function FillTemplate(ByVal rstrFile As String, ByVal rstrText As String, ByVal rzObjects As CimeraObjects) As String()
        ' Precondition: one template per test, because the server folder keeps each template
        ' written and the loaded templates are read with Single.
        Directory.CreateDirectory(Path.Combine(mstrDir, "PlugIns"))
        File.WriteAllText(Path.Combine(mstrDir, "PlugIns", rstrFile), rstrText)
        Try
            Dim lzErr As New ErrorInfo
            Assert.True(gzPlugInManager.LoadPlugIns(lzErr) <= RC_WARNING, lzErr.ToString)
            Dim lzTemplate As CimeraTemplate = gzPlugInManager.Templates.Cast(Of CimeraTemplate).Single
            Assert.True(lzTemplate.IsSupporting(rzObjects))
            ' Filled documents are named base, space, suffix, extension. For 'TEMPLATE#TYP#SERVER
            ' Server sheet.txt' the pattern is 'TEMPLATE#TYP#SERVER Server sheet *.txt'.
            Dim lstrPattern As String = Path.GetFileNameWithoutExtension(rstrFile) & " *" & Path.GetExtension(rstrFile)
            ' Files already matching before the fill are left out, so only this fill's documents
            ' are read and deleted.
            Dim lzBefore As New HashSet(Of String)(Directory.GetFiles(Path.GetTempPath, lstrPattern))
            Assert.Equal(RC_OK, CimeraCommonFunctions.FillTemplate(lzTemplate, rzObjects))
            Dim lstrNew() As String = Directory.GetFiles(Path.GetTempPath, lstrPattern).Where(Function(f) Not lzBefore.Contains(f)).ToArray
            ' Texts are sorted so callers compare them without depending on the order the items
            ' were filled in.
            Dim lstrTexts() As String = lstrNew.Select(Function(f) File.ReadAllText(f)).OrderBy(Function(t) t).ToArray
            Array.ForEach(lstrNew, AddressOf File.Delete)
            Return lstrTexts
        Finally
            ' Removes the template's copy from the client plug-ins folder, as the test above does.
            File.Delete(Path.Combine(PlugInManager.GetPluginsDirectoryName.Replace("\"c, Path.DirectorySeparatorChar), rstrFile))
        End Try
    End Function

    <Fact>
    Public Sub WordTemplateOfAVersionOfferedOnTheVersion()
        Dim lstrStem As String = CreateApplicationWithVersion("payroll")
        Dim lzVersions As LiveObjects = Nothing, lzVersion As CIObject = Nothing, lzErr As New ErrorInfo
        CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lstrStem, False, lzVersions, lzErr)
        ' The version itself, not its stem, is the object the template is filled from.
        Assert.Equal(RC_OK, gzSession.GetCI(lzVersions.GetLiveObject(1).ObjectID, lzVersion, lzErr, ge_CIDetail.Summary))
        Dim lzObjects As New CimeraObjects
        lzObjects.Add(lzVersion)
        ' "TEMPLATE#TYP#n#V ...": a template for the versions of type TYP:n.
        Assert.Equal({"Version: 1.0"}, FillTemplate("TEMPLATE#" & lzVersion.CIType.Replace(":"c, "#"c) & "#V Doc version.txt", "Version: [[ITEM.FLD:A$CIVERSIONNAME]]", lzObjects))
    End Sub

    <Fact>
    Public Sub WordTemplateWritesOneDocumentForEachSelectedItem()
        CreateServer("iota")
        CreateServer("kappa")
        Dim lzObjects As New CimeraObjects
        lzObjects.Add(Find("iota").GetLiveObject(1))
        lzObjects.Add(Find("kappa").GetLiveObject(1))
        ' One document per selected item: two items give two texts, sorted as the helper returns
        ' them.
        Assert.Equal({"Name: iota", "Name: kappa"}, FillTemplate("TEMPLATE#TYP#SERVER Server sheet.txt", "Name: [[ITEM.FLD:A$CINAME]]", lzObjects))
    End Sub

    ''' <summary>A valid link "Server hosts Server"; returns its forward key.</summary>
    Private Function CreateHostsLink() As ValidLinkKey
        ' The same part serves both ends and allows only Servers, so a Server can host a Server.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lstrLink As String = CreateObject(New Link("", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 0))
        ' The key is the valid link's forward direction; ToReverseKey gives the other end's key.
        Return New ValidLinkKey(CreateObject(New ValidLink("", "Server hosts server", "", lstrLink, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0)), ValidLink.Direction.Forward)
    End Function

    <Fact>
    Public Sub RelatedItemAndLinksOnAnItem()
        Dim lzKey As ValidLinkKey = CreateHostsLink()
        Dim lstrHost As String = CreateServer("iota")
        ' A related item made from the host, linked to it when it is created.
        CimeraCommonFunctions.CreateRelatedCI("BKT:GENERAL", "TYP:SERVER", lzKey, lstrHost, Nothing)
        ' The related item's form is the only item form open.
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        TypeName(lzForm, "kappa")
        Click(lzForm, "Save_Click")
        Dim lstrGuest As String = Find("kappa").GetLiveObject(1).ObjectID
        Dim lzLinks As CILinkDataCollection = Nothing, lzErr As New ErrorInfo
        ' Seen from the guest, the forward key leads to the host.
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lstrGuest, lzKey, False, lzLinks, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(lstrHost, lzLinks(1).CILink.TargetObjectID)
        ' From the host's end the link is of the reverse key and leads to the guest (the explorer's branch there).
        Dim lzTypes As Strings = Nothing
        Assert.True(gzSession.GetCILinkTypes(lstrHost, lzTypes, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The host has exactly one link type, the reverse of the hosts key.
        Assert.Equal(lzKey.ToReverseKey.ToString, lzTypes.Cast(Of String).Single)
        Dim lzBack As CILinkDataCollection = Nothing
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lstrHost, lzKey.ToReverseKey, True, lzBack, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The host's reverse-key link leads back to the guest.
        Assert.Equal(lstrGuest, lzBack(1).CILink.TargetObjectID)
        ' The same link again is not added twice.
        Dim lblnContains As Boolean
        ' CreateLink reports through lblnContains that the link already exists.
        Assert.True(CimeraCommonFunctions.CreateLink(lstrGuest, lstrHost, lzKey, True, lblnContains, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(lblnContains)
        ' Pasting an item the valid link does not allow: the check's own message.
        Dim lzGuest As CIObject = Nothing, lzApp As CIObject = Nothing
        gzSession.GetCI(lstrGuest, lzGuest, lzErr, ge_CIDetail.Summary)
        gzSession.GetCI(CreateApplication("mu"), lzApp, lzErr, ge_CIDetail.Summary)
        ' A fresh ErrorInfo, so the check's errors are the only ones collected.
        lzErr = New ErrorInfo
        ' An Application is not among the Server types the valid link allows, so the check returns
        ' above RC_OK and records its error.
        Assert.True(ValidLink.ValidateTargetCI_ValidTypeCriteria(gzSession.Cache, lzGuest, lzApp, gzSession.Cache.ValidLinks(lzKey.Id), lzKey.Direction, lzErr) > RC_OK)
        Assert.NotEmpty(lzErr.Errors)
        ' The link is displayed in the item form and has a history.
        Dim lstrLinkID As String = lzLinks(1).CILink.ObjectID
        CimeraCommonFunctions.DisplayLink(lstrLinkID, Nothing)
        ' DisplayLink opens an item form whose object is the link itself.
        Assert.True(Application.OpenForms.OfType(Of Form_DisplayItem).Any(Function(f) Not f.IsDisposed AndAlso TypeOf f.Object Is CILink), String.Join(vbLf, mzSeen))
        ' History of the link, whose form title must name the host.
        CimeraCommonFunctions.DisplayActionHistory(lstrLinkID, Nothing)
        ' The title names both ends of the link, not the item action the link was saved with.
        Assert.Contains("iota", Application.OpenForms.OfType(Of Form_DisplayHistory).Single.Text)
    End Sub

    <Fact>
    Public Sub ListRaisesSelectionChangedOnlyAfterTheSelectionChanged()
        Using lzHost As New Form
            Dim lzList As New CimeraListView, lintRaised As Integer
            lzHost.Controls.Add(lzList)
            lzHost.Show()
            lzList.Columns.Add("Name")
            lzList.Items.Add("one")
            lzList.Items.Add("two")
            AddHandler lzList.SelectedIndexChanged, Sub() lintRaised += 1
            ' Calls CimeraListView's protected key and mouse handlers by reflection, as the
            ' message loop would.
            Dim lzUp = Sub(n As String, a As EventArgs) GetType(CimeraListView).GetMethod(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzList, {a})
            lzList.Items(0).Selected = True
            ' Mouse up after the selection changed raises SelectedIndexChanged once.
            lzUp("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal(1, lintRaised)
            ' A later key or click that leaves the selection as it is raises nothing.
            lzUp("OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
            lzUp("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            ' Neither the Shift key up nor a second mouse up with the same selection raises it
            ' again.
            Assert.Equal(1, lintRaised)
        End Using
    End Sub

    <Fact>
    Public Sub FileAttachmentGoesUpWithTheItemAndComesBack()
        ' A type whose form shows a file attachments field.
        Dim lzType As New ItemType("", "Document", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        ' A file attachments field on a non-versioned Document type, placed in its own section so
        ' the form shows its control.
        lzType.CIFields.Add(New FieldDef("FLD:TFILES", FieldDef.FieldType.FileAttachments, "Files"))
        lzType.CISections.Add(New FormSection("SEC:DOC", "Document"))
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:DOC", "FLD:TFILES", 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI(CreateObject(lzType), "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "doc1")
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzField As FieldControl_FileAttachments = AllControls(lzForm).OfType(Of FieldControl_FileAttachments).Single
        Dim lstrFile As String = Path.Combine(mstrDir, "note.txt")
        File.WriteAllText(lstrFile, "hello")
        ' AddFile is private and picked by its single String parameter, which selects that
        ' overload.
        lzField.GetType.GetMethod("AddFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(String)}, Nothing).Invoke(lzField, {lstrFile})
        ' The field's leave handler runs before Save, as losing focus would.
        Click(lzField, "Attachments_Leave")
        Click(lzForm, "Save_Click")
        Dim lzSaved As LiveObjects = Nothing
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Document WHERE name = 'doc1'", gzSession.Cache).Query, lzSaved, lzErr) <= RC_WARNING, String.Join(vbLf, mzSeen))
        ' The stored field value is serialized; parsed back, its entry has a library ID beginning
        ' FIL: once uploaded.
        Dim lzEntry As FileAttachmentsEntry = New FileAttachmentCollection(New SerializedData(lzSaved.GetCIObject(1).Fields.GetValue("FLD:TFILES"))).First
        Assert.StartsWith("FIL:", lzEntry.ItemLibraryID)
        ' Opening it brings it down from the item library under its own name.
        CimeraCommonFunctions.DisplayAttachment(lzEntry.Name, lzEntry.ItemLibraryID)
        ' The download lands in the temp Attachments folder under the library ID with ':' turned
        ' into '_', e.g. FIL:7 becomes FIL_7, and keeps the file's own name.
        Assert.Equal("hello", File.ReadAllText(Path.Combine(CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir(Path.Combine("Attachments", lzEntry.ItemLibraryID.Replace(":"c, "_"c))), "note.txt")))
        ' A file gone from the item library, or a not yet uploaded one gone from disk: each its own message.
        mzSeen.Clear()
        ' A library ID not in the item library and a local path that does not exist each fail
        ' above RC_WARNING.
        Assert.True(CimeraCommonFunctions.DisplayAttachment("gone.txt", "FIL:gone.txt") > RC_WARNING)
        Assert.True(CimeraCommonFunctions.DisplayAttachment("gone.txt", Path.Combine(mstrDir, "gone.txt")) > RC_WARNING)
        ' Exactly two dialogs, in call order: CIU320 for the library file, then CIG024 for the
        ' local one.
        Assert.True(mzSeen.Count = 2 AndAlso mzSeen(0).Contains("CIU320") AndAlso mzSeen(1).Contains("CIG024"), String.Join(vbLf, mzSeen))
        ' The item's history lists the attached file by its name, not as the field's packed entries.
        CimeraCommonFunctions.DisplayActionHistory(lzSaved.GetCIObject(1).ObjectID, Nothing)
        Dim lzHistory As ListView = AllControls(Application.OpenForms.OfType(Of Form_DisplayHistory).Single).OfType(Of ListView).Single
        ' Column 2 of a history row holds the change, showing the file by name.
        Assert.Contains("    Files: '' -> 'note.txt'", lzHistory.Items.Cast(Of ListViewItem).Select(Function(lzRow) lzRow.SubItems(2).Text))
        ' A template (as lists and exports) fills the field with the file's name too.
        Dim lzDoc As New CimeraObjects
        lzDoc.Add(lzSaved.GetLiveObject(1))
        ' The template name is built from the Document type's ID, with its colon turned into #.
        Assert.Equal({"Files: note.txt"}, FillTemplate("TEMPLATE#" & lzSaved.GetCIObject(1).CIType.Replace(":"c, "#"c) & " Sheet.txt", "Files: [[ITEM.FLD:TFILES]]", lzDoc))
    End Sub

    <Fact>
    Public Sub ReportPrintsAHistoryFieldsEntriesAndTheBucketByName()
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        ' A history field added to Server and placed with a skeleton display item; the type is
        ' then sent back to the server.
        lzServer.CIFields.Add(New FieldDef("FLD:HNOTES", FieldDef.FieldType.History, "Notes"))
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:HNOTES")
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Dim lzErr As New ErrorInfo, lzTyped As New HistoryEntryListChanges
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lzCI As CIObject = NewServer("kappa")
        ' One typed entry, serialized into the field's stored form before the item is created.
        lzTyped.Add(New HistoryEntry("UTC") With {.Text = "First entry"})
        lzCI.Fields.SetValue("FLD:HNOTES", lzTyped.SerializeData.ToString)
        Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        ' The report's page goes to the desktop's opener: here a stand-in that keeps a copy.
        Dim lstrOpener As String = Path.Combine(mstrDir, "xdg-open"), lstrPath As String = Environment.GetEnvironmentVariable("PATH")
        ' A shell script named xdg-open in the test folder copies the page it is given next to
        ' itself as .htm. The copy goes through .tmp and mv, so the .htm appears only once it is
        ' complete.
        File.WriteAllText(lstrOpener, "#!/bin/sh" & vbLf & "cp ""$1"" ""$0.tmp"" && mv ""$0.tmp"" ""$0.htm""" & vbLf)
        ' The script must be executable before the report can run it.
        Process.Start("chmod", "+x " & lstrOpener).WaitForExit()
        ' The test folder goes first on PATH only around ReportItems, so the report's page is
        ' handed to this script.
        Environment.SetEnvironmentVariable("PATH", mstrDir & ":" & lstrPath)
        Form_DisplayItem.ReportItems(New KeyList(Find("kappa").GetLiveObject(1).ObjectID))
        Environment.SetEnvironmentVariable("PATH", lstrPath)
        ' The script runs as its own process, so the copy is polled for up to 5 seconds.
        Assert.True(Threading.SpinWait.SpinUntil(Function() File.Exists(lstrOpener & ".htm"), 5000), String.Join(vbLf, mzSeen))
        Dim lstrHTML As String = File.ReadAllText(lstrOpener & ".htm")
        ' The history entry prints as the user's name, then its time, a line break and the text.
        Assert.Matches("FieldData>ADMIN \(ADMIN\) [^<]+<br>First entry</td>", lstrHTML)
        ' The bucket appears by its name, General.
        Assert.Contains("FieldData>General</td>", lstrHTML)
    End Sub

    <Fact>
    Public Sub CopyKeepsTheCopiedHistoryEntriesAndStampsTheTypedOne()
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        ' With CopyOnClone set, a copy of the item starts with this field's entries.
        lzServer.CIFields.Add(New FieldDef("FLD:HNOTES", FieldDef.FieldType.History, "Notes") With {.CopyOnClone = True})
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:HNOTES")
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Dim lzErr As New ErrorInfo, lzTyped As New HistoryEntryListChanges
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The item to copy holds an entry written earlier by another user.
        Dim lzWritten As New CimeraDateTime(New DateTime(2026, 12, 15, 9, 30, 0), CimeraDateTime.TimeZoneMode.Utc)
        ' The entry carries another user's name and a timestamp of its own, both of which the copy
        ' must keep.
        lzTyped.Add(New HistoryEntry("UTC") With {.Text = "First", .OriginalUserName = "Ann Smith", .OriginalTimestamp = lzWritten})
        Dim lzCI As CIObject = NewServer("nu")
        lzCI.Fields.SetValue("FLD:HNOTES", lzTyped.SerializeData.ToString)
        Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        CimeraCommonFunctions.CreateCopiedCI(Find("nu").GetLiveObject(1).ObjectID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        Dim lzNotes As FieldControl_History = AllControls(lzForm).OfType(Of FieldControl_History).Single
        ' Text typed into the copy's new entry box; the field's leave handler then runs as losing
        ' focus would.
        lzNotes.NewEntryBox.HistoryEntry.Text = "Second"
        Click(lzNotes, "History_Leave")
        TypeName(lzForm, "nu 2")
        Click(lzForm, "Save_Click")
        Dim lzHistory As New HistoryEntryList(Find("nu 2").GetCIObject(1).Fields.GetValue("FLD:HNOTES"))
        ' The first entry keeps its user, time and text, and the last one is Second.
        Assert.Equal({"Ann Smith", lzWritten.ToString, "First", "Second"}, {lzHistory(0).OriginalUserName, lzHistory(0).OriginalTimestamp.ToString, lzHistory(0).Text, lzHistory(lzHistory.Count - 1).Text})
        ' Exactly two entries, with the typed one stamped with the current user ADMIN and a time.
        Assert.True(lzHistory.Count = 2 AndAlso lzHistory(1).OriginalUserName.Contains("ADMIN") AndAlso lzHistory(1).OriginalTimestamp.IsNotNull, String.Join(vbLf, mzSeen))
    End Sub

    <Fact>
    Public Sub AttachmentsDroppedFromAnAttachmentsFieldIntoAHistoryEntryAreInTheEntry()
        Dim lzEntry As New UserControl_HistoryEditableEntry
        lzEntry.Initialize(New HistoryEntry("UTC"))
        ' The attachments field's own format, as its copy or drag puts it on the data.
        Dim lzData As New DataObject
        ' Data in the attachments field's own format: a list of entries, here one with library ID
        ' FIL:note.
        lzData.SetData("CimeraFileAttachments", New List(Of FileAttachmentsEntry) From {New FileAttachmentsEntry("note.txt", "FIL:note", "note.txt", 5, Nothing)})
        ' The entry's private ProcessData takes the data object, as a drop would hand it over.
        GetType(UserControl_HistoryEditableEntry).GetMethod("ProcessData", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzEntry, {lzData})
        ' The dropped attachment is now on the entry, with its library ID.
        Assert.Equal({"FIL:note"}, lzEntry.HistoryEntry.Attachments.Select(Function(lzFile) lzFile.ItemLibraryID))
    End Sub

    <Fact>
    Public Sub CustomActionButtonCallsItsPlugIn()
        Dim lzType As New ItemType("", "Job", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        lzType.CISections.Add(New FormSection("SEC:JOB", "Job"))
        ' A custom action display item, CA:RUN, whose settings text names the plug-in class by its
        ' full name.
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:JOB", "CA:RUN", 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No,
                                                      "Run|PlugInClassName=" & GetType(RecordingAction).FullName, ""))
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI(CreateObject(lzType), "BKT:GENERAL", lzCI, lzErr))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzButton As FieldControl_CustomAction = AllControls(lzForm).OfType(Of FieldControl_CustomAction).Single
        ' Without the plug-in: the control's own message.
        Click(lzButton, "cmdCustomAction_Click")
        ' With no such plug-in loaded, the click records CIG069.
        Assert.Contains(mzSeen, Function(s) s.Contains("CIG069"))
        ' The instance is added to the loaded plug-ins, and the next click finds it by class name.
        gzPlugInManager.PlugIns.Add(New RecordingAction)
        Click(lzButton, "cmdCustomAction_Click")
        ' Execute received the form's own object.
        Assert.Same(lzForm.Object, RecordingAction.Called)
    End Sub

    <Fact>
    Public Sub ClipboardItemPastedIntoALinkField()
        ' A Rack holds servers; its form shows the link as a field.
        Dim lzRack As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        ' The Server end allows only Servers; the Rack end's criteria are filled in once the Rack
        ' type exists.
        Dim lzServer As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzServer.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzType As New ItemType("", "Rack", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        ' The Rack type is created first so that its ID can go into the Rack end's criteria.
        Dim lstrType As String = CreateObject(lzType)
        lzRack.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, lstrType, Nothing))
        Dim lstrLink As String = CreateObject(New Link("", "Holding", "", "holds", "held in", Link.LinkType.PeerPeer, 0))
        Dim lstrValidLink As String = CreateObject(New ValidLink("", "Rack holds server", "", lstrLink, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzRack, lzServer, 0))
        ' The cached instance is fetched, changed and sent back, so the Rack form shows the link
        ' field.
        lzType = DirectCast(gzSession.Cache.CITypes.RawItemTypes(lstrType), ItemType)
        lzType.CISections.Add(New FormSection("SEC:RACK", "Rack"))
        ' Display item ID: the valid link ID with :F, the forward end, shown as a link field.
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:RACK", lstrValidLink & ":F", 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lstrServer As String = CreateServer("sigma")
        ' The server is put on the Cimera clipboard for the paste below.
        CimeraCommonFunctions.CopyItemsToCimeraClipboard(Find("sigma"))

        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI(lstrType, "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "rack1")
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        ' Paste puts the clipboard's server into the link field before the rack is saved.
        Click(AllControls(lzForm).OfType(Of FieldControl_Links).Single, "Paste_Click")
        Click(lzForm, "Save_Click")
        Dim lzRacks As LiveObjects = Nothing, lzLinks As CILinkDataCollection = Nothing
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Rack WHERE name = 'rack1'", gzSession.Cache).Query, lzRacks, lzErr) <= RC_WARNING, String.Join(vbLf, mzSeen))
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lzRacks.GetLiveObject(1).ObjectID, New ValidLinkKey(lstrValidLink, ValidLink.Direction.Forward), False, lzLinks, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The saved rack's forward link leads to the server.
        Assert.Equal(lstrServer, lzLinks(1).CILink.TargetObjectID)
    End Sub

    <Fact>
    Public Sub AttachmentRenamedRemovedAndItsProperties()
        Dim lzType As New ItemType("", "Document", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        lzType.CIFields.Add(New FieldDef("FLD:TFILES", FieldDef.FieldType.FileAttachments, "Files"))
        lzType.CISections.Add(New FormSection("SEC:DOC", "Document"))
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:DOC", "FLD:TFILES", 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI(CreateObject(lzType), "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "doc2")
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzField As FieldControl_FileAttachments = AllControls(lzForm).OfType(Of FieldControl_FileAttachments).Single
        Dim lzFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The two files are written and added in order, so a.txt is row 0 and b.txt row 1.
        For Each lstrName As String In {"a.txt", "b.txt"}
            File.WriteAllText(Path.Combine(mstrDir, lstrName), lstrName)
            lzField.GetType.GetMethod("AddFile", lzFlags, Nothing, {GetType(String)}, Nothing).Invoke(lzField, {Path.Combine(mstrDir, lstrName)})
        Next
        Dim lzList As ListView = AllControls(lzField).OfType(Of ListView).Single
        ' Properties of the selected file (b.txt, the last added).
        Click(lzField, "mnuProperties_Click")
        ' The properties form's title names b.txt.
        Assert.Contains(Application.OpenForms.OfType(Of Form_AttachmentProperties), Function(f) f.Text.Contains("b.txt"))
        ' Renamed as the list's label edit does (the extension is kept), then a.txt removed.
        lzField.GetType.GetMethod("lvwAttachments_AfterLabelEdit", lzFlags).Invoke(lzField, {lzList, New LabelEditEventArgs(1, "report")})
        ' Row 0, a.txt, alone is selected for removal.
        lzList.SelectedItems.Clear()
        lzList.Items(0).Selected = True
        Click(lzField, "mnuRemove_Click")
        Click(lzForm, "Save_Click")
        Dim lzSaved As LiveObjects = Nothing
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Document WHERE name = 'doc2'", gzSession.Cache).Query, lzSaved, lzErr) <= RC_WARNING, String.Join(vbLf, mzSeen))
        Dim lzEntry As FileAttachmentsEntry = New FileAttachmentCollection(New SerializedData(lzSaved.GetCIObject(1).Fields.GetValue("FLD:TFILES"))).Single
        ' Only the renamed b.txt is left, saved as report.txt with its extension kept.
        Assert.Equal("report.txt", lzEntry.Name)
        Assert.StartsWith("FIL:", lzEntry.ItemLibraryID)
        ' Pasted into a new item's form (nothing copied yet: the control's own message; text: a file in the temp folder), renamed there and saved.
        Assert.Equal(RC_OK, gzSession.GetNewCI(lzCI.CIType, "BKT:GENERAL", lzCI, lzErr))
        ' A second Document, doc3, made from the same type for the paste steps.
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "doc3")
        lzForm = Form_DisplayItem.Display(lzCI, Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        lzField = AllControls(lzForm).OfType(Of FieldControl_FileAttachments).Single
        ' An empty system clipboard makes Paste show its Nothing to paste box.
        Clipboard.Clear()
        Click(lzField, "PasteButton_Click")
        Assert.Contains(mzSeen, Function(s) s.StartsWith("MessageBoxForm: Nothing to paste"))
        ' Text on the clipboard is pasted as a new file in the temp folder; until upload, its
        ' library ID holds that file's path.
        Clipboard.SetText("note")
        Click(lzField, "PasteButton_Click")
        Dim lstrPasted As String = DirectCast(AllControls(lzField).OfType(Of ListView).Single.Items(0).Tag, FileAttachmentsEntry).ItemLibraryID
        Click(lzField, "mnuRemove_Click")
        ' The temp file is deleted and its path is checked to lie under the temp folder.
        File.Delete(lstrPasted)
        Assert.StartsWith(Path.GetTempPath, lstrPasted)
        ' doc2 is opened for display; its one attachment row is selected and copied with the
        ' field's Copy.
        Dim lzSource As Form_DisplayItem = Form_DisplayItem.Display(lzSaved.GetLiveObject(1).ObjectID, Form_DisplayItem.DisplayMode.Display, Nothing)
        AllControls(lzSource).OfType(Of ListView).Single.Items(0).Selected = True
        Click(AllControls(lzSource).OfType(Of FieldControl_FileAttachments).Single, "mnuCopy_Click")
        Click(lzField, "PasteButton_Click")
        ' Row 0, the pasted copy, is renamed to copy, and doc3 is then saved.
        lzField.GetType.GetMethod("lvwAttachments_AfterLabelEdit", lzFlags).Invoke(lzField, {AllControls(lzField).OfType(Of ListView).Single, New LabelEditEventArgs(0, "copy")})
        Click(lzField, "Attachments_Leave")
        Click(lzForm, "Save_Click")
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Document WHERE name = 'doc3'", gzSession.Cache).Query, lzSaved, lzErr) <= RC_WARNING, String.Join(vbLf, mzSeen))
        ' The saved name is copy.txt, keeping the copied file's extension.
        Assert.Equal("copy.txt", New FileAttachmentCollection(New SerializedData(lzSaved.GetCIObject(1).Fields.GetValue("FLD:TFILES"))).Single.Name)
    End Sub

    <Fact>
    Public Sub LinkWithAFieldPastedAndEdited()
        ' Hosting links carry a Port field; the Server form shows its hosts as a link field.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        ' One part, allowing only Servers, serves both ends of the hosting rule.
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lzLink As New Link("", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 0)
        lzLink.Fields.Add(New FieldDef("FLD:PORT", FieldDef.FieldType.AlphaNumeric, "Port"))
        lzLink.Sections.Add(New FormSection("SEC:HOST", "Hosting"))
        lzLink.DisplayItems.Add(New FormDisplayItem("SEC:HOST", "FLD:PORT", 0, 0, "Port", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                    FormDisplayItem.InheritableHorizontalAlignment.Left, -2, -2, -2, 1, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        ' The link type is created inline, with its Port field and section, and the valid link is
        ' built on it.
        Dim lstrValidLink As String = CreateObject(New ValidLink("", "Server hosts server", "", CreateObject(lzLink), ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart, lzPart, 0))
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        lzServer.CIDisplayItems.Add(New FormDisplayItem("SEC:SERVER", lstrValidLink & ":F", 0, 0, "Hosts", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                        FormDisplayItem.InheritableHorizontalAlignment.Left, -2, -2, -2, 1, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lstrGuest As String = CreateServer("rho")
        CimeraCommonFunctions.CopyItemsToCimeraClipboard(Find("rho"))
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer("tau"), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lzField As FieldControl_Links = AllControls(lzForm).OfType(Of FieldControl_Links).Single
        ' Paste opens the new link's form (it has a field), Edit link opens it again: each types a port and saves.
        Dim lstrPort As String = "8080"
        ' mzDialog answers the link's own item form by typing lstrPort into its port field and
        ' saving. lstrPort is captured by the lambda, so changing it later changes what the second
        ' dialog types.
        mzDialog = Sub(f)
                       If TypeOf f Is Form_DisplayItem Then
                           Dim lzPort As FieldControl_AlphaNum = AllControls(f).OfType(Of FieldControl_AlphaNum).Single
                           lzPort.TextBox.Text = lstrPort
                           Click(lzPort, "AlphanumTextBox_Leave")
                           Click(f, "Save_Click")
                       End If
                   End Sub
        ' Paste opens the first link dialog, which types 8080.
        Click(lzField, "Paste_Click")
        Dim lzLinkList As ListView = AllControls(lzField).OfType(Of ListView).Single
        Assert.True(lzLinkList.Items.Count = 1, String.Join(vbLf, mzSeen))
        lzLinkList.Items(0).Selected = True
        lstrPort = "9090"
        ' UpdateLink reopens the form of the selected link, which now types 9090.
        Click(lzField, "UpdateLink")
        Click(lzForm, "Save_Click")
        Dim lstrHost As String = Find("tau").GetLiveObject(1).ObjectID
        Dim lzKey As New ValidLinkKey(lstrValidLink, ValidLink.Direction.Forward)
        Dim lzLinks As CILinkDataCollection = Nothing
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lstrHost, lzKey, False, lzLinks, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(lstrGuest, lzLinks(1).CILink.TargetObjectID)
        ' The saved link carries the last port typed.
        Assert.Equal("9090", lzLinks(1).CILink.Fields("FLD:PORT").Value)
        ' The link deleted in the host's form is gone once it is saved.
        CimeraCommonFunctions.UpdateCI(lstrHost, Nothing)
        ' UpdateCI opens the host for update; the form not disposed is that one.
        lzForm = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        lzField = AllControls(lzForm).OfType(Of FieldControl_Links).Single
        ' Selecting in code raises no SelectedIndexChanged here, which enables the Delete button on a click.
        AllControls(lzField).OfType(Of ListView).Single.Items(0).Selected = True
        ' The SelectedIndexChanged handler is called by hand so the Delete button is enabled.
        Click(lzField, "lvwLinks_SelectedIndexChanged")
        Click(lzField, "DeleteLink_Click")
        Click(lzForm, "Save_Click")
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lstrHost, lzKey, False, lzLinks, lzErr) <= RC_WARNING, lzErr.ToString)
        ' After the save, no link remains on the host.
        Assert.True(lzLinks.Count = 0, String.Join(vbLf, mzSeen))
    End Sub

    <Fact>
    Public Sub AddingExistingItemsToALinkOfVersionsListsTheVersions()
        ' The Server form shows a link to Application versions; the type allows listing all its items and no plug-in is set.
        CreateVersions(CreateApplication("payroll"), "1.0")
        ' Server end and version end of a new valid link; the Application type and one version 1.0
        ' already exist.
        Dim lzServer As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), lzVersion As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzServer.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        ' The far end allows only versions of the Application type, found by name among the built
        ' types.
        lzVersion.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.Version, gzSession.Cache.CITypes.BuiltItemTypes.ToList.Single(Function(t) t.Name = "Application").ObjectID, Nothing))
        Dim lstrValidLink As String = CreateObject(New ValidLink("", "Server runs version", "", CreateObject(New Link("", "Running", "", "runs", "runs on", Link.LinkType.PeerPeer, 0)), ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzServer, lzVersion, 0))
        Dim lzType = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:SERVER", lstrValidLink & ":F", 0, 0, "Runs", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, -2, -2, -2, 1, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer("kappa"), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Dim lstrListed As String = Nothing
        ' When the select dialog opens, every row text of its lists is recorded, joined by |.
        mzDialog = Sub(f)
                       If TypeOf f Is Form_CISelect Then lstrListed = String.Join("|", AllControls(f).OfType(Of ListView).SelectMany(Function(l) l.Items.Cast(Of ListViewItem)).Select(Function(i) i.Text))
                   End Sub
        ' The field's Add button, found by its text on the field's tool strip, opens the select
        ' dialog.
        AllControls(AllControls(lzForm).OfType(Of FieldControl_Links).Single).OfType(Of ToolStrip).Single.Items.OfType(Of ToolStripButton).Single(Function(b) b.Text = "Add").PerformClick()
        ' Only version 1.0 is listed, and nothing else.
        Assert.True(lstrListed = "1.0", lstrListed & vbLf & String.Join(vbLf, mzSeen))
    End Sub

    <Fact>
    Public Sub HistoryOfALinkBetweenTwoItemsNamesTheLink()
        Dim lzKey As ValidLinkKey = CreateHostsLink()
        Dim lstrHost As String = CreateServer("sigma")
        Dim lblnContains As Boolean, lzErr As New ErrorInfo, lzLinks As CILinkDataCollection = Nothing
        Assert.True(CimeraCommonFunctions.CreateLink(lstrHost, CreateServer("omega"), lzKey, True, lblnContains, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(CimeraCommonFunctions.Get_CILinksForObjectIDAndValidLink(lstrHost, lzKey, False, lzLinks, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The title names both ends with their type and state around the valid link's name.
        CimeraCommonFunctions.DisplayActionHistory(lzLinks(1).CILink.ObjectID, Nothing)
        ' The title names the link as the history lists it, not by its valid link key.
        Assert.Equal("History of Link: [Server] sigma (Exists) - Server hosts server - [Server] omega (Exists)", Application.OpenForms.OfType(Of Form_DisplayHistory).Single.Text)
    End Sub

    <Fact>
    Public Sub PrintWritesTheItemsReportAndHandsItToThePrintCommand()
        CreateServer("phi")
        ' A stand-in for the system's print command that notes the file it is given.
        Dim lstrPrint As String = Path.Combine(mstrDir, "lp")
        ' A shell script named lp writes the argument it is given into lp.txt beside itself.
        File.WriteAllText(lstrPrint, "#!/bin/sh" & vbLf & "echo ""$1"" > ""$0.txt""" & vbLf)
        Process.Start("chmod", "+x " & lstrPrint).WaitForExit()
        Dim lstrPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The test folder goes first on PATH only around PrintItems, so printing runs this script.
        Environment.SetEnvironmentVariable("PATH", mstrDir & ":" & lstrPath)
        Form_DisplayItem.PrintItems(New KeyList(Find("phi").GetLiveObject(1).ObjectID))
        Environment.SetEnvironmentVariable("PATH", lstrPath)
        Dim lstrReport As String = Path.Combine(CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Printing"), "Report_Print Item Template.htm")
        ' The report file holds phi, and no dialog was raised.
        Assert.Contains("phi", File.ReadAllText(lstrReport))
        Assert.Empty(mzSeen)
        ' lp.txt holds the path lp received, with echo's newline trimmed, and that file must
        ' contain phi.
        Assert.Contains("phi", File.ReadAllText(File.ReadAllText(lstrPrint & ".txt").Trim))
    End Sub

    <Fact>
    Public Sub PeerValidLinkTakesItsTypesAtEitherEndAndRefusesOthers()
        ' A peer rule as New Valid Link to Peer builds it: Server in Part1, no Part2.
        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False)
        ' Only Part1, which allows Servers; Part2 is left Nothing and the link is mutually
        ' exclusive.
        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        Dim lstrLink As String = CreateObject(New Link("", "Depends", "", "depends on", "is needed by", Link.LinkType.PeerPeer, 0))
        Dim lzVlk As ValidLink = gzSession.Cache.ValidLinks(CreateObject(New ValidLink("", "Server depends on server", "", lstrLink, ValidLink.LinkType.MutuallyExclusive, False, CIObject.CIObjectType.None, "", lzPart, Nothing, 0)))
        Dim lzIota As CIObject = NewServer("iota"), lzApp As CIObject = Nothing, lzErr As New ErrorInfo
        gzSession.GetCI(CreateApplication("mu"), lzApp, lzErr, ge_CIDetail.Summary)
        ' A Server takes Servers both ways: "depends on" and "is needed by".
        Assert.True(lzIota.LinkSets.Exists(New ValidLinkKey(lzVlk.ObjectID, ValidLink.Direction.Backward)))
        ' Another Server passes the type check in both directions, using the valid link's single
        ' part for either end.
        For Each leDirection As ValidLink.Direction In {ValidLink.Direction.Forward, ValidLink.Direction.Backward}
            Assert.Equal(RC_OK, ValidLink.ValidateTargetCI_ValidTypeCriteria(gzSession.Cache, lzIota, NewServer("kappa"), lzVlk, leDirection, lzErr))
        Next
        ' An Application fails the forward check.
        Assert.True(ValidLink.ValidateTargetCI_ValidTypeCriteria(gzSession.Cache, lzIota, lzApp, lzVlk, ValidLink.Direction.Forward, lzErr) > RC_OK)
        ' Exactly one error is recorded, CIM201E.
        Assert.Equal("CIM201E", lzErr.Errors.Cast(Of CimeraError).Single.MessageID)
    End Sub

    <Fact>
    Public Sub VersionPedigreeOpensFromTheStemsRow()
        Dim lstrStem As String = CreateApplication("payroll")
        CreateVersions(lstrStem, "1.0")
        Dim lzStem As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetCI(lstrStem, lzStem, lzErr, ge_CIDetail.Standard))
        Dim lzMenu As New CIListViewContextMenu
        ' The stem's context menu as a list row builds it, shown over the main form; its pedigree
        ' item must open one pedigree.
        lzMenu.BuildMenu_FromCIObject(lzStem, CIListViewContextMenu.ParentComponent.ListView)
        lzMenu.Show(gzMainForm, Point.Empty)
        lzMenu.Items.OfType(Of MenuItem_DisplayPedigree).Single.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of Form_Pedigree))
    End Sub

    ''' <summary>
    ''' A custom action plug-in that keeps the object it ran for in a Shared field, so the test
    ''' reads it without holding the instance; Execute returns 0.
    ''' </summary>
    Public Class RecordingAction
        Inherits CimeraPlugInCustomAction
        Public Shared Called As CimeraObject

        Public Overrides Function GetDescription() As String
            Return "Records the object it runs for"
        End Function

        Public Overrides Function Execute(ByVal rzCimeraObject As CimeraObject) As Integer
            Called = rzCimeraObject
            Return 0
        End Function
    End Class

    <Fact>
    Public Sub RightButtonReleasedAfterTheItemFormClosedIsNoError()
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer("chi"), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        ' The TextBox found among the children of the name field's own TextBox.
        Dim lzBox As TextBox = AllControls(AllControls(lzForm).OfType(Of FieldControl_AlphaNum).First.TextBox).OfType(Of TextBox).Single
        ' Mono raises the release when the box's Undo/Cut/Copy/Paste menu ends; Escape has closed the form by then.
        lzForm.Close()
        ' The release is raised on the box after its form closed, through Control's protected
        ' OnMouseUp.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lzBox, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        ' The box was disposed with the form, and the release threw nothing.
        Assert.True(lzBox.IsDisposed)
    End Sub

    <Fact>
    Public Sub EscapeClosesTheItemFormAfterARefusedSave()
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer(""), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        ' Refused for the empty name, so the form stays open.
        Click(lzForm, "Save_Click")
        ' Escape as the message loop hands it to the control that has the focus.
        Dim lzFocused As Control = lzForm.ActiveControl
        ' A key-down message for Escape given to the focused control's PreProcessMessage, the way
        ' the message loop passes keys before dispatch.
        lzFocused.PreProcessMessage(Message.Create(lzFocused.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
        ' The focused control's type name is the failure text.
        Assert.True(lzForm.IsDisposed, lzFocused.GetType.Name)
    End Sub

    <Fact>
    Public Sub ClosingTheUpdateFormWithTheCursorInTheEditedFieldAsksToSave()
        CimeraCommonFunctions.DisplayCI(CreateServer("psi"), Nothing)
        Click(Application.OpenForms.OfType(Of Form_DisplayItem).Single, "Edit_Click")
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        Dim lzField As FieldControl_AlphaNum = AllControls(lzForm).OfType(Of FieldControl_AlphaNum).First
        ' The focus stays in the field, so the edit has not been left before Close.
        lzField.TextBox.Focus()
        lzField.TextBox.Text = "psi2"
        ' Escape (the hidden Cancel button) or File > Exit closes the form with the cursor still in the field.
        lzForm.Close()
        ' Close asks about the unsaved change; OnIdle records that box and cancels it.
        Assert.Contains(mzSeen, Function(s) s.StartsWith("MessageBoxForm: Unsaved changes"))
    End Sub

    ''' <summary>
    ''' Adds the field to Server, placed as the modeller places a new field (a skeleton display item,
    ''' whose control height is 0), and opens a new Server of that name for update.
    ''' </summary>
    Private Function UpdateFormWithPlacedField(ByVal rzField As FieldDef, ByVal rstrServer As String) As Form_DisplayItem
        ' The cached Server type is changed in place, so the field stays on Server for the rest of
        ' this test's session.
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        lzServer.CIFields.Add(rzField)
        ' A skeleton display item, as the modeller places one, put into the Server section.
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton(rzField.ID)
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' A new Server of that name is opened, and Edit_Click switches it to the update form.
        CimeraCommonFunctions.DisplayCI(CreateServer(rstrServer), Nothing)
        Click(Application.OpenForms.OfType(Of Form_DisplayItem).Single, "Edit_Click")
        Return Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
    End Function

    <Fact>
    Public Sub DateFieldPlacedByTheModellerIsARowHighOnTheUpdateFormAndSavesItsDate()
        Dim lzForm As Form_DisplayItem = UpdateFormWithPlacedField(New FieldDef("FLD:DCOMMISSIONED", FieldDef.FieldType.Date, "Commissioned"), "omega")
        Dim lzDate As FieldControl_DateTime = AllControls(lzForm).OfType(Of FieldControl_DateTime).Single
        ' The date editor must be at least one font line high even though the skeleton item gives
        ' a height of 0.
        Assert.True(lzDate.DateBox.Height >= lzDate.Font.Height, "date editor " & lzDate.DateBox.Height & " px high")
        lzDate.DateBoxValue = New CimeraDate("2019-03-15")
        ' The leave handler runs before Save, so the date set in code reaches the item.
        Click(lzDate, "DateTime_Leave")
        Click(lzForm, "Save_Click")
        ' The field stores the date as year-month-day text.
        Assert.Equal("2019-03-15", Find("omega").GetCIObject(1).Fields.GetValue("FLD:DCOMMISSIONED"))
    End Sub

    <Fact>
    Public Sub UserFieldPlacedByTheModellerIsARowHighOnTheUpdateForm()
        Dim lzForm As Form_DisplayItem = UpdateFormWithPlacedField(New FieldDef("FLD:UCUSTODIAN", FieldDef.FieldType.User, "Custodian"), "sigma")
        Dim lzUser As FieldControl_GroupUser = AllControls(lzForm).OfType(Of FieldControl_GroupUser).Single
        ' The user field must be at least one font line high on the update form.
        Assert.True(lzUser.Height >= lzUser.Font.Height, "user field " & lzUser.Height & " px high")
    End Sub

    <Fact>
    Public Sub OwnerHeldAsGroupAndUserIsShownAndKeptByTheUpdateForm()
        Dim lzErr As New ErrorInfo, lzPrivs As MemberPrivileges = Nothing
        ' The admin user joins group GRP:OPS with role ROL:$PUBLISHER, so new items get a
        ' group-and-user owner.
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Operations", "", True, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        lzPrivs.GroupMemberships.Add("GRP:OPS", "ROL:$PUBLISHER")
        Assert.Equal(RC_OK, gzSession.UpdateUser(gzSession.User, lzPrivs, Nothing, lzErr))
        ' The owner placed on Server's form (as a type's XML may place it), held as the server gives it
        ' to an item made by a member of a workflow group.
        Dim lzServer = DirectCast(gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        ' The owner field is placed in the Server section with a skeleton item.
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:O$CIOWNER")
        lzFdi.SectionID = "SEC:SERVER"
        lzServer.CIDisplayItems.Add(lzFdi)
        Assert.True(gzSession.UpdateCacheObject(lzServer, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        CimeraCommonFunctions.DisplayCI(CreateServer("tau"), Nothing)
        Click(Application.OpenForms.OfType(Of Form_DisplayItem).Single, "Edit_Click")
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        ' The owner is shown as group name / user name.
        Assert.Equal("Operations / ADMIN", AllControls(lzForm).OfType(Of FieldControl_GroupUser).Single.GroupUserCombo.Text)
        Click(lzForm, "Save_Click")
        ' The owner is kept as group ID/user ID after the save, and no dialog was raised.
        Assert.Equal("GRP:OPS/USR:ADMIN", Find("tau").GetCIObject(1).Fields.GetValue("FLD:O$CIOWNER"))
        Assert.Empty(mzSeen)
    End Sub

End Class
