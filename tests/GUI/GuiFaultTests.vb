Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>Faults seen on screen under Mono: what the screens show, not how they are drawn.</summary>
Public Class GuiFaultTests
    Inherits GuiTest

    <Fact>
    Public Sub HierarchyNestsTheRootsSubContainersWithTheirTypes()
        LogOn()
        ' Built and initialised without a form; AllText gathers the text it shows.
        Dim lzHierarchy As New uc_ItemTypeHierarchy
        lzHierarchy.Initialise()
        Dim lstrShown As String = AllText(lzHierarchy)
        ' String.Contains is case-sensitive, so "Versionable item" is not met by the "versionable
        ' item" inside "Non-versionable item".
        Assert.Contains("Non-versionable item", lstrShown)
        Assert.Contains("Versionable item", lstrShown)
        Assert.Contains("Server", lstrShown)
    End Sub

    <Fact>
    Public Sub AccessListNamesLevelsAsTheAccessCombosDo()
        LogOn()
        Dim lzErr As New ErrorInfo
        Dim lzACL As New ResourceACL
        ' A single entry at eRead, so the list's first row must name that level.
        lzACL.Add(New ResourceACLEntry("", "", ge_AccessLevel.eRead))
        Dim lzProfile As New ResourceAccessProfile("", "BUCKETS", "BKT:GENERAL", ge_AccessLevel.eNone, lzACL, 0)
        Assert.Equal(RC_OK, gzSession.CreateSecurityProfile(lzProfile, Nothing, lzErr))
        Dim lzForm As Form_SecurityProfile = Form_SecurityProfile.Display(lzProfile.ObjectID, Form_SecurityProfile.Mode.eDisplay)
        ' The third column, SubItems(2), holds the access level name.
        Assert.Equal("Read", Part(Of ListView)(lzForm, "lvwAccessList").Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub UpdateXmlReopensWhereItWasClosed()
        LogOn()
        Dim lstrID As String = "USR:ADMIN"
        Dim lzForm As Form_UpdateXML = Form_UpdateXML.Display(lstrID, DisplayMode.Display)
        ' The bounds are captured, the form is closed, and the same ID is reopened; the new bounds
        ' must match the old.
        Dim lzWhere As Rectangle = lzForm.Bounds
        lzForm.Close()
        lzForm = Form_UpdateXML.Display(lstrID, DisplayMode.Display)
        Assert.Equal(lzWhere, lzForm.Bounds)
    End Sub

    <Fact>
    Public Sub FormReopensAtItsSavedSize()
        LogOn()
        Dim lzForm As Form_ExternalDataSources = Form_ExternalDataSources.Display()
        Dim lzWhere As Rectangle = lzForm.Bounds
        lzForm.Close()
        Assert.Equal(lzWhere, Form_ExternalDataSources.Display().Bounds)
    End Sub

    <Fact>
    Public Sub ErrorBoxReopensAtItsSavedWidth()
        Dim lzWidths As New List(Of Integer)
        ' The box is shown twice. Each time, the handler records its width and closes it.
        For lintShown As Integer = 1 To 2
            ' The handler is set up before each Display, since each call shows a new box.
            WhenShown(Of Form_ErrorDisplay)(Sub(f)
                                                lzWidths.Add(f.Width)
                                                f.Close()
                                            End Sub)
            Form_ErrorDisplay.Display(CimeraGUIError.CIG019())
        Next
        Assert.Equal(lzWidths(0), lzWidths(1))
    End Sub

    <Fact>
    Public Sub MainWindowFitsTheScreen()
        ' The width must be between 0 and the working-area width of the primary screen.
        Assert.InRange(OpenMain().Width, 0, Screen.PrimaryScreen.WorkingArea.Width)
    End Sub

    <Fact>
    Public Sub MainWindowDisposesItsTrayIcon()
        Dim lzMain As Form_Main = OpenMain()
        Dim lblnDisposed As Boolean
        ' Records the tray icon's Disposed event, after a notification has put the icon to use.
        AddHandler Part(Of NotifyIcon)(lzMain, "StatusBarIcon").Disposed, Sub() lblnDisposed = True
        lzMain.DisplayNotification("Process Modeller", "Bucket created")
        lzMain.Dispose()
        Assert.True(lblnDisposed)
    End Sub

    <Fact>
    Public Sub ListFilterAndTreeSearchBoxesKeepTheirWidth()
        Dim lzMain As Form_Main = OpenMain()
        Dim lzTree As Control = Part(Of Control)(Part(Of Control)(lzMain, "CIExplorer1"), "BucketTypeTree1")
        ' Control is the TextBox hosted by the ToolStripTextBox, and its width is expected to be
        ' 90.
        Assert.Equal(90, Part(Of ToolStripTextBox)(lzTree, "txtSearch").Control.Width)
        Dim lzQueueList As Control = Part(Of Control)(Part(Of Control)(Part(Of Control)(lzMain, "MyWorkflowQueue"), "QueueResults"), "CIsAndVersionsList")
        Assert.Equal(90, Part(Of ToolStripTextBox)(Part(Of Control)(lzQueueList, "CIListControl"), "txtFilter").Control.Width)
    End Sub

End Class
