''' <summary>
''' Shows a dashboard in a non-modal window. Display builds the form and runs Initialise, which
''' sizes it, restores its saved position, sets the caption and passes the dashboard to
''' Dashboard.Initialise. If that call sets the ByRef cancel flag, the form is disposed and not
''' shown.
''' </summary>
Public Class Form_Dashboard
    '********************************************************************************************************
    ' Name                   : Form_Dashboard 
    ' Purpose                : To show a dashboard report
    '********************************************************************************************************
    Inherits CimeraForm

    Public Shared Function Display(ByVal rzDashboard As ZalvaRen.Cimera.Common.Dashboard) As Form_Dashboard

        Dim f As New Form_Dashboard
        Dim blnUserCancelled As Boolean = False

        f.Initialise(rzDashboard, blnUserCancelled)
        ' Callers get Nothing on cancel and must check for it.
        If blnUserCancelled Then
            f.Dispose()
            Return Nothing
        Else
            f.Show()
            Return f
        End If

    End Function

    Private Sub Initialise(ByVal rzDashboard As ZalvaRen.Cimera.Common.Dashboard, ByRef rblnUserCancelled As Boolean)

        'Size the form 
        Me.Width = CInt(Screen.PrimaryScreen.WorkingArea.Width * 0.8)
        ' A 1920x1040 working area gives an 80% size of 1536x832.
        Me.Height = CInt(Screen.PrimaryScreen.WorkingArea.Height * 0.8)

        'Set the form's position from the last saved position
        LoadPosition("DASHBOARD_" & rzDashboard.ObjectID)

        'Set the form caption
        Me.Text = rzDashboard.PublishingOptions.Name

        ' The cancel flag is passed on by reference, so Display sees what this call sets.
        Dashboard.Initialise(rzDashboard, rblnUserCancelled)

    End Sub

End Class
