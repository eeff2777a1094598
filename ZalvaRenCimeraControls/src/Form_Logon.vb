Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.Utilities
Public Class Form_Logon
    Inherits CimeraForm

    Dim mstrDBID As String
    Dim mstrUserid As String
    Dim mstrPassword As String

    Public Sub New()
        InitializeComponent()
    End Sub

#Disable Warning BC40000 ' Type or member is obsolete

    Public Shared Function DisplayModal(rzCommSettings As CimeraSettings, rzCommandLineParms As CommandLineParameters) As DialogResult
        Using frm As New Form_Logon
            frm.Initialise(rzCommSettings, rzCommandLineParms)
            'If all parameters have been specified on the command line then no need to show the UI.
            If rzCommandLineParms.AllLogInParms = True Then
                Dim zErr As New ErrorInfo
                Dim lngReturn As Integer
                lngReturn = frm.Logon(rzCommandLineParms.DBID, rzCommandLineParms.UserID, rzCommandLineParms.Password, zErr)
                If lngReturn > 0 Then
                    'We have a problem. Probably with the password
                    Form_ErrorDisplay.Display(zErr)   'Particularly want to display a bad password
                    ' As in the dialog path, codes 1 to 4 are shown but still count as a
                    ' successful sign-in. Only codes above 4 abort.
                    If lngReturn > 4 Then
                        Return DialogResult.Abort
                    End If
                End If
                'Successful logon!!
                Return DialogResult.OK
            Else
                'Display modally
                ' Focus is set once the dialog shows (showing and hiding it first leaves it disabled under Mono).
                AddHandler frm.Shown, Sub() frm.SetFocus()
                Return frm.ShowDialog
            End If
        End Using
    End Function
#Enable Warning BC40000 ' Type or member is obsolete

    Public Sub Initialise(rzCommSettings As CimeraSettings, rzCommandLineParameters As CommandLineParameters)
        cmdChangeServer.Enabled = gblnAllowCommSettingsChange
        cmdLogon.Enabled = False            'Set to off until we've checked that valid userid and password have been entered

        'Default to Windows userid
        txtUserid.Text = Environment.UserName
        If rzCommSettings.GetString("Mode", "LOCAL") = "LOCAL" Then
            txtServer.Text = "Single-user mode with local database"
        Else
            txtServer.Text = "Server: " & rzCommSettings.GetString("DMServer", "*unknown*")
        End If
        'Add the db names
        RefreshDBList()
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try
    End Sub

    Private Sub txtUserid_KeyUp(sender As Object, e As KeyEventArgs) Handles txtUserid.KeyUp
        Try
            SetLogonButtonStatus()
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try
    End Sub

    Private Sub txtPassword_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyUp
        Try
            SetLogonButtonStatus()
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try

    End Sub
    Private Sub SetLogonButtonStatus()
        ' Needs a selected database and a userid and password that are not blank after trimming.
        ' It is re-evaluated only from the two key-up handlers.
        If cboDBs.SelectedItem IsNot Nothing AndAlso txtUserid.Text.Trim <> "" AndAlso txtPassword.Text.Trim <> "" Then
            cmdLogon.Enabled = True
        Else
            cmdLogon.Enabled = False
        End If
    End Sub
    Private Sub cmdLogon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogon.Click
        Try
            Dim lngReturn As Integer
            Dim zDb As CimeraDb
            zDb = CType(cboDBs.SelectedItem.DataValue, CimeraDb)
            Dim zErr As New ErrorInfo
            ' Try Logon
            zErr = New ErrorInfo
            lngReturn = Logon(zDb.DBID, txtUserid.Text, txtPassword.Text, zErr)
            If lngReturn > 0 Then
                'We have a problem. Probably with the password
                Form_ErrorDisplay.Display(zErr)   'Particularly want to display a bad password
                ' Return codes above 4 are failures: the dialog stays open with the password
                ' cleared. Codes 1 to 4 show the error but fall through and sign in as success.
                If lngReturn > 4 Then
                    txtPassword.Text = ""
                    Return
                End If
            End If
            ' Successful Login

            'Save the DBID and userid for the login with this db
            gzSettings.SetString("DBID", zDb.DBID)
            ' The userid is stored per database under "<DBID>/Userid", so DBID "SALES" gives
            ' "SALES/Userid". cboDBs_ValueChanged reads it back using the display text, which is
            ' the DBID.
            gzSettings.SetString(String.Format("{0}/Userid", zDb.DBID), txtUserid.Text)
            zErr = New ErrorInfo
            ' A failed save is only reported. The sign-in has already succeeded and the dialog
            ' still closes with OK.
            lngReturn = gzSettings.SaveSettings(zErr)
            If lngReturn > 0 Then
                Form_ErrorDisplay.Display(zErr)
            End If

            ' DialogResult is set before Close so ShowDialog returns OK. Closing via Cancel
            ' returns the button's Cancel result.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try
    End Sub
    Private Function Logon(rstrDBID As String, rstrUserid As String, rstrPassword As String, ByRef rzErr As ErrorInfo) As Integer

        Return gzSession.Logon(rstrDBID, rstrUserid, rstrPassword, "INMEMORY", rzErr)

    End Function

    Private Sub cmdChangeServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeServer.Click
        Try

            If gzSession.IsConnected Then
                gzSession.Disconnect()
            End If

            ' This closes the dialog with OK although no sign-in happened, and leaves the session
            ' disconnected.
            Me.DialogResult = DialogResult.OK
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try
    End Sub

    Private Sub RefreshDBList()
        cboDBs.Items.Clear()

        Dim zErr As New ErrorInfo
        Dim zDbCollection As CimeraDbCollection = Nothing
        ' A result of 4 or below counts as usable. Otherwise the list stays empty, no database can
        ' be selected, and logon stays disabled.
        If gzSession.GetDBList(zDbCollection, "", zErr) <= 4 Then
            cboDBs.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
            Dim zItem As Infragistics.Win.ValueListItem = Nothing
            For Each zDb As CimeraDb In zDbCollection
                Dim z As New Infragistics.Win.ValueListItem
                z.DataValue = zDb
                z.DisplayText = zDb.DBID
                cboDBs.Items.Add(z)
                ' Preselects the database used at the last successful sign-in. If none matches,
                ' the first item is selected.
                If zDb.DBID = gzSettings.GetString("DBID", "") Then
                    zItem = z
                End If
            Next

            If zItem Is Nothing Then
                'No initial selection so select the first item if there is one
                If cboDBs.Items.Count > 0 Then cboDBs.SelectedItem = cboDBs.Items.Item(0)
            Else
                'We've found an item previously picked as a default
                cboDBs.SelectedItem = zItem
            End If
        End If

    End Sub
    Private Sub SetFocus()
        ' Focus goes to the first empty field, otherwise to the logon button.
        If txtUserid.Text = "" Then
            txtUserid.Focus()
        ElseIf txtPassword.Text = "" Then
            txtPassword.Focus()
        Else
            cmdLogon.Focus()
        End If
    End Sub

    Private Sub cboDBs_ValueChanged(sender As Object, e As EventArgs) Handles cboDBs.ValueChanged
        Try
            ' Each database remembers its own userid. The Windows user name is used when none is
            ' stored.
            txtUserid.Text = gzSettings.GetString(cboDBs.Text & "/Userid", "")
            If txtUserid.Text = "" Then
                'Default to Windows logon
                txtUserid.Text = Environment.UserName
            End If
        Catch excep As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(excep))
        End Try

    End Sub
End Class
