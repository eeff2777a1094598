' Builds transaction-log queries, shows their results in activity windows and produces a
' connections report. The preset entry points work out a start date, a title and a user list, then
' pass them to DisplayActivitiesSince. That method builds a combined user, date and type query and
' hands it to Display, which runs the query on the shared session and opens an initialized
' Form_Activities. DisplayConnections fetches log-on records and passes the same collection to a
' text report and then to a grid report. Both reports share one UsersAndTheirGroups cache, so each
' user's groups are fetched only once. Each query call follows the same rule: a code above 0 shows
' the error, and a code above 4 abandons the work.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls.Grid
Imports ZalvaRen.Utilities

Public Class Form_Activities

    ''' <summary>
    ''' The designer controls must exist before Initialize runs, because Initialize uses
    ''' ActivitiesListControl and the context menu.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

'==========================================================================================
'==========================================================================================
'==========================================================================================
#Region " Statics "

    Public Shared Function DisplayActivitiesInThisSession() As Form_Activities
        Dim lzQuery As QueryCondition

        ' Filters only on the current session ID, with no user, date or type condition, so log-on
        ' records are included here, unlike in DisplayActivitiesSince.
        lzQuery = New QueryCondition("FLD:A$ACVSESSION", QueryCondition.QueryOperator.Equals, CimeraGlobal.gzSession.SessionID)

        ' Display returns Nothing when the query's error code is above 4, which is why the title
        ' is set only for a real form.
        DisplayActivitiesInThisSession = Display(New TransactionLogQuery(False, lzQuery))
        If DisplayActivitiesInThisSession IsNot Nothing Then
            DisplayActivitiesInThisSession.Text = "Activities performed by me in this session"
        End If
    End Function
    Public Shared Function DisplayActivitiesToday() As Form_Activities
        ' DateTime.Today is local midnight, so "today" starts at 00:00. The "ME" token is turned
        ' into the current user's ID inside DisplayActivitiesSince.
        Return DisplayActivitiesSince(DateTime.Today, "Activities performed by me today", New Strings("ME"))
    End Function
    Public Shared Function DisplayActivitiesInLastWeek() As Form_Activities
        ' The start is midnight seven days before today, so the window covers the seven previous
        ' days plus today so far.
        Return DisplayActivitiesSince(DateTime.Today.Subtract(New TimeSpan(7, 0, 0, 0)), "Activities performed by me in the last week", New Strings("ME"))
    End Function
    Public Shared Function DisplayActivitiesLast60days() As Form_Activities
        Return DisplayActivitiesSince(DateTime.Today.Subtract(New TimeSpan(60, 0, 0, 0)), "Activities performed by me in the last 60 days", New Strings("ME"))
    End Function
    Public Shared Function DisplayActivitiesLastYear() As Form_Activities
        ' This is a span of 365 days back from midnight, not the calendar year.
        Return DisplayActivitiesSince(DateTime.Today.Subtract(New TimeSpan(365, 0, 0, 0)), "Activities performed by me in the last year", New Strings("ME"))
    End Function
    Public Shared Function DisplayActivitiesPrompted() As Form_Activities
        Dim lzUserIDs As UserCollection
        Dim liNDays As Integer

        lzUserIDs = Nothing
        ' DisplayModal fills the user collection and the day count ByRef. Any result other than OK
        ' returns Nothing and opens no window.
        If Form_ActivitiesPrompt.DisplayModal(lzUserIDs, liNDays) <> Windows.Forms.DialogResult.OK Then Return Nothing
        ' With two selected users whose display names are A and B and a count of 30, the title
        ' reads "Activities performed by A, B in the last 30 days". The collection's keys become
        ' the user filter.
        DisplayActivitiesPrompted = DisplayActivitiesSince(DateTime.Today.Subtract(New TimeSpan(liNDays, 0, 0, 0)), _
                                                            "Activities performed by " & _
                                                            lzUserIDs.GetDisplayNames.ToString(", ") & " in the last " & liNDays & " days", _
                                                            lzUserIDs.KeyList)
    End Function

    Public Shared Function DisplayActivitiesSince(ByVal rdtmSinceWhen As DateTime, ByVal rstrTitle As String, ByVal rzUserIDs As Strings) As Form_Activities
        Dim lzUserIDs As Strings
        Dim lzQuery As QueryBlock
        Dim lzQuery_User As QueryCondition
        Dim lzQuery_Date As QueryCondition
        Dim lzQuery_Type As QueryCondition

        ' For a null or empty list, the user condition is IsNoneOf against one fixed text, so
        ' every user whose ID differs from that exact text passes.
        If rzUserIDs Is Nothing OrElse rzUserIDs.Count = 0 Then
            lzQuery_User = New QueryCondition("FLD:A$ACVUSER", QueryCondition.QueryOperator.IsNoneOf, "blah blah blah")
        Else
            ' An entry that is exactly the "ME" token from the callers is replaced with the current
            ' user's object ID, and the other entries are kept as they are.
            lzUserIDs = New Strings
            For Each lstrUserID As String In rzUserIDs
                If lstrUserID = "ME" Then lstrUserID = CimeraGlobal.gzSession.User.ObjectID
                ' AddIfNotPresent removes duplicates, so a list holding both "ME" and the current
                ' user's own ID gives a single entry.
                lzUserIDs.AddIfNotPresent(lstrUserID)
            Next
            lzQuery_User = New QueryCondition("FLD:A$ACVUSER", QueryCondition.QueryOperator.IsAnyOf, lzUserIDs)
        End If

        ' The start time is inclusive and is sent as the text of a local-mode CimeraDateTime.
        lzQuery_Date = New QueryCondition("FLD:A$ACVDATETIME", QueryCondition.QueryOperator.GreaterThanOrEquals, New CimeraDateTime(rdtmSinceWhen, CimeraDateTime.TimeZoneMode.Local).ToString)

        ' Excluding the LoggedOn type code keeps log-on records out of these windows, so they show
        ' only other activity.
        lzQuery_Type = New QueryCondition("FLD:I$ACVTYPE", QueryCondition.QueryOperator.IsNoneOf)
        lzQuery_Type.AddValue(CStr(Activity.ActivityTypeToInteger(Activity.ActivityType.LoggedOn)))

        ' An activity is listed only when the user, date and type conditions all hold.
        lzQuery = New QueryAND(lzQuery_User, lzQuery_Date, lzQuery_Type)
        DisplayActivitiesSince = Display(New TransactionLogQuery(False, lzQuery))
        If DisplayActivitiesSince IsNot Nothing Then
            DisplayActivitiesSince.Text = rstrTitle
        End If
    End Function

    Public Shared Sub DisplayConnections()
        Dim lzQuery As New QueryAND
        ' This selects only LoggedOn records, the reverse of DisplayActivitiesSince. The window
        ' runs 999 days back from the current time, not from midnight.
        Dim lzActivityQuery As New QueryCondition("FLD:I$ACVTYPE", QueryCondition.QueryOperator.Equals)
        lzActivityQuery.AddValue(Activity.ActivityTypeToInteger(Activity.ActivityType.LoggedOn).ToString)
        lzQuery.QueryBlocks.Add(lzActivityQuery)
        Dim lzDateQuery As New QueryCondition("FLD:A$ACVDATETIME", QueryCondition.QueryOperator.GreaterThanOrEquals, (New Common.CimeraDateTime(Now, CimeraDateTime.TimeZoneMode.Local)).Subtract(New TimeSpan(999, 0, 0, 0)).ToString)

        lzQuery.QueryBlocks.Add(lzDateQuery)

        Dim lzActivityQuery_HWM As New TransactionLogQuery(False, lzQuery)
        Dim lzError As New ErrorInfo
        Dim lzHWM As ActivityCollection = Nothing
        Dim liN As Integer
        ' The call fills lzHWM ByRef. Codes from 1 to 4 show the error and the reports still run,
        ' while codes above 4 stop before any report.
        liN = CimeraGlobal.gzSession.QueryTransactionLog(lzActivityQuery_HWM, lzHWM, lzError)
        If liN > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If
        If liN > 4 Then Return
        ' One cache is shared by both reports, so each user's groups are looked up once across
        ' both.
        Dim lzUsers_Groups As New UsersAndTheirGroups
        DisplayConnectionsToTextFile(lzHWM, lzUsers_Groups)
        DisplayConnectionsInAGrid(lzHWM, lzUsers_Groups)
    End Sub
    ''' <summary>
    ''' Adds one row per log-on activity without merging duplicates, unlike the text report. Rows
    ''' sort by the Month, Day and Time columns.
    ''' </summary>
    Private Shared Sub DisplayConnectionsInAGrid(ByVal rzActivities As ActivityCollection, ByVal rzUsers_Groups As UsersAndTheirGroups)
        ' create gride definition
        Dim lstrMonth As String = "Month"
        Dim lstrDay As String = "Day"
        Dim lstrTime As String = "Time"
        Dim lstrUser As String = "User"
        Dim lstrAccessLevel As String = "AccessLevel"
        Dim lstrAdmin As String = "Admin"
        Dim lstrEnabled As String = "Enabled"
        Dim lstrGroups As String = "Groups"
        Dim lzGridDefinition As New Controls.Grid.GridDefinition
        lzGridDefinition.Title = "Connections Report"
        lzGridDefinition.FormTitle = "Connections"
        lzGridDefinition.GridColumns.AddColumn(lstrMonth, "Month").IsSorted = True
        lzGridDefinition.GridColumns.AddColumn(lstrDay, "Day").IsSorted = True
        lzGridDefinition.GridColumns.AddColumn(lstrTime, "Time").IsSorted = True
        lzGridDefinition.GridColumns.AddColumn(lstrUser, "Name")
        lzGridDefinition.GridColumns.AddColumn(lstrAccessLevel, "AccessLevel")
        lzGridDefinition.GridColumns.AddColumn(lstrAdmin, "Is Admin")
        lzGridDefinition.GridColumns.AddColumn(lstrEnabled, "Enabled")
        lzGridDefinition.GridColumns.AddColumn(lstrGroups, "Groups")

        Dim lzGridData As New Controls.Grid.GridDataTable(lzGridDefinition)
        ' The collection is indexed from 1. DoEvents keeps the UI responsive while a long loop
        ' runs.
        For liIndex As Integer = 1 To rzActivities.Count
            Application.DoEvents()
            Dim lzAct As Activity = rzActivities(liIndex)
            ' Users whose object ID starts with "USR:$" are left out of the report.
            If lzAct.UserObjectID.StartsWith("USR:$") Then Continue For
            ' Users flagged IsZalvaRen are skipped unless the database ID contains "ZALVAREN",
            ' compared in upper case.
            If CimeraGlobal.gzSession.Cache.Users(lzAct.UserObjectID).IsZalvaRen Then
                If CimeraGlobal.gzSession.CimeraDb.DBID.ToUpper.IndexOf("ZALVAREN") = -1 Then Continue For
            End If
            Dim lzUser As User = CimeraGlobal.gzSession.Cache.Users(lzAct.UserObjectID)
            Dim lzDataRow As Controls.Grid.GridDataRow = lzGridData.Add
            ' "yyyy MM" gives a four-digit year, a space and a two-digit month, so the text sorts
            ' in date order.
            lzDataRow.AddCell_FromValue(lstrMonth, lzAct.DateTime.ToString("yyyy MM"))
            lzDataRow.AddCell_FromValue(lstrDay, lzAct.DateTime.ToString("dd"))
            lzDataRow.AddCell_FromValue(lstrTime, lzAct.DateTime.ToShortTimeString)
            lzDataRow.AddCell_FromValue(lstrUser, lzUser.DisplayName())
            lzDataRow.AddCell_FromValue(lstrAccessLevel, lzUser.AccessLevel.ToString)
            Dim lstrAdmin_value As String = ""
            ' An admin or system user listed in the row is shown as "Admin".
            If lzUser.IsAdminUser OrElse lzUser.IsSystemUser Then
                lstrAdmin_value = "Admin"
            End If
            lzDataRow.AddCell_FromValue(lstrAdmin, lstrAdmin_value)
            lzDataRow.AddCell_FromValue(lstrEnabled, lzUser.IsEnabled.ToString)
            lzDataRow.AddCell_FromValue(lstrGroups, rzUsers_Groups.GetGroupsForUser(lzUser.ObjectID))
        Next liIndex

        Form_Grid.Display(lzGridData, "Connections")
    End Sub

    ''' <summary>
    ''' Builds a per-month list of distinct user lines. A month's block is written out whenever an
    ''' activity's month differs from the one before it, so blocks follow the collection's order,
    ''' and a month that reappears later starts a new block.
    ''' </summary>
    Private Shared Sub DisplayConnectionsToTextFile(ByVal rzActivities As ActivityCollection, ByVal rzUsers_Groups As UsersAndTheirGroups)
        Dim lzError As New ErrorInfo

        Dim lstrFileText As String = ""
        lstrFileText &= "___________________________________________________________________________" & vbCrLf
        lstrFileText &= " Report showing which Users have logged into Cimera by month" & vbCrLf
        lstrFileText &= "___________________________________________________________________________" & vbCrLf & vbCrLf

        Dim lzUserLines As New Strings
        Dim lstrPrevMonth As String = ""
        For liIndex As Integer = 1 To rzActivities.Count
            Application.DoEvents()
            Dim lzAct As Activity = rzActivities(liIndex)
            Dim lstrMonth As String = lzAct.DateTime.ToString("yyyy MM")
            'if month has changed
            If lstrPrevMonth <> "" AndAlso lstrPrevMonth <> lstrMonth Then
                lzUserLines.Sort()
                lstrFileText &= lzUserLines.ToStringCRLF
                lstrFileText &= vbCrLf & lzUserLines.Count & " Users" & vbCrLf & vbCrLf
                lzUserLines = New Strings
            End If
            If Not lzAct.UserObjectID.StartsWith("USR:$") Then
                ' Same rule as the grid: users flagged IsZalvaRen appear only when the database ID
                ' contains "ZALVAREN", in any case.
                If Not CimeraGlobal.gzSession.Cache.Users(lzAct.UserObjectID).IsZalvaRen OrElse CimeraGlobal.gzSession.CimeraDb.DBID.ToUpper.Contains("ZALVAREN") Then
                    Dim lzUser As User = CimeraGlobal.gzSession.Cache.Users(lzAct.UserObjectID)
                    ' Every line in a block starts with the same month, so sorting orders the
                    ' block by user text. A user who logs on three times in one month yields
                    ' identical lines, which AddIfNotPresent keeps once, and "N Users" counts
                    ' those distinct lines.
                    Dim lstrUserLine As String = lzAct.DateTime.ToString("yyyy MM") & vbTab & CimeraGlobal.gzSession.Cache.ToString(lzUser.ObjectID)
                    If Not lzUser.IsEnabled Then lstrUserLine &= vbTab & " (Disabled) "
                    If lzUser.AccessLevel <> User.eAccessLevel.FullAccess Then
                        lstrUserLine &= vbTab & lzUser.AccessLevel.ToString & "  user "
                    End If
                    lstrUserLine = lstrUserLine & vbTab & vbTab & rzUsers_Groups.GetGroupsForUser(lzUser.ObjectID)
                    lzUserLines.AddIfNotPresent(lstrUserLine)
                End If
            End If
            ' This updates even for skipped users, so their activities can still end a month's
            ' block.
            lstrPrevMonth = lstrMonth
        Next liIndex
        ' Writes out the last month. With an empty collection, the report holds only the header
        ' and "0 Users".
        lzUserLines.Sort()
        lstrFileText &= lzUserLines.ToStringCRLF
        lstrFileText &= vbCrLf & lzUserLines.Count & " Users" & vbCrLf & vbCrLf

        ' The text goes to a temporary .txt file, which is then opened.
        CimeraCommonFunctions.CimeraOpenFile(FileOperations.String_To_Tempfile(lstrFileText, "Cimera", "Cimera Connections Report", "txt"))
    End Sub
    ''' <summary>
    ''' Maps a user's object ID to that user's group names joined with ", ", and fills entries on
    ''' first request.
    ''' </summary>
    Private Class UsersAndTheirGroups

        Private zUserGroups As StringCollection
        Public Sub New()
            zUserGroups = New StringCollection
        End Sub
        Public Function GetGroupsForUser(ByVal rstrUserID As String) As String
            ' A cache hit returns at once and avoids a second session call.
            If zUserGroups.Exists(rstrUserID) Then
                Return zUserGroups(rstrUserID)
            End If
            AddGroupsForUserToTheList(rstrUserID)
            Return zUserGroups(rstrUserID)
        End Function
        Public Sub AddGroupsForUserToTheList(ByVal rstrUserID As String)
            Dim lzGroups As GroupCollection = Nothing
            Dim lzError As New ErrorInfo

            ' The session fills lzGroups ByRef. The same error rule applies: a code above 0 shows
            ' the error, and a code above 4 leaves without adding an entry.
            Dim liN As Integer = CimeraGlobal.gzSession.GetGroupsMemberHasRoleOn(rstrUserID, lzGroups, lzError)
            If liN > 0 Then Form_ErrorDisplay.Display(lzError)
            If liN > 4 Then Exit Sub
            ' The joined names are the value and the user ID is the key.
            zUserGroups.Add(lzGroups.GetGroupNames.ToString(", "), rstrUserID)

        End Sub


    End Class
    Public Shared Function Display(ByVal rzQuery As ZalvaRen.Cimera.Common.TransactionLogQuery) As ZalvaRen.Cimera.Controls.Form_Activities
        Dim lzActivities As ZalvaRen.Cimera.Common.ActivityCollection = Nothing
        Dim lzError As New ZalvaRen.Cimera.Common.ErrorInfo
        Dim liN As Integer = CimeraGlobal.gzSession.QueryTransactionLog(rzQuery, lzActivities, lzError)
        If liN > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If
        If liN > 4 Then Return Nothing
        Dim lzForm As New ZalvaRen.Cimera.Controls.Form_Activities
        ' The window is filled before Show so that it first appears with its data already loaded.
        lzForm.Initialize(lzActivities)
        lzForm.Show()
        Return lzForm
    End Function

#End Region
'==========================================================================================
'==========================================================================================
#Region " Instance-Specific "

    ''' <summary>
    ''' Restores the saved position and size, then creates the list view. It attaches the context
    ''' menu and registers the view with ActivitiesListControl before loading, so the loaded rows
    ''' use that setup. The argument is not reassigned despite ByRef.
    ''' </summary>
    Public Sub Initialize(ByRef rzActivities As ActivityCollection)
        Me.LoadLocationAndSize()

        lvwActivities = New Controls.ActivitiesListView
        Me.lvwActivities.ContextMenuStrip = Me.ActivitiesContextMenu

        Me.ActivitiesListControl.Initialise(Me.lvwActivities, False)

        Me.lvwActivities.Load(rzActivities)

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ' Any failure while closing is wrapped as CIM001 and shown instead of being raised.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

#End Region

End Class
