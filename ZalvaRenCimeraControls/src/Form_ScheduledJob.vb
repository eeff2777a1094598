Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Creates, displays and updates a job of the scheduler: the plug-in class it runs with its
''' parameters, whether it is enabled, and its daily schedule (weekdays, start and end time and
''' the minutes between runs).
''' </summary>
Public Class Form_ScheduledJob

    Private mzJob As ScheduledJob
    Private meMode As Mode
    Private mblnSaved As Boolean = False
    Private mstrJobPostInitialise As String

    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum

    ''' <summary>
    ''' Jobs are read from the server; an ID that cannot be read shows the error and returns Nothing.
    ''' In eAdd mode the ID is not used.
    ''' </summary>
    Public Shared Function Display(ByVal rstrJobObjID As String, ByVal reMode As Mode) As Form_ScheduledJob
        Dim lzJob As ScheduledJob = Nothing

        If reMode <> Mode.eAdd Then
            Dim lzError As New ErrorInfo
            Dim lintRC As Integer = gzSession.GetScheduledJob(rstrJobObjID, lzJob, lzError)
            If lintRC > 0 Then Form_ErrorDisplay.Display(lzError)
            If lintRC > 4 OrElse lzJob Is Nothing Then Return Nothing
        End If

        Dim frm As New Form_ScheduledJob
        frm.Initialise(lzJob, reMode)
        frm.Show()
        If reMode = Mode.eDisplay Then frm.cmdCancel.Focus() Else frm.txtName.Focus()
        Return frm
    End Function

    Private Sub Initialise(ByVal rzJob As ScheduledJob, ByVal reMode As Mode)
        LoadLocationAndSize()
        meMode = reMode
        mzJob = rzJob

        txtName.MaxLength = CacheObject.MaxNameLength
        txtDescription.MaxLength = CacheObject.MaxDescriptionLength

        If rzJob Is Nothing Then
            ' A new job runs once a day at the start time, every weekday, until it is enabled.
            Dim lzSchedule As New CalendarEntry_Daily With {.RunMonday = True, .RunTuesday = True, .RunWednesday = True,
                                                            .RunThursday = True, .RunFriday = True,
                                                            .StartTime = New CimeraTime("00:00")}
            rzJob = New ScheduledJob("", "", "", "", "", ScheduledJob.JobStatus.Disabled, lzSchedule, 0)
        End If

        txtObjID.Text = rzJob.ObjectID
        txtName.Text = rzJob.Name
        txtDescription.Text = rzJob.Description
        txtJobClass.Text = rzJob.JobClass
        txtParameters.Text = rzJob.Parameters
        chkEnabled.Checked = (rzJob.Status = ScheduledJob.JobStatus.Enabled)
        With rzJob.Schedule
            chkSunday.Checked = .RunSunday
            chkMonday.Checked = .RunMonday
            chkTuesday.Checked = .RunTuesday
            chkWednesday.Checked = .RunWednesday
            chkThursday.Checked = .RunThursday
            chkFriday.Checked = .RunFriday
            chkSaturday.Checked = .RunSaturday
            txtStartTime.Text = .StartTime.ShortTime
            txtEndTime.Text = .EndTime.ShortTime
            numMinutes.Value = Math.Max(0, .Minutes)
        End With

        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Create Scheduled Job"
            Case Mode.eDisplay
                Me.Text = "Display Scheduled Job " & rzJob.Name
            Case Mode.eUpdate
                Me.Text = "Update Scheduled Job " & rzJob.Name
        End Select

        txtObjID.ReadOnly = True
        If meMode = Mode.eDisplay Then
            For Each lzControl As Control In Me.Controls
                If TypeOf lzControl Is TextBox Then CType(lzControl, TextBox).ReadOnly = True
                If TypeOf lzControl Is CheckBox OrElse TypeOf lzControl Is NumericUpDown Then lzControl.Enabled = False
            Next
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            cmdUpdateMode.Visible = gzSession.User.IsAdministrator
        Else
            cmdOK.Text = If(meMode = Mode.eAdd, "Cre&ate", "&Update")
            cmdUpdateMode.Visible = False
        End If

        mstrJobPostInitialise = GetJobFromScreen().SerializeObject.ToString
    End Sub

    Private Function GetJobFromScreen() As ScheduledJob
        ' The repeat is read from what was typed, within the box's limits: Mono's NumericUpDown may not have taken it into Value yet.
        Dim lzSchedule As New CalendarEntry_Daily With {
            .RunSunday = chkSunday.Checked, .RunMonday = chkMonday.Checked, .RunTuesday = chkTuesday.Checked,
            .RunWednesday = chkWednesday.Checked, .RunThursday = chkThursday.Checked, .RunFriday = chkFriday.Checked,
            .RunSaturday = chkSaturday.Checked,
            .StartTime = New CimeraTime(txtStartTime.Text), .EndTime = New CimeraTime(txtEndTime.Text),
            .Minutes = CInt(Math.Min(numMinutes.Maximum, Math.Max(numMinutes.Minimum, Val(numMinutes.Text))))}
        Return New ScheduledJob(If(mzJob Is Nothing, "", mzJob.ObjectID), txtName.Text.Trim, txtDescription.Text.Trim,
                                txtJobClass.Text.Trim, txtParameters.Text.Trim,
                                If(chkEnabled.Checked, ScheduledJob.JobStatus.Enabled, ScheduledJob.JobStatus.Disabled),
                                lzSchedule, If(mzJob Is Nothing, 0, mzJob.UpdateLevel))
    End Function

    ''' <summary>
    ''' Shows the first problem on the screen and returns False, or True when the job may be sent.
    ''' </summary>
    Private Function ValidateScreen() As Boolean
        If Not ValidateNameOnScreen(ErrorProvider1, txtName, txtName.Text.Trim) Then Return False
        If txtJobClass.Text.Trim = "" Then
            ErrorProvider1.SetError(txtJobClass, "The class the job runs is required.")
            Return False
        End If
        For Each lzTime As TextBox In New TextBox() {txtStartTime, txtEndTime}
            Try
                Dim lzParsed As New CimeraTime(lzTime.Text)
            Catch ex As FormatException
                ErrorProvider1.SetError(lzTime, "A time is written hh:mm, e.g. 09:30.")
                Return False
            End Try
        Next
        If txtStartTime.Text.Trim = "" Then
            ErrorProvider1.SetError(txtStartTime, "A start time is required.")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 when saved (results 1 to 4 are shown first), 8 when nothing was sent, or the
    ''' result itself above 4.
    ''' </summary>
    Private Function SaveChanges() As Integer
        If Not ValidateScreen() Then Return 8
        Dim lzJob As ScheduledJob = GetJobFromScreen()
        If meMode = Mode.eUpdate AndAlso lzJob.SerializeObject.ToString = mstrJobPostInitialise Then
            MsgBox("No changes made!")
            Return 8
        End If

        Dim lzError As New ErrorInfo
        Dim lintRC As Integer
        If meMode = Mode.eAdd Then
            lintRC = gzSession.CreateScheduledJob(lzJob, Nothing, lzError)
        Else
            lintRC = gzSession.UpdateScheduledJob(lzJob, Nothing, lzError)
        End If
        lintRC = ShowSaveResult(lintRC, lzError, "Job Scheduler", "Job", lzJob.Name, meMode <> Mode.eAdd, lzJob.ObjectID)
        mblnSaved = (lintRC = 0)
        Return lintRC
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveChangesAndClose(Me, AddressOf SaveChanges)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RunShowingError(AddressOf Me.Close)
    End Sub

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateMode.Click
        Try
            Me.Close()
            Display(mzJob.ObjectID, Mode.eUpdate)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        AskSaveChangesOnClosing(Me, meMode = Mode.eDisplay OrElse mblnSaved, AddressOf IsScreenChanged, AddressOf SaveChanges, e)
    End Sub

    ''' <summary>
    ''' A time still being typed cannot be compared; it counts as a change.
    ''' </summary>
    Private Function IsScreenChanged() As Boolean
        Try
            Return GetJobFromScreen().SerializeObject.ToString <> mstrJobPostInitialise
        Catch ex As FormatException
            Return True
        End Try
    End Function

End Class
