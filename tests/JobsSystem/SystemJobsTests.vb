Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Audit, system information, the job scheduler, external data sources and the developer forms
''' run through their forms as the starter administrator.
''' </summary>
Public Class SystemJobsTests
    Inherits GuiTest

    ''' <summary>
    ''' Directory under the system temp path that holds the opener script and its opened.txt list;
    ''' being Shared, every test instance and every test in the class uses the same one.
    ''' </summary>
    Private Shared ReadOnly mstrOpener As String = Path.Combine(Path.GetTempPath, "CimeraGuiTests", "opener")

    ''' <summary>
    ''' The desktop's file opener is a script that notes each file it is given, so the reports and
    ''' logs the forms open can be read (OpenedFiles).
    ''' </summary>
    Public Sub New()
        ' 600000 ms is ten minutes; it is set on every construction, so each test starts with this
        ' poll period whatever an earlier test left.
        ServerServicesSettings.PollPeriodMs = 600000
        ' The script is written only when it is missing, so later tests reuse the one the first
        ' constructor made.
        If Not File.Exists(Path.Combine(mstrOpener, "xdg-open")) Then
            Directory.CreateDirectory(mstrOpener)
            ' The script, named xdg-open, opens nothing: it appends its first argument, the path
            ' it was asked to open, as one line to opened.txt, found beside itself through the
            ' directory of $0.
            File.WriteAllText(Path.Combine(mstrOpener, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> ""$(dirname ""$0"")/opened.txt""" & vbLf)
            ' WaitForExit makes sure the script is executable before any form can try to run it.
            Process.Start("chmod", "+x """ & Path.Combine(mstrOpener, "xdg-open") & """").WaitForExit()
        End If
        ' xUnit builds a new instance for every test, so the StartsWith check keeps the directory
        ' from being prepended again each time; being first on PATH, this xdg-open is found before
        ' any installed one.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(mstrOpener) Then
            Environment.SetEnvironmentVariable("PATH", mstrOpener & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        ' File.Delete does nothing when the list is absent, and clearing it here means OpenedFiles
        ' sees only files opened during the current test.
        File.Delete(Path.Combine(mstrOpener, "opened.txt"))
    End Sub

    ''' <summary>The text of the files opened so far, waiting a little for the opener.</summary>
    Private Function OpenedFiles() As String
        ' The opener runs as a separate process, so the list is polled up to 50 times at 100 ms,
        ' about five seconds, until the script has written it.
        Dim lstrList As String = Path.Combine(mstrOpener, "opened.txt")
        For lintTry As Integer = 1 To 50
            If File.Exists(lstrList) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Each listed line is a path, and the contents of those files, not their names, are
        ' joined; if the list never appeared, ReadAllLines throws and the test fails here.
        Return String.Join(vbLf, File.ReadAllLines(lstrList).Select(Function(f) File.ReadAllText(f)))
    End Function

    ''' <summary>Creates a server item, then renames it, so the log holds a create and an update.</summary>
    Private Function NewItem(rstrName As String) As CIObject
        Dim lzErr As New ErrorInfo
        Dim lzCI As CIObject = Nothing
        ' Every step asserts RC_OK, so a failing call stops the test at that step with its return
        ' code.
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName & " draft")
        Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        ' The created item is read back into lzCI before the rename, so the update starts from the
        ' stored copy.
        Assert.Equal(RC_OK, gzSession.GetCI(lzCI.ObjectID, lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        ' The rename is what the activity tests look for: the update's activity line carries the
        ' final name, e.g. "Update [Server] Audit box".
        Assert.Equal(RC_OK, gzSession.UpdateCI(lzCI, Nothing, lzErr))
        Return lzCI
    End Function

    ''' <summary>The cells of the one grid form open, row by row.</summary>
    Private Shared Function GridText() As String
        ' Single throws unless exactly one Form_Grid is open, and the grid's DataSource is taken
        ' as a DataTable.
        Dim lzTable As Data.DataTable = Part(Of UserControl_Grid)(Application.OpenForms.OfType(Of Form_Grid).Single, "uc_Grid").UltraGrid.DataSource
        ' Cells in a row are joined with " | " and rows with line feeds, so assertions can match
        ' any cell by substring.
        Return String.Join(vbLf, lzTable.Rows.Cast(Of Data.DataRow).Select(Function(r) String.Join(" | ", r.ItemArray)))
    End Function

    ''' <summary>
    ''' SubItems(0) holds the item's own text, so a row reads as its first column followed by the
    ''' others, e.g. "ADMIN (ADMIN) | Update [Server] Audit box (Exists)".
    ''' </summary>
    Private Shared Function Rows(rzList As ListView) As List(Of String)
        Return rzList.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" | ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList
    End Function

    ''' <summary>Selects the rows of these objects and clicks the context menu's entry of type T.</summary>
    Private Shared Sub ClickMenu(Of T As ToolStripItem)(rzList As ListView, rzMenu As CimeraListViewContextMenu, ParamArray rstrObjIDs() As String)
        ' Every row is set, not just the wanted ones, so a selection left by an earlier call is
        ' cleared; a row whose Tag is not a CimeraObject makes the cast throw.
        For Each lzRow As ListViewItem In rzList.Items
            lzRow.Selected = rstrObjIDs.Contains(CType(lzRow.Tag, CimeraObject).ObjectID)
        Next
        ' The menu is rebuilt from the current selection before clicking, because its entries
        ' depend on what is selected; First throws if no entry of type T was built.
        rzMenu.BuildMenu(rzList.SelectedItems)
        rzMenu.Items.OfType(Of T).First.PerformClick()
        ' DoEvents runs the messages posted by the click before the caller checks the results.
        Application.DoEvents()
    End Sub

    Private Sub NoErrors()
        ' The failure message lists every error shown, so a failing test names them.
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
    End Sub

    <Fact>
    Public Sub MyActivitiesListTheUpdateOfThisSession()
        LogOn()
        NewItem("Audit box")
        ' The same update must appear in the session, today and last-year views of the activities.
        For Each lzForm As Form_Activities In {Form_Activities.DisplayActivitiesInThisSession, Form_Activities.DisplayActivitiesToday, Form_Activities.DisplayActivitiesLastYear}
            Dim lzRows As List(Of String) = Rows(Part(Of ListView)(lzForm, "lvwActivities"))
            Assert.Contains(lzRows, Function(r) r.Contains("ADMIN (ADMIN) | Update [Server] Audit box (Exists)"))
        Next
        NoErrors()
    End Sub

    <Fact>
    Public Sub ActivitiesOfChosenUsersAfterThePrompt()
        LogOn()
        NewItem("Prompted box")
        ' The callback is registered first because the prompt is shown by
        ' DisplayActivitiesPrompted below, and the test has no other point at which to fill it in.
        WhenShown(Of Form_ActivitiesPrompt)(
            Sub(f)
                Part(Of Control)(f, "txtUser").Text = "ADMIN"
                ' Two days, which the resulting form's title must echo.
                Part(Of Infragistics.Win.UltraWinEditors.UltraNumericEditor)(f, "txtNumberOfDays").Value = 2
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdFindActivities").PerformClick()
            End Sub)
        Dim lzForm As Form_Activities = Form_Activities.DisplayActivitiesPrompted
        NoErrors()
        Assert.EndsWith("in the last 2 days", lzForm.Text)
        Assert.Contains(Rows(Part(Of ListView)(lzForm, "lvwActivities")), Function(r) r.Contains("Prompted box"))
        NoErrors()
    End Sub

    <Fact>
    Public Sub ActivitiesPromptStaysOpenAfterAnUnknownUserid()
        LogOn()
        WhenShown(Of Form_ActivitiesPrompt)(
            Sub(f)
                Dim lzFind As Button = Part(Of Button)(f, "cmdFindActivities")
                Part(Of Control)(f, "txtUser").Text = "NOBODY"
                ' The answer is queued before the click, so the message box raised by the unknown
                ' userid is closed with OK instead of blocking.
                AnswerMessageBox("OK")
                lzFind.PerformClick()
                ' The retry waits for the message loop: a prompt closed by the refusal never gets it.
                WhenShown(Of Form_ActivitiesPrompt)(Sub(g)
                                                        ' The lzFind button taken from the first form is
                                                        ' clicked again, this time with a known userid.
                                                        Part(Of Control)(g, "txtUser").Text = "ADMIN"
                                                        lzFind.PerformClick()
                                                    End Sub)
            End Sub)
        Dim lzUsers As UserCollection = Nothing
        ' DisplayModal returns only when the prompt closes, and lzUsers is filled with the users
        ' it accepted.
        Assert.Equal(DialogResult.OK, Form_ActivitiesPrompt.DisplayModal(lzUsers, 0))
        ' Single proves that only ADMIN was kept and the refused userid left nothing behind.
        Assert.Equal("ADMIN", lzUsers.Cast(Of User).Single.Userid)
    End Sub

    <Fact>
    Public Sub MyActivitiesNameTheScheduledJobSaved()
        LogOn()
        ' The job is created through the session rather than a form, with status Disabled, yet the
        ' session's activity list must still name it.
        Assert.Equal(RC_OK, gzSession.CreateScheduledJob(New ScheduledJob("", "Weekly purge", "", JobScheduler.JOB_REPORTING, "", ScheduledJob.JobStatus.Disabled, Nothing, 0), Nothing, New ErrorInfo))
        Assert.Contains(Rows(Part(Of ListView)(Form_Activities.DisplayActivitiesInThisSession, "lvwActivities")), Function(r) r.Contains("ADMIN (ADMIN) | Create Weekly purge"))
    End Sub

    <Fact>
    Public Sub ScheduledJobKeepsATypedRepeat()
        LogOn()
        Dim lzJob As Form_ScheduledJob = Form_ScheduledJob.Display("", Form_ScheduledJob.Mode.eAdd)
        Part(Of Control)(lzJob, "txtName").Text = "Every minute"
        Part(Of Control)(lzJob, "txtJobClass").Text = JobScheduler.JOB_REPORTING
        ' The text is typed into the NumericUpDown's inner TextBox instead of setting Value, so OK
        ' must take up edited text that the control has not yet committed.
        Part(Of NumericUpDown)(lzJob, "numMinutes").Controls.OfType(Of TextBox).Single.Text = "1"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzJob, "cmdOK").PerformClick()
        Dim lzJobs As ScheduledJobCollection = Nothing
        Assert.Equal(RC_OK, gzSession.GetScheduledJobs(lzJobs, New ErrorInfo))
        ' Single also requires that exactly one job exists after the OK.
        Assert.Equal(1, lzJobs.Cast(Of ScheduledJob).Single.Schedule.Minutes)
    End Sub

    <Fact>
    Public Sub ConnectionAuditShowsTheLogonsInAGrid()
        LogOn()
        Form_Activities.DisplayConnections()
        ' The connections report goes through the opener, so its contents are read from the files
        ' it was handed, and the grid must list the logon as well.
        Assert.Contains("ADMIN", OpenedFiles())
        Assert.Contains("ADMIN", GridText())
    End Sub

    <Fact>
    Public Sub ConnectionAuditWithNoFileOpenerSaysSoAndStillShowsTheGrid()
        LogOn()
        Dim lstrPath As String = Environment.GetEnvironmentVariable("PATH")
        ' PATH is reduced to the parent of mstrOpener, which holds no xdg-open, so opening the
        ' report fails.
        Environment.SetEnvironmentVariable("PATH", Path.GetDirectoryName(mstrOpener))
        Try
            Form_Activities.DisplayConnections()
        Finally
            ' Restored in Finally so that a failure inside cannot leave later tests without the
            ' opener.
            Environment.SetEnvironmentVariable("PATH", lstrPath)
        End Try
        ' The failure is shown as an error naming the report, yet the grid still opens.
        Assert.Contains(ErrorsShown, Function(e) e.Contains("Cimera Connections Report"))
        Assert.Contains("ADMIN", GridText())
    End Sub

    <Fact>
    Public Sub SystemInformationStartsAndStopsTheScheduler()
        LogOn()
        ' Elevated admin mode is set before Display, so the form is built under it.
        gzSession.IsElevatedAdminMode = True
        Dim lzForm As Form_SystemInfo = Form_SystemInfo.Display
        Dim lzStatus As Control = Part(Of Control)(lzForm, "txtSchedStatus")
        Dim lzStartStop As Infragistics.Win.Misc.UltraButton = Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdStartStopScheduler")
        Assert.Equal("Local", Part(Of Control)(lzForm, "txtServer").Text)
        ' The scheduler starts stopped, and each click of the same button toggles it, from Stopped
        ' to Running and back.
        Assert.Equal("Stopped", lzStatus.Text)
        lzStartStop.PerformClick()
        Assert.Equal("Running", lzStatus.Text)
        lzStartStop.PerformClick()
        Assert.Equal("Stopped", lzStatus.Text)
        ' Garbage collection then refreshes the memory label, which is checked by its prefix only.
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdCollectGarbage").PerformClick()
        Assert.StartsWith("Memory in use: ", Part(Of Control)(lzForm, "lblMemory").Text)
        NoErrors()
    End Sub

    <Fact>
    Public Sub ScheduledJobIsCreatedRunAdHocLeavesALogAndIsDeleted()
        ' OpenMain is used rather than LogOn, so the main window is open while the jobs forms run.
        OpenMain()
        Dim lzJobs As Form_ScheduledJobs = Form_ScheduledJobs.Display
        Dim lzJob As Form_ScheduledJob = Form_ScheduledJob.Display("", Form_ScheduledJob.Mode.eAdd)
        Part(Of Control)(lzJob, "txtName").Text = "Nightly extract"
        Part(Of Control)(lzJob, "txtJobClass").Text = JobScheduler.JOB_REPORTING
        Part(Of CheckBox)(lzJob, "chkEnabled").Checked = True
        Part(Of Infragistics.Win.Misc.UltraButton)(lzJob, "cmdOK").PerformClick()
        NoErrors()
        ' After OK the add form is either disposed or hidden, and both count as closed.
        Assert.True(lzJob.IsDisposed OrElse Not lzJob.Visible)

        Dim lzList As ListView = Part(Of ListView)(lzJobs, "lvwJobs")
        Dim lzMenu As CimeraContextMenu = Part(Of CimeraListViewContextMenu)(lzJobs, "JobContextMenu")
        ' Single also fails if the new job is missing from the list or listed twice.
        Dim lzRow As ListViewItem = lzList.Items.Cast(Of ListViewItem).Single(Function(r) r.Text = "Nightly extract")
        Dim lstrID As String = CType(lzRow.Tag, ScheduledJob).ObjectID
        ' SubItems(1) is the status column, which shows Enabled because chkEnabled was checked.
        Assert.Equal("Enabled", lzRow.SubItems(1).Text)

        ' Each menu action is checked against the stored job, not only against the list row.
        ClickMenu(Of MenuItem_DisableJob)(lzList, lzMenu, lstrID)
        Dim lzStored As ScheduledJob = Nothing
        Assert.Equal(RC_OK, gzSession.GetScheduledJob(lstrID, lzStored, New ErrorInfo))
        Assert.Equal(ScheduledJob.JobStatus.Disabled, lzStored.Status)

        ' The description is edited while the job is disabled, and enabling it afterwards must
        ' keep that edit.
        Dim lzUpdate As Form_ScheduledJob = Form_ScheduledJob.Display(lstrID, Form_ScheduledJob.Mode.eUpdate)
        Part(Of Control)(lzUpdate, "txtDescription").Text = "Reporting tables"
        Part(Of Infragistics.Win.Misc.UltraButton)(lzUpdate, "cmdOK").PerformClick()
        ClickMenu(Of MenuItem_EnableJob)(lzList, lzMenu, lstrID)
        Assert.Equal(RC_OK, gzSession.GetScheduledJob(lstrID, lzStored, New ErrorInfo))
        ' Both values are compared as one array, so a single failure shows the description and the
        ' status together.
        Assert.Equal({"Reporting tables", "Enabled"}, {lzStored.Description, lzStored.Status.ToString})
        ClickMenu(Of MenuItem_DisplayHistory)(lzList, lzMenu, lstrID)
        ' Assert.Single requires that exactly one history form is open.
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayHistory))

        ClickMenu(Of MenuItem_RunAdhocJob)(lzList, lzMenu, lstrID)
        Dim lzLogs As New Strings
        ' The ad hoc run finishes in the background, so the log list is polled up to 100 times at
        ' 100 ms, about ten seconds.
        For lintTry As Integer = 1 To 100
            gzSession.GetScheduledJobLogsList(lstrID, lzLogs, New ErrorInfo)
            If lzLogs.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Dim lzLogList As Form_ScheduledJobLogList = Form_ScheduledJobLogList.Display(lstrID)
        Dim lzLogFiles As ListView = Part(Of ListView)(lzLogList, "lvwLogFiles")
        ' The log form's first row must be the first log name the session returned.
        Assert.Equal(lzLogs(0), lzLogFiles.Items(0).Text)
        lzLogFiles.Items(0).Selected = True
        ' The first context entry opens the selected log through the opener, and the log must
        ' mention the job by name.
        lzLogFiles.ContextMenuStrip.Items(0).PerformClick()
        Assert.Contains("Nightly extract", OpenedFiles())

        ' Yes is queued before the menu click that raises the confirmation for the deletion.
        AnswerMessageBox("Yes")
        ClickMenu(Of MenuItem_DeleteItem)(lzList, lzMenu, lstrID)
        ' A return code above RC_WARNING means the job can no longer be read.
        Assert.True(gzSession.GetScheduledJob(lstrID, lzStored, New ErrorInfo) > RC_WARNING)
        NoErrors()
    End Sub

    <Fact>
    Public Sub ExternalDataSourceRunsItsQueryAndReconcilesIntoItems()
        OpenMain()
        Dim lstrSource As String = Path.Combine(mstrDir, "hosts.db")
        ' The Mono.Data.Sqlite provider is looked up by its invariant name, and both Using blocks
        ' close the file before the form opens it.
        Using lzConnection As Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            lzConnection.ConnectionString = "Data Source=" & lstrSource
            lzConnection.Open()
            Using lzCmd As Data.Common.DbCommand = lzConnection.CreateCommand()
                ' Both rows have names containing "xds", which the full-text query at the end
                ' counts.
                lzCmd.CommandText = "CREATE TABLE Hosts (Name TEXT, Bucket TEXT); INSERT INTO Hosts VALUES ('xds-one', 'BKT:GENERAL'), ('xds-two', 'BKT:GENERAL')"
                lzCmd.ExecuteNonQuery()
            End Using
        End Using
        Dim lzSources As Form_ExternalDataSources = Form_ExternalDataSources.Display
        Part(Of Infragistics.Win.Misc.UltraButton)(lzSources, "cmdAddEDS").PerformClick()
        NoErrors()
        Dim lzForm As Form_ExternalDataSource = Application.OpenForms.OfType(Of Form_ExternalDataSource).Single
        Part(Of Control)(lzForm, "txtName").Text = "Hosts"
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboDataSrcType").Value = 0
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboItemType").Value = "TYP:SERVER"
        Part(Of Control)(lzForm, "txtConnString").Text = "Driver=SQLite3;Database=" & lstrSource
        Part(Of Control)(lzForm, "txtSQL").Text = "SELECT Name AS [FLD:A$CINAME], Bucket AS [FLD:O$CIBUCKET] FROM Hosts"
        ' Unchecked, so the results stay in this form's lvwResults, where the two rows are
        ' counted.
        Part(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)(lzForm, "chkResultsInSeparateWindow").Checked = False
        Dim lzZones As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboTimeZone")
        ' The first zone in the list is chosen, so the test does not depend on which zones are
        ' offered.
        lzZones.SelectedItem = lzZones.Items(0)
        ' NoErrors follows each button, so a failure is pinned to the step that raised it.
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdTestConn").PerformClick()
        NoErrors()
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdRun").PerformClick()
        NoErrors()
        Assert.Equal(2, Part(Of ListView)(lzForm, "lvwResults").Items.Count)
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdOK").PerformClick()
        NoErrors()

        Dim lzList As ListView = Part(Of ListView)(lzSources, "lvwDataSources")
        Dim lstrID As String = CType(lzList.Items.Cast(Of ListViewItem).Single(Function(r) r.Text = "Hosts").Tag, CimeraObject).ObjectID
        ' Yes answers the prompt that the reconcile menu click raises.
        AnswerMessageBox("Yes")
        ClickMenu(Of MenuItem_ReconcileXDS)(lzList, Part(Of CimeraListViewContextMenu)(lzSources, "EdsContextMenu"), lstrID)
        Dim lzPage As IndexQueryPage = Nothing
        ' Both hosts contain "xds", so the query must find exactly two items, one reconciled from
        ' each row.
        Assert.Equal(RC_OK, gzSession.QueryFullTextIndex("xds", 0, 10, lzPage, New ErrorInfo))
        Assert.Equal(2, lzPage.TotalHits)
        NoErrors()
    End Sub

    <Fact>
    Public Sub NewExternalDataSourceStartsInTheLocalTimeZone()
        LogOn()
        Dim lstrTZ As String = Environment.GetEnvironmentVariable("TZ")
        ' On Linux TZ sets the local zone, and ClearCachedData drops the cached TimeZoneInfo.Local
        ' so that the change is seen.
        Environment.SetEnvironmentVariable("TZ", "Europe/London")
        TimeZoneInfo.ClearCachedData()
        Try
            Part(Of Infragistics.Win.Misc.UltraButton)(Form_ExternalDataSources.Display, "cmdAddEDS").PerformClick()
            Dim lzZones As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(Application.OpenForms.OfType(Of Form_ExternalDataSource).Single, "cboTimeZone")
            ' The null-conditional operators turn an empty selection into Nothing, so the assert
            ' fails with a message instead of throwing.
            Assert.Equal("Europe/London", CType(lzZones.SelectedItem?.DataValue, CimeraTimeZoneInfo)?.WindowsName)
        Finally
            ' TZ is restored and the cache cleared again, so later tests see the real local zone.
            Environment.SetEnvironmentVariable("TZ", lstrTZ)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub DeveloperFormOpensOnlyForItsUsersAndAuditsConnections()
        LogOn()
        ' For ADMIN the form does not open, and Display returns Nothing.
        Assert.Null(Form_Admin_Mickey.Display)
        Dim lzErr As New ErrorInfo
        ' A new full-access user is created, because the form opens only for certain users and
        ' ADMIN is not one of them.
        Dim lzUser As New User("", "ALEX", "Alex", "Dev", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.FullAccess, 0)
        Assert.Equal(RC_OK, gzSession.CreateUser(lzUser, New MemberPrivileges, "pw", Nothing, lzErr))
        ' Disconnecting and reconnecting makes the next logon start fresh; Connect may return a
        ' warning, which is accepted.
        gzSession.Disconnect()
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(RC_OK, gzSession.Logon("CIMERA", "ALEX", "pw", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr))
        Dim lzForm As Form_Admin_Mickey = Form_Admin_Mickey.Display
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdAudit_Connections").PerformClick()
        ' The connections audit grid must show the new userid's logon.
        Assert.Contains("ALEX", GridText())
    End Sub

    <Fact>
    Public Sub ExtractDatabaseFormCreatesTheTables()
        LogOn()
        ' NewItem makes exactly one server item, which the extract report counts as "1 items
        ' written".
        NewItem("Extract box")
        Dim lzForm As form_admin_ExtractDatabase = form_admin_ExtractDatabase.Display
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, "cmdExtractDatabase_Create").PerformClick()
        Assert.Contains("1 items written", OpenedFiles())
        Dim lzSchema As DBSchema = Nothing
        ' The extract database must then hold a V_SERVER table.
        Assert.Equal(RC_OK, gzSession.ExtractDatabase_GetDBSchemaFromExtractDB("", lzSchema, New ErrorInfo))
        Assert.Contains(lzSchema.Tables, Function(t) t.Name = "V_SERVER")
        NoErrors()
    End Sub

    <Fact>
    Public Sub DeleteAsksWithTheNameOfTheJobAndOfTheDataSourceAndDeletesThem()
        OpenMain()
        ' Both objects are created through the session, so their lists show them when the forms
        ' are displayed.
        Assert.Equal(RC_OK, gzSession.CreateScheduledJob(New ScheduledJob("", "Weekly purge", "", JobScheduler.JOB_REPORTING, "", ScheduledJob.JobStatus.Disabled, Nothing, 0), Nothing, New ErrorInfo))
        Assert.Equal(RC_OK, gzSession.CreateExternalDataSource(New ExternalDataSource("", "Asset feed", "", ExternalDataSource.DataSourceType.SQLITE, "", "", "TYP:SERVER", ExternalDataSource.ReconcileOptions.eNone, Date.UtcNow, 0, 0), Nothing, New ErrorInfo))
        ' Each case pairs a list with the name of the row to delete, so one loop covers both jobs
        ' and data sources.
        For Each lzCase In {(Part(Of ListView)(Form_ScheduledJobs.Display, "lvwJobs"), "Weekly purge"), (Part(Of ListView)(Form_ExternalDataSources.Display, "lvwDataSources"), "Asset feed")}
            Dim lzRow As ListViewItem = lzCase.Item1.Items.Cast(Of ListViewItem).Single(Function(r) r.Text = lzCase.Item2)
            Dim lstrID As String = CType(lzRow.Tag, CimeraObject).ObjectID
            Dim lstrAsked As String = ""
            ' The predicate picks the message box by its runtime type name, and its msgbox_text
            ' field is read before Yes is clicked; "&" is stripped because it marks the access
            ' key.
            WhenShown(Of Form)(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f)
                                                                                   lstrAsked = Part(Of String)(f, "msgbox_text")
                                                                                   f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                                                                               End Sub)
            ' The context menu is taken from the list itself, so each list uses its own.
            ClickMenu(Of MenuItem_DeleteItem)(lzCase.Item1, CType(lzCase.Item1.ContextMenuStrip, CimeraListViewContextMenu), lstrID)
            ' The question must give the object's name followed by its ID in parentheses, e.g.
            ' "Weekly purge (id)".
            Assert.Contains(lzCase.Item2 & " (" & lstrID & ")", lstrAsked)
            ' TypeOf on the Tag picks the matching getter, and a code above RC_WARNING means the
            ' object is gone.
            Assert.True(If(TypeOf lzRow.Tag Is ScheduledJob, gzSession.GetScheduledJob(lstrID, Nothing, New ErrorInfo), gzSession.GetExternalDataSource(lstrID, Nothing, New ErrorInfo)) > RC_WARNING)
        Next
        NoErrors()
    End Sub

End Class
