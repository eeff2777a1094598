Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>
''' The data loader: Data Loader form, validate and load of a CSV made for the run.
''' </summary>
Public Class DataLoaderTests
    Inherits GuiTest

    ''' <summary>
    ''' Writes the CSV to load.csv in mstrDir, opens the Data Loader form, sets its options, presses
    ''' Validate or Load, and returns the message box text as the log.
    ''' </summary>
    Private Function RunLoader(rstrCsv As String, rblnValidate As Boolean, Optional rblnIgnoreExisting As Boolean = False) As String
        Dim lstrFile As String = Path.Combine(mstrDir, "load.csv")
        File.WriteAllText(lstrFile, rstrCsv)
        Form_DataLoader.Display()
        ' Single fails if an earlier loader form is still open, which is why a test that runs the
        ' loader twice disposes the first form.
        Dim lzForm As Form_DataLoader = Application.OpenForms.OfType(Of Form_DataLoader).Single
        ' Ignore Existing follows rblnIgnoreExisting, which is False unless the caller asks for
        ' it.
        Part(Of CheckBox)(lzForm, "chkIgnoreExisting").Checked = rblnIgnoreExisting
        ' Every run picks the first log level.
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboLogLevel").SelectedIndex = 0
        Part(Of TextBox)(lzForm, "txtFilepath").Text = lstrFile
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, If(rblnValidate, "cmdValidate", "cmdLoad")).PerformClick()
        Return Part(Of TextBox)(lzForm, "txtMessages").Text
    End Function

    ''' <summary>
    ''' Name of the cache bucket at Item(1), written into the bucket column of the CSV rows.
    ''' </summary>
    Private Function Bucket() As String
        Return gzSession.Cache.Buckets.Item(1).Name
    End Function

    ''' <summary>A peer valid link Server to Server, made as the valid link editor makes one; its key for the forward direction.</summary>
    Private Shared Function ServerToServerLink() As String
        ' Creates a peer-to-peer link type with the forward name "hosts" and the reverse name
        ' "hosted on", then a valid link whose two ends each accept non-versionable Server items.
        Dim lzErr As New ErrorInfo
        Dim lzLink As CacheObject = New Link("", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 1)
        Assert.True(gzSession.CreateCacheObject(lzLink, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' Two identical parts are built, one for each end of the valid link.
        Dim lzParts = Enumerable.Range(0, 2).Select(Function(i)
                                                        Dim lzPart As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
                                                        lzPart.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
                                                        Return lzPart
                                                    End Function).ToList
        ' The valid link refers to the link by its ObjectID, which is read after CreateCacheObject
        ' has stored the link.
        Dim lzValidLink As CacheObject = New ValidLink("", "Server hosts server", "", lzLink.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzParts(0), lzParts(1), 1)
        Assert.True(gzSession.CreateCacheObject(lzValidLink, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' Appending ":F" gives the forward-direction key, which the CSV uses as a column header
        ' whose cells name the items to link to.
        Return lzValidLink.ObjectID & ":F"
    End Function

    ''' <summary>
    ''' Loads a role, a group, a user and two servers, where host-b's link cell names host-a, then
    ''' checks that CI:2 is linked to CI:1.
    ''' </summary>
    <Fact>
    Public Sub LoadCreatesRoleGroupUserItemsAndLinks()
        LogOn()
        Dim lstrKey As String = ServerToServerLink()
        ' Each block starts with a $$ marker for what its rows create; under $$ITEM the first row
        ' lists field IDs. host-a's link cell is empty.
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf,
            "$$ROLE", "Tester,,Role made for the run",
            "$$GROUP", "Testers,False,Group made for the run",
            "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1,Tester|Testers",
            "$$ITEM,Server", "FLD:A$CINAME,FLD:O$CIBUCKET,FLD:O$CIOWNER," & lstrKey, "host-a," & Bucket() & ",Testers/,", "host-b," & Bucket() & ",Testers/,host-a"), False)
        Assert.Contains("> LOAD SUCCEEDED", lstrLog)
        Assert.Empty(ErrorsShown)
        Assert.NotNull(gzSession.Cache.Users.FindByUserid("jdoe"))
        Dim lzLinked As LiveObjects = Nothing
        Dim lzCI As CIObject = Nothing
        ' This GetCI overload also returns the linked objects at full detail, and CI:1 must be
        ' among CI:2's linked objects.
        Assert.Equal(RC_OK, gzSession.GetCI("CI:2", lzCI, New ErrorInfo, ge_CIDetail.Full, True, False, lzLinked))
        Assert.Contains("CI:1", lzLinked.Cast(Of CimeraObject).Select(Function(o) o.ObjectID))
    End Sub

    ''' <summary>
    ''' s1 gets owner Ops/jdoe and assignee Ops; s2 gets the bare user jdoe as owner, which the log
    ''' must reject as an unknown group.
    ''' </summary>
    <Fact>
    Public Sub OwnerAndAssigneeCellsAreLoadedAsTheItemFormHoldsThem()
        LogOn()
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf, "$$ROLE", "Tester", "$$GROUP", "Ops,True", "$$USER", "jdoe,John,Doe,,False,True,False,pw1,Tester|Ops",
            "$$ITEM,Server", "FLD:A$CINAME,FLD:O$CIBUCKET,FLD:O$CIOWNER,FLD:O$CIASSIGNEE", "s1," & Bucket() & ",Ops/jdoe,Ops", "s2," & Bucket() & ",jdoe,"), False)
        ' Group/user fields: a group alone is held as 'GRP:x/'; a user alone, which the item form cannot show, is refused.
        Assert.Contains("Unknown group 'jdoe'", lstrLog)
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetCI("CI:1", lzCI, New ErrorInfo))
        ' The bare group Ops in CI:1's assignee cell is stored as the group's ID followed by a
        ' slash.
        Assert.Equal(gzSession.Cache.Groups.Cast(Of Group).Single.ObjectID & "/", lzCI.Fields.GetValue("FLD:O$CIASSIGNEE"))
    End Sub

    ''' <summary>
    ''' The fifth cell of the user row is True here and False in the other tests' user rows, and the
    ''' loaded boss must be an admin user.
    ''' </summary>
    <Fact>
    Public Sub LoadedAdministratorIsAnAdminUser()
        LogOn()
        Assert.Contains("> LOAD SUCCEEDED", RunLoader(String.Join(vbCrLf, "$$USER", "boss,Big,Boss,,True,True,False,pw1"), False))
        Assert.True(gzSession.Cache.Users.FindByUserid("boss").IsAdminUser)
    End Sub

    ''' <summary>
    ''' Adds a Main section holding Name and Bucket to the Server form, saves the type, then has the
    ''' loader write a Server template and checks its four lines.
    ''' </summary>
    <Fact>
    Public Sub TemplateHasAColumnPerFieldOfTheTypesForm()
        LogOn()
        Dim lzType As CacheObject = gzSession.Cache.CITypes.RawItemTypes("TYP:SERVER")
        CType(lzType, ItemType).CISections.Add(New FormSection("SEC:MAIN", "Main"))
        For Each lstrField As String In {"FLD:A$CINAME", "FLD:O$CIBUCKET"}
            CType(lzType, ItemType).CIDisplayItems.Add(New FormDisplayItem("SEC:MAIN", lstrField, 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind,
                FormDisplayItem.InheritableBoolean.Inherit, FormDisplayItem.InheritableHorizontalAlignment.Inherit, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.Inherit, "", "", ""))
        Next
        Assert.Equal(RC_OK, gzSession.UpdateCacheObject(lzType, Nothing, New ErrorInfo))
        Dim lstrDir As String = Path.Combine(Path.GetTempPath, "Cimera", "DataLoader")
        ' Files already present are recorded, so the new template is the one Server_*.csv file not
        ' seen before, whatever name it gets.
        Dim lzBefore As New HashSet(Of String)(If(Directory.Exists(lstrDir), Directory.GetFiles(lstrDir), {}))
        Form_DataLoader.Display()
        ' The Server entry of cmdTemplate's context menu is clicked directly, without showing the
        ' menu.
        Part(Of Infragistics.Win.Misc.UltraButton)(Application.OpenForms.OfType(Of Form_DataLoader).Single, "cmdTemplate").ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Server").PerformClick()
        Dim lstrFile As String = Directory.GetFiles(lstrDir, "Server_*.csv").Single(Function(f) Not lzBefore.Contains(f))
        ' Expected lines are the $$ITEM header, section names per column, field labels per column,
        ' then the field IDs; the first cell of each label row has a // prefix.
        Assert.Equal({"$$ITEM,Server", """//Main"",""Main""", """//Name"",""Bucket""", "FLD:A$CINAME,FLD:O$CIBUCKET"}, File.ReadAllLines(lstrFile))
        ' The template is deleted so a later template test does not find two new files.
        File.Delete(lstrFile)
    End Sub

    ''' <summary>
    ''' Fills a freshly written Server template with two rows, then validates and loads it on the
    ''' same form.
    ''' </summary>
    <Fact>
    Public Sub ServerTemplateFilledWithTwoRowsValidatesAndLoads()
        LogOn()
        Dim lstrDir As String = Path.Combine(Path.GetTempPath, "Cimera", "DataLoader")
        Dim lzBefore As New HashSet(Of String)(If(Directory.Exists(lstrDir), Directory.GetFiles(lstrDir), {}))
        Form_DataLoader.Display()
        Dim lzForm As Form_DataLoader = Application.OpenForms.OfType(Of Form_DataLoader).Single
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdTemplate").ContextMenu.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Server").PerformClick()
        Dim lstrFile As String = Directory.GetFiles(lstrDir, "Server_*.csv").Single(Function(f) Not lzBefore.Contains(f))
        ' The template's columns: the general section's Bucket, then Server's Name.
        File.AppendAllText(lstrFile, "General,host-a" & vbCrLf & "General,host-b" & vbCrLf)
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboLogLevel").SelectedIndex = 0
        Part(Of TextBox)(lzForm, "txtFilepath").Text = lstrFile
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdValidate").PerformClick()
        ' The validation result is checked before Load is pressed.
        Assert.Contains("> VALIDATION SUCCEEDED", Part(Of TextBox)(lzForm, "txtMessages").Text)
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdLoad").PerformClick()
        ' The file is deleted before the assert, so a failing load does not leave it in the shared
        ' template folder.
        File.Delete(lstrFile)
        Assert.Contains("> LOAD SUCCEEDED", Part(Of TextBox)(lzForm, "txtMessages").Text)
    End Sub

    <Fact>
    Public Sub ValidateReportsTheBadRowByLine()
        LogOn()
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf,
            "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1",
            "kdoe,Kate,Doe,kdoe@example.org,maybe,True,False,pw2"), True)
        Assert.Contains("000003 kdoe,Kate,Doe,kdoe@example.org,maybe,True,False,pw2" & vbCrLf & "> Invalid value 'maybe' in column 5", lstrLog)
        Assert.Contains("> VALIDATION FAILED", lstrLog)
    End Sub

    <Fact>
    Public Sub IgnoreExistingSkipsARoleGroupAndUserThatExist()
        LogOn()
        ' The same six rows appear twice in one file; with Ignore Existing checked, the repeated
        ' role, group and user must be skipped and the load still succeed.
        Dim lzRows As String() = {"$$ROLE", "Tester", "$$GROUP", "Testers,False", "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1"}
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf, lzRows.Concat(lzRows)), False, True)
        Assert.Contains("> LOAD SUCCEEDED", lstrLog)
        Assert.Contains("> User with this userid already exists. Ignoring", lstrLog)
    End Sub

    ''' <summary>
    ''' A role row with a name and one extra cell, x, must load, and the role is then found by name.
    ''' </summary>
    <Fact>
    Public Sub RoleRowOfNameAndOneMoreCellLoads()
        LogOn()
        Assert.Contains("> LOAD SUCCEEDED", RunLoader(String.Join(vbCrLf, "$$ROLE", "Reviewer,x"), False))
        Assert.NotNull(gzSession.Cache.Roles.FindByName("Reviewer"))
    End Sub

    ''' <summary>
    ''' Version block header: $$VERSION with type App, then #STEM for the stem column and the
    ''' version-name field.
    ''' </summary>
    Private Const mcstrVersionHeader As String = "$$VERSION,App" & vbCrLf & "#STEM,FLD:A$CIVERSIONNAME" & vbCrLf

    ''' <summary>A versionable type App and its stem APP01, which is returned.</summary>
    Private Function AppStem() As CIObject
        ' AppStem logs on itself, so the version tests that call it do not call LogOn.
        LogOn()
        Dim lzType As New ItemType("", "App", "", ItemType.CategoryType.Creatable, "TYP:$VER", Nothing, True, "LCY:$SINGLESTATE", 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzType, Nothing, New ErrorInfo))
        Dim lzStem As CIObject = Nothing
        Assert.Equal(RC_OK, gzSession.GetNewCI(lzType.ObjectID, "BKT:GENERAL", lzStem, New ErrorInfo))
        lzStem.Fields.SetValue(CIObject.FLD_NAME, "APP01")
        Assert.Equal(RC_OK, gzSession.CreateCI(lzStem, Nothing, New ErrorInfo))
        Return lzStem
    End Function

    ''' <summary>
    ''' Loads versions 1.0 and 2.0 onto APP01 and reads their names back, then expects validation to
    ''' refuse stem APP02, which does not exist.
    ''' </summary>
    <Fact>
    Public Sub VersionRowsLoadOntoTheirStemAndAnUnknownStemIsRefused()
        Dim lzStem As CIObject = AppStem()
        Assert.Contains("> LOAD SUCCEEDED", RunLoader(mcstrVersionHeader & "APP01,1.0" & vbCrLf & "APP01,2.0", False))
        Dim lzVersions As LiveObjects = Nothing
        Assert.True(CimeraCommonFunctions.Get_VersionsObjectSpecs_ForStem(lzStem.ObjectID, False, lzVersions, New ErrorInfo) <= RC_WARNING)
        Assert.Equal(2, lzVersions.Count)
        Dim lzCI As CIObject = Nothing
        ' Each version is read at standard detail and cast to CIVersion; sorting makes the check
        ' independent of the order returned.
        Assert.Equal({"1.0", "2.0"}, lzVersions.Cast(Of LiveObject).Select(Function(v)
                                                                              gzSession.GetCI(v.ObjectID, lzCI, New ErrorInfo, ge_CIDetail.Standard)
                                                                              Return CType(lzCI, CIVersion).CIVersionName
                                                                          End Function).OrderBy(Function(n) n))
        ' The first loader form is disposed so RunLoader's Single lookup finds only the new one.
        Application.OpenForms.OfType(Of Form_DataLoader).Single.Dispose()
        Assert.Contains("No Item stem found 'APP02'", RunLoader(mcstrVersionHeader & "APP02,1.0", True))
    End Sub

    ''' <summary>
    ''' The #STEM cell may hold the stem's object ID instead of its name.
    ''' </summary>
    <Fact>
    Public Sub VersionRowFindsItsStemByTheStemsID()
        Dim lzStem As CIObject = AppStem()
        Assert.Contains("> LOAD SUCCEEDED", RunLoader(mcstrVersionHeader & lzStem.ObjectID & ",1.0", False))
    End Sub

    ''' <summary>
    ''' After versions 2.0 and 3.0 are loaded, selecting APP01 in the explorer's list must show
    ''' exactly those two versions.
    ''' </summary>
    <Fact>
    Public Sub LoadedVersionsAreListedUnderTheirStemInTheItemExplorer()
        Dim lzStem As CIObject = AppStem()
        Assert.Contains("> LOAD SUCCEEDED", RunLoader(mcstrVersionHeader & "APP01,2.0" & vbCrLf & "APP01,3.0", False))
        ' The explorer's list of the type in its bucket; the stem selected as a click selects it.
        Using lzForm As New Form
            Dim lzList As New UserControl_CIsAndVersions
            lzForm.Controls.Add(lzList)
            lzForm.Show()
            ' The list is set to the stem's type in BKT:GENERAL, where AppStem created the stem.
            lzList.Initialise(UserControl_CIsAndVersions.DisplayMode.CIsAndVersions, UserControl_CIsAndVersions.ActionMode.Display, lzStem.CIType, "BKT:GENERAL", False)
            Dim lzStems As ListView = Part(Of ListView)(lzList, "lvwCIs")
            ' Items(0) is APP01, the only item of this type in that bucket.
            lzStems.Items(0).Selected = True
            ' OnMouseUp is not public, so it is invoked by reflection to run the click handling
            ' after the selection is set.
            GetType(CimeraListView).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzStems, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.Equal(2, Part(Of ListView)(lzList, "lvwVersions").Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' A file that ends inside an open quote must be refused at validation, with a message naming
    ''' that case.
    ''' </summary>
    <Fact>
    Public Sub CsvEndingInsideAQuotedValueIsRefused()
        LogOn()
        ' The role row opens a quote before Tester and never closes it.
        Assert.Contains("inside a quoted value", RunLoader(String.Join(vbCrLf, "$$ROLE", """Tester"), True))
    End Sub
End Class
