' Shows a read-only snapshot of the session's server, database, indexing, reporting, messaging and
' scheduler settings, and handles the form's buttons. Display fetches a CimeraSystemInfo from the
' shared session and passes it to Initialise, which fills every field and keeps the object in
' mzSystemInfo; only then is the form shown. The log-history and error-detail buttons later read
' that stored snapshot and write one of its strings to a temporary text file, so they depend on
' Initialise having run first. The checkbox ValidateCheckState handlers reset each box to the
' session's value. The scheduler buttons query or change the scheduler through the session and
' update only its status text.
Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Imports ZalvaRen.Collections
Imports ZalvaRen.Utilities
Imports ZalvaRen.GUIUtilities

Partial Public Class Form_SystemInfo
    Inherits CimeraForm

    '=================================================================================================
    '  Method     : Display method
    '  Purpose    : Construct the form and return an instance of it.
    '
    '  Overrides  : 
    '  Parameters : None
    '
    '  Returns    : Form_SystemInfo     The displayed form, or Nothing if the information could not be retrieved
    '=================================================================================================
    Public Shared Function Display() As Form_SystemInfo

        ' The form is created before the information is fetched, so on a fatal error an instance
        ' exists but is never shown, and Nothing is returned instead.
        Dim zForm As New Form_SystemInfo
        Dim zError As New ErrorInfo
        Dim zSystemInfo As CimeraSystemInfo = Nothing

        ' GetSystemInfo fills zSystemInfo through its ByRef argument and returns an error level,
        ' where zero means no error.
        Dim nError As Integer = gzSession.GetSystemInfo(zSystemInfo, zError)
        ' Any positive level shows the error, but only levels above 4 stop the form. For example,
        ' 3 shows the error and still opens the form with whatever zSystemInfo holds, while 5
        ' shows the error and returns Nothing.
        If nError > 0 Then
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(zError)
            If nError > 4 Then
                Return Nothing
            End If
        End If

        ' Initialise must run before Show so the fields are filled before the form becomes
        ' visible, and so mzSystemInfo is set before any button handler can read it.
        zForm.Initialise(zSystemInfo)
        zForm.Show()

        Return zForm

    End Function

    '=================================================================================================
    '  Method     : Initialise method
    '  Purpose    : Initialise the form.
    '
    '  Overrides  : 
    '  Parameters : rzSystemInfo   (in)   An object holding the information to be displayed
    '
    '  Returns    : None
    '=================================================================================================
    Private Sub Initialise(ByRef rzSystemInfo As CimeraSystemInfo)

        ' Initialise location and size of form on screen.

        Me.LoadLocationAndSize()

        ' Initialise form and store the system information.

        mzSystemInfo = rzSystemInfo

        ' db info
        If gzSession.ServerName = "" Then
            ' An empty ServerName makes all four server boxes read "Local". Otherwise the main and
            ' query URLs come from the session, and the indexing and reporting boxes show "None"
            ' when their own server name is empty.
            txtServer.Text = "Local"
            txtQueryServer.Text = "Local"
            txtIndexServer.Text = "Local"
            txtReportingServer.Text = "Local"
        Else
            txtServer.Text = gzSession.GetServerURL()
            txtQueryServer.Text = gzSession.GetQueryServerURL()

            ' Indicate if indexing manager is running on this server?
            If gzSession.IndexingServerName = "" Then
                txtIndexServer.Text = "None"
            Else
                txtIndexServer.Text = gzSession.GetIndexingServerURL()
            End If

            ' Indicate if reporting manager is running on this server?
            If gzSession.ReportingServerName = "" Then
                txtReportingServer.Text = "None"
            Else
                txtReportingServer.Text = gzSession.GetReportingServerURL()
            End If
        End If

        ' Database fields in this block come from gzSession.CimeraDb rather than rzSystemInfo. The
        ' exceptions are the config file path and the manager status and configuration values,
        ' which come from the fetched snapshot.
        With gzSession.CimeraDb
            txtWebUrl.Text = .WebUrl
            txtDBID.Text = .DBID
            txtDBType.Text = .MainDb.DBType.ToString()
            txtDBConnType.Text = .MainDb.ConnectionType.ToString()
            chkUnicode.Checked = .MainDb.Unicode
            chkIsIndexed.Checked = .IsIndexed
            txtDBConnString.Text = .MainDb.ConnectionString
            txtDescription.Text = .Description
            txtItemLibrary.Text = .ItemLibrary
            txtPluginsMaster.Text = .PluginsMasterDir
            txtDBInfo_IndexDir.Text = .GetIndexDir
            ' The schema level is read through the CimeraDb type itself, not through the With
            ' target.
            txtSchemaLevel.Text = CimeraDb.GetSchemaLevel().ToString

            ' config file - show where it's coming from
            txtDBConfigPath.Text = rzSystemInfo.DBInfo_ConfigFilePath

            txtWorkingDays.Text = .WorkingCalendar.WorkingDays
            txtWorkingHoursStart.Text = .WorkingCalendar.WorkingHoursStart.ShortTime
            txtWorkingHoursEnd.Text = .WorkingCalendar.WorkingHoursEnd.ShortTime
            txtWorkingHolidays.Text = .WorkingCalendar.GetHolidaysList()

            ' Reporting
            If .ReportingDb Is Nothing Then
                ' With no reporting database, the box is forced unchecked without reading
                ' IsReportingDbEnabled.
                chkReportingEnabled.Checked = False
            Else
                chkReportingEnabled.Checked = .IsReportingDbEnabled
            End If

            ' Indexing Manager

            txtIndexingIndexServer.Text = txtIndexServer.Text
            ' If we've failed to retrieve the indexing manager info, dont continue?
            If rzSystemInfo.IndexingManagerError = "" Then

                ' The indexing data fields are filled only when no retrieval error was reported,
                ' and the error text and details button are hidden in that case.
                txtIndexingError.Visible = False
                cmdIndexingError.Visible = False

                txtIndexingUpdateServerPollSec.Text = rzSystemInfo.IndexingServerConfig.UpdateServerPollPeriodSec.ToString()
                txtIndexingUpdateServerAddress.Text = rzSystemInfo.IndexingServerConfig.UpdateServerAddress
                txtIndexingUpdateServerPort.Text = rzSystemInfo.IndexingServerConfig.UpdateServerPort.ToString()

                txtIndexDir.Text = .GetIndexDir()
                txtIndexingServerStatus.Text = rzSystemInfo.IndexingServerStatus.ToString()
                ' Any status other than RUNNING is drawn white on red, while RUNNING keeps the
                ' default appearance; the same rule is used for the other service statuses below.
                If rzSystemInfo.IndexingServerStatus <> CimeraServiceStatus.RUNNING Then
                    txtIndexingServerStatus.Appearance.ForeColor = Color.White
                    txtIndexingServerStatus.Appearance.BackColor = Color.Red
                End If
                txtIndexingManagerStatus.Text = rzSystemInfo.IndexingManagerStatus.ToString()
                If rzSystemInfo.IndexingManagerStatus <> CimeraServiceStatus.RUNNING Then
                    txtIndexingManagerStatus.Appearance.ForeColor = Color.White
                    txtIndexingManagerStatus.Appearance.BackColor = Color.Red
                End If

                txtIndexingEmailFrom.Text = rzSystemInfo.IndexingManagerConfig.EmailAddressFrom
                txtIndexingEmailErrors.Text = rzSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnError
                txtIndexingEmailInfo.Text = rzSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnInformation
                txtIndexingEmailWarnings.Text = rzSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnWarning
                txtIndexingEmailLogFilePath.Text = rzSystemInfo.IndexingManagerConfig.EmailLogFilePath
                txtIndexingItemBatchCount.Text = rzSystemInfo.IndexingManagerConfig.ItemBatchCount.ToString()
                txtIndexingLogActions.Text = rzSystemInfo.IndexingManagerConfig.LogActions.ToString()
                txtIndexingLogFilePath.Text = rzSystemInfo.IndexingManagerConfig.LogFilePath
                txtIndexingOptimisePeriodMins.Text = rzSystemInfo.IndexingManagerConfig.OptimizePeriodMins.ToString()
                ' Dividing by 60000 turns milliseconds into minutes as a Double, and CInt rounds
                ' half to even. So 90000 ms gives 1.5 and shows 2, while 150000 ms gives 2.5 and
                ' also shows 2.
                txtIndexingSleepPeriodMins.Text = CInt(rzSystemInfo.IndexingManagerConfig.SleepPeriodMs / 60000).ToString
                txtIndexingSMTPServer.Text = rzSystemInfo.IndexingManagerConfig.SMTPServer
                txtIndexingStopWordList.Text = rzSystemInfo.IndexingManagerConfig.StopWordList
                txtIndexingTextExtensions.Text = rzSystemInfo.IndexingManagerConfig.TextExtensionToString

            Else
                ' On error only the message is shown. The details button stays visible only when
                ' details text exists, because cmdIndexingError_Click writes those details to a
                ' file.
                txtIndexingError.Text = rzSystemInfo.IndexingManagerError

                If rzSystemInfo.IndexingManagerErrorDetails = "" Then
                    cmdIndexingError.Visible = False
                End If

                ' Shrinking the panel hides the unfilled data fields, and the container height
                ' summed at the end of Initialise picks up this smaller height.
                pnlIndexing.Height = 63
            End If

            ' Reporting Manager
            txtReportingReportingServer.Text = txtReportingServer.Text

            ' If we've failed to retrieve the reporting manager info, dont continue?
            If rzSystemInfo.ReportingManagerError = "" Then

                ' Follows the indexing pattern: the data fields are filled only when the reporting
                ' manager information was retrieved without error.
                txtReportingError.Visible = False
                cmdReportingError.Visible = False

                txtReportingUpdateServerPollSec.Text = rzSystemInfo.ReportingServerConfig.UpdateServerPollPeriodSec.ToString()
                txtReportingUpdateServerAddress.Text = rzSystemInfo.ReportingServerConfig.UpdateServerAddress
                txtReportingUpdateServerPort.Text = rzSystemInfo.ReportingServerConfig.UpdateServerPort.ToString()

                ' These reporting connection fields read .ReportingDb directly, so this branch
                ' expects a reporting database to exist whenever no reporting error is reported.
                txtReportingConnString.Text = .ReportingDb.ConnectionString
                chkReportingUnicode.Checked = .ReportingDb.Unicode
                txtReportingQueryUser.Text = .ReportingDb.QueryUserid
                ' Only the reporting manager status gets the white-on-red highlight here; the
                ' reporting server status is shown as text alone.
                txtReportingServerStatus.Text = rzSystemInfo.ReportingServerStatus.ToString()
                txtReportingManagerStatus.Text = rzSystemInfo.ReportingManagerStatus.ToString()
                If rzSystemInfo.ReportingManagerStatus <> CimeraServiceStatus.RUNNING Then
                    txtReportingManagerStatus.Appearance.ForeColor = Color.White
                    txtReportingManagerStatus.Appearance.BackColor = Color.Red
                End If

                txtReportingEmailFrom.Text = rzSystemInfo.ReportingManagerConfig.EmailAddressFrom
                txtReportingEmailErrors.Text = rzSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnError
                txtReportingEmailInfo.Text = rzSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnInformation
                txtReportingEmailWarnings.Text = rzSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnWarning
                txtReportingEmailLogFilePath.Text = rzSystemInfo.ReportingManagerConfig.EmailLogFilePath
                txtReportingLogFilePath.Text = rzSystemInfo.ReportingManagerConfig.LogFilePath
                ' Converts milliseconds to whole seconds with CInt's half-to-even rounding, so
                ' 2500 ms shows 2 and 3500 ms shows 4.
                txtReportingSleepPeriodSeconds.Text = CInt(rzSystemInfo.ReportingManagerConfig.SleepPeriodMs / 1000).ToString
                txtReportingSMTPServer.Text = rzSystemInfo.ReportingManagerConfig.SMTPServer

            Else
                txtReportingError.Text = rzSystemInfo.ReportingManagerError

                If rzSystemInfo.ReportingManagerErrorDetails = "" Then
                    cmdReportingError.Visible = False
                End If

                ' Collapses the reporting panel in the same way as the indexing panel, and the
                ' final height sum reflects it.
                pnlReporting.Height = 63
            End If
        End With

        ' Messaging Manager
        txtMsgStatus.Text = rzSystemInfo.MessagingStatus.ToString
        ' The messaging section sits outside the With block and has no error branch, so it always
        ' reads MessagingConfig from the snapshot.
        If rzSystemInfo.MessagingStatus <> CimeraServiceStatus.RUNNING Then
            txtMsgStatus.Appearance.ForeColor = Color.White
            txtMsgStatus.Appearance.BackColor = Color.Red
        End If
        txtMsgSMTPServer.Text = rzSystemInfo.MessagingConfig.SMTPServer
        txtMsgEmail.Text = rzSystemInfo.MessagingConfig.EmailAddress

        txtMsgLogPath.Text = rzSystemInfo.MessagingConfig.LogFilePath
        ' Both periods are converted the same way, so 30000 ms shows 30.
        txtMsgSleepSecs.Text = CInt(rzSystemInfo.MessagingConfig.SleepPeriodMs / 1000).ToString
        txtMsgRetryPeriodSecs.Text = CInt(rzSystemInfo.MessagingConfig.RetryPeriodMs / 1000).ToString
        txtMsgMaxFailures.Text = rzSystemInfo.MessagingConfig.MaxFailures.ToString

        ' Scheduler
        txtSchedStatus.Text = rzSystemInfo.SchedulerStatus.ToString

        ' resolve scheduler userid
        If gzSession.Cache.Users.Exists(rzSystemInfo.SchedulerConfig.Userid) Then
            ' The cache lookup comes first, so a known userid shows that user's full name. An
            ' empty id gets placeholder text, and an unknown non-empty id is shown as it stands.
            txtSchedUser.Text = gzSession.Cache.Users(rzSystemInfo.SchedulerConfig.Userid).FullName
        ElseIf rzSystemInfo.SchedulerConfig.Userid = "" Then
            txtSchedUser.Text = "<Scheduler Userid not defined>"
        Else
            txtSchedUser.Text = rzSystemInfo.SchedulerConfig.Userid
        End If

        ' The scheduler sleep period is shown in seconds using the same half-to-even rounding as
        ' the other periods.
        txtSchedPollSecs.Text = CInt(rzSystemInfo.SchedulerConfig.SleepPeriodMs / 1000).ToString
        txtSchedLogPath.Text = rzSystemInfo.SchedulerConfig.LogFilePath

        ' Heap

        Me.DisplayMemoryInUse()
        ' The collect garbage button should only be visible in elevated admin mode
        If Not gzSession.IsElevatedAdminMode Then
            ' Visibility is only ever turned off here, so in elevated admin mode the button keeps
            ' its existing visibility.
            cmdCollectGarbage.Visible = False
        End If
        ' The container height is the sum of the six panel heights, so it must be computed after
        ' the indexing and reporting panels may have been collapsed. Any new panel would also need
        ' adding to this sum.
        Me.pnlMainContainer.Height = Me.pnlHeader.Height + Me.pnlDBInformation.Height + Me.pnlIndexing.Height + Me.pnlReporting.Height + Me.pnlMessagingManager.Height + Me.pnlScheduler.Height

    End Sub


    '------------------------------------------------------------------------------------------------

    Private Sub DisplayMemoryInUse()

        ' GetTotalMemory(False) returns managed heap bytes without forcing a collection. Dividing
        ' by 1048576 and rounding with CInt gives whole megabytes, so 1572864 bytes is 1.5 and
        ' shows 2.
        lblMemory.Text = String.Format("Memory in use: {0} MB", CInt(GC.GetTotalMemory(False) / (1024 * 1024)))

    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Try

            ' Any exception while closing is caught and shown as the standard CIM001 error instead
            ' of propagating.
            Me.Close()

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#Region "Helper procs"

    ''' <summary>
    ''' Whatever the user clicks, NewCheckState is set back to the main database's Unicode flag, so
    ''' the box acts as a read-only indicator.
    ''' </summary>
    Private Sub chkUnicode_ValidateCheckState(sender As System.Object, e As Infragistics.Win.ValidateCheckStateEventArgs) Handles chkUnicode.ValidateCheckState
        Try

            If gzSession.CimeraDb.MainDb.Unicode Then
                e.NewCheckState = CheckState.Checked
            Else
                e.NewCheckState = CheckState.Unchecked
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Resets the box to IsReportingDbEnabled on every click. Unlike Initialise, it reads the flag
    ''' without first checking whether ReportingDb is Nothing.
    ''' </summary>
    Private Sub chkReportingEnabled_ValidateCheckState(sender As System.Object, e As Infragistics.Win.ValidateCheckStateEventArgs) Handles chkReportingEnabled.ValidateCheckState
        Try

            If gzSession.CimeraDb.IsReportingDbEnabled Then
                e.NewCheckState = CheckState.Checked
            Else
                e.NewCheckState = CheckState.Unchecked
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub



    ''' <summary>
    ''' The box is checked only when a reporting database exists and is Unicode; AndAlso stops the
    ''' Unicode flag from being read when the database is Nothing.
    ''' </summary>
    Private Sub chkReportingUnicode_ValidateCheckState(sender As System.Object, e As Infragistics.Win.ValidateCheckStateEventArgs) Handles chkReportingUnicode.ValidateCheckState
        Try

            If gzSession.CimeraDb.ReportingDb IsNot Nothing AndAlso gzSession.CimeraDb.ReportingDb.Unicode Then
                e.NewCheckState = CheckState.Checked
            Else
                e.NewCheckState = CheckState.Unchecked
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub



    ''' <summary>
    ''' Pins the box to the session's IsIndexed flag, so clicks never change it.
    ''' </summary>
    Private Sub chkIsIndexed_ValidateCheckState(sender As System.Object, e As Infragistics.Win.ValidateCheckStateEventArgs) Handles chkIsIndexed.ValidateCheckState
        Try

            If gzSession.CimeraDb.IsIndexed Then
                e.NewCheckState = CheckState.Checked
            Else
                e.NewCheckState = CheckState.Unchecked
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdIndexingRecentLogHistory_Click(sender As System.Object, e As System.EventArgs) Handles cmdIndexingRecentLogHistory.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "IndexingLogHistory", "txt")

            ' Writes the recent indexing log history from the snapshot taken when the form opened,
            ' not fresh data, to a temporary .txt file whose name is built from these arguments.
            FileOperations.String_To_File(mzSystemInfo.IndexingManagerLogRecentHistory, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdIndexingRecentEmailLogHistory_Click(sender As System.Object, e As System.EventArgs) Handles cmdIndexingRecentEmailLogHistory.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "IndexingEmailLogHistory", "txt")

            ' Does the same for the indexing manager's recent email log history, again taken from
            ' the stored snapshot.
            FileOperations.String_To_File(mzSystemInfo.IndexingManagerEmailLogRecentHistory, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdReportingRecentLogHistory_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportingRecentLogHistory.Click
        Try

            Dim strTempFileName As String

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "ReportingLogHistory", "txt")

            ' Does the same for the reporting manager's recent log history.
            FileOperations.String_To_File(mzSystemInfo.ReportingManagerLogRecentHistory, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdReportingRecentEmailLogHistory_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportingRecentEmailLogHistory.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "ReportingEmailLogHistory", "txt")

            ' Does the same for the reporting manager's recent email log history.
            FileOperations.String_To_File(mzSystemInfo.ReportingManagerEmailLogRecentHistory, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdSchedRecentLogHistory_Click(sender As System.Object, e As System.EventArgs) Handles cmdSchedRecentLogHistory.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "SchedulerLogHistory", "txt")

            ' Does the same for the scheduler's recent log history, which Initialise never shows
            ' in a field.
            FileOperations.String_To_File(mzSystemInfo.SchedulerLogRecentHistory, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


#End Region

    Private Sub cmdIndexingError_Click(sender As System.Object, e As System.EventArgs) Handles cmdIndexingError.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "IndexingInfoRetrieveError", "txt")

            ' Writes the indexing error details to a temporary file. The button can only be
            ' clicked when Initialise left it visible, which happens only when those details are
            ' non-empty.
            FileOperations.String_To_File(mzSystemInfo.IndexingManagerErrorDetails, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdReportingError_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportingError.Click
        Try

            Dim strTempFileName As String
            ' If we can get a file name then write the appropriate string info to it.

            strTempFileName = CimeraCommonFunctions.GetCimeraTempFileName("Temp", "ReportingInfoRetrieveError", "txt")

            ' Writes the reporting error details under the same visibility rule as the indexing
            ' error button.
            FileOperations.String_To_File(mzSystemInfo.ReportingManagerErrorDetails, strTempFileName, True)

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdRefreshSchedStatus_Click(sender As System.Object, e As System.EventArgs) Handles cmdRefreshSchedStatus.Click
        Try
            Dim nError As Integer = 0
            Dim zError As New ErrorInfo
            Dim nStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown

            ' GetSchedulerStatus fills nStatus by reference. Because nStatus starts as Unknown,
            ' the text box changes only when a real status comes back, even if an error is also
            ' returned.
            nError = gzSession.GetSchedulerStatus(nStatus, zError)
            If nStatus <> CimeraServiceStatus.Unknown Then
                txtSchedStatus.Text = nStatus.ToString
            End If

            If nError > 0 Then
                ' Errors are shown after the status update, so a status returned alongside an
                ' error is still displayed.
                Form_ErrorDisplay.Display(zError)
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub cmdStartStopScheduler_Click(sender As System.Object, e As System.EventArgs) Handles cmdStartStopScheduler.Click
        Try
            Dim nError As Integer = 0
            Dim zError As New ErrorInfo
            Dim nStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown

            ' The caption decides the action: exactly "&Stop" stops the scheduler, and any other
            ' caption starts it.
            If cmdStartStopScheduler.Text = "&Stop" Then
                nError = gzSession.StopScheduler(nStatus, zError)
            Else
                nError = gzSession.StartScheduler(nStatus, zError)
            End If

            ' Start and stop report the resulting status the same way as the refresh button, so
            ' Unknown leaves the previous text in place.
            If nStatus <> CimeraServiceStatus.Unknown Then
                txtSchedStatus.Text = nStatus.ToString
            End If

            If nError > 0 Then
                Form_ErrorDisplay.Display(zError)
            End If

        Catch ex As Exception
            ZalvaRen.Cimera.Controls.Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
