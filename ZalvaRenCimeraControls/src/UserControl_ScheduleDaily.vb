' Edits a daily schedule made of seven day-of-week check boxes, a start time, an end time and a
' minutes count. The Value property converts in both directions between these controls and a
' CalendarEntry_Daily. ReadOnly locks every input and hides the two preset buttons. The preset
' button handlers send any exception to the shared error display instead of letting it escape the
' click.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_ScheduleDaily

    Private mblnReadOnly As Boolean

    Public Sub New()
        InitializeComponent()
        Initialise()
    End Sub

    Private Sub Initialise()
        ' Minutes starts at zero until Value is assigned.
        NumberOfMinutes.Value = 0
    End Sub

    Private Sub cmdAll_Click(sender As Object, e As EventArgs) Handles cmdAll.Click
        Try
            chkMonday.Checked = True
            chkTuesday.Checked = True
            chkWednesday.Checked = True
            chkThursday.Checked = True
            chkFriday.Checked = True
            chkSaturday.Checked = True
            chkSunday.Checked = True
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdWeekdays_Click(sender As Object, e As EventArgs) Handles cmdWeekdays.Click
        Try
            chkMonday.Checked = True
            chkTuesday.Checked = True
            chkWednesday.Checked = True
            chkThursday.Checked = True
            chkFriday.Checked = True
            ' Saturday and Sunday are cleared explicitly, so clicking Weekdays after All leaves
            ' only Monday to Friday checked.
            chkSaturday.Checked = False
            chkSunday.Checked = False
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Public Property [ReadOnly] As Boolean
        Get
            Return mblnReadOnly
        End Get
        Set(value As Boolean)
            mblnReadOnly = value

            chkSunday.ReadOnly = value
            chkMonday.ReadOnly = value
            chkTuesday.ReadOnly = value
            chkWednesday.ReadOnly = value
            chkThursday.ReadOnly = value
            chkFriday.ReadOnly = value
            chkSaturday.ReadOnly = value
            TimeStart.ReadOnly = value
            TimeEnd.ReadOnly = value
            NumberOfMinutes.ReadOnly = value
            ' Hiding the presets in read-only mode removes the only other path in this control
            ' that changes the day boxes.
            cmdAll.Visible = Not value
            cmdWeekdays.Visible = Not value

        End Set
    End Property

    Public Property Value As CalendarEntry_Daily
        Get
            ' Each read builds a fresh entry from the current control state. CInt rounds a
            ' fractional minutes value to the nearest integer, with ties going to the even number.
            Return New CalendarEntry_Daily With {
                .RunSunday = chkSunday.Checked,
                .RunMonday = chkMonday.Checked,
                .RunTuesday = chkTuesday.Checked,
                .RunWednesday = chkWednesday.Checked,
                .RunThursday = chkThursday.Checked,
                .RunFriday = chkFriday.Checked,
                .RunSaturday = chkSaturday.Checked,
                .StartTime = New CimeraTime(CDate(TimeStart.Value)),
                .EndTime = New CimeraTime(CDate(TimeEnd.Value)),
                .Minutes = CInt(NumberOfMinutes.Value)
                }
        End Get
        Set(value As CalendarEntry_Daily)
            ' The value must not be Nothing, because its members are read directly. Times are
            ' written back as the text from CimeraTime.ToString.
            chkSunday.Checked = value.RunSunday
            chkMonday.Checked = value.RunMonday
            chkTuesday.Checked = value.RunTuesday
            chkWednesday.Checked = value.RunWednesday
            chkThursday.Checked = value.RunThursday
            chkFriday.Checked = value.RunFriday
            chkSaturday.Checked = value.RunSaturday
            TimeStart.Value = value.StartTime.ToString
            TimeEnd.Value = value.EndTime.ToString
            NumberOfMinutes.Value = value.Minutes
        End Set
    End Property

End Class
