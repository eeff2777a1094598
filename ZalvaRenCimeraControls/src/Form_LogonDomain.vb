Imports ZalvaRen.Cimera.Common

''' <summary>
''' Sign-in dialog. Signing in goes through CimeraGlobal.gzSession and may finish before the form is
''' ever shown.
''' </summary>
Public Class Form_LogonDomain

    Private mstrDBID As string
    Private mstrUserid As String
    Private mstrPassword As String
    Private mstrLocalCacheDir As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Tries an automatic sign-in first and shows the dialog only if that leaves the session logged
    ''' out. Abort is returned for any code above 8.
    ''' </summary>
    Public Shared Function DisplayModal(rzCommSettings As Common.CimeraSettings, rzCommandLineParms As CommandLineParameters) As DialogResult
        Dim lintRC As Integer

        Using lzForm As New Form_LogonDomain()
            lzForm.Initialise(rzCommSettings, rzCommandLineParms)

            If rzCommandLineParms.AllLogInParms Then 'Logon with the parameters supplied on the command line
                lintRC = lzForm.Logon(rzCommandLineParms.UserID, rzCommandLineParms.Password, True)
            ElseIf (ModifierKeys And Keys.Shift) = 0 Then 'shift key used to go directly to manual selection
                lintRC = lzForm.Logon("", "", True)
            End If
            
            If lintRC > 8 Then
                Return DialogResult.Abort
            ElseIf CimeraGlobal.gzSession.IsLoggedIn Then
                Return DialogResult.OK
            Else
                'Show the form only if not automatic one-click start
                'First, select the input control (once shown: showing and hiding it first leaves it disabled under Mono)
                AddHandler lzForm.Shown, Sub() lzForm.SetFocus()

                Return lzForm.ShowDialog()
            End If
        End Using
    End Function

    Public Sub Initialise(rzCommSettings As Common.CimeraSettings, rzCommandLineParameters As CommandLineParameters)
        cmdChangeServer.Enabled = CimeraGlobal.gblnAllowCommSettingsChange
        ' Stays disabled until both fields hold non-blank text. The user id is filled in below, so
        ' usually only the password is missing.
        cmdLogon.Enabled = False
        txtUserid.Text = Environment.UserName
        mstrLocalCacheDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ZalvaRen\Cimera"
        
        ' A missing Mode setting counts as LOCAL.
        If rzCommSettings.GetString("Mode", "LOCAL") = "LOCAL" Then
            txtServer.Text = "Single-user mode with local database"
        Else
            txtServer.Text = "Server: " & rzCommSettings.GetString("DMServer", "*unknown*")
        End If
    End Sub

#Region "Event Handlers"

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtUserid_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) _
            Handles txtUserid.KeyUp
        Try
            SetLogonButtonStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtPassword_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) _
            Handles txtPassword.KeyUp
        Try
            SetLogonButtonStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Whitespace-only text counts as empty, but Logon still receives the untrimmed text.
    ''' </summary>
    Private Sub SetLogonButtonStatus()
        If txtUserid.Text.Trim <> "" AndAlso txtPassword.Text.Trim <> "" Then
            cmdLogon.Enabled = True
        Else
            cmdLogon.Enabled = False
        End If
    End Sub

    Private Sub cmdLogon_Click(sender As System.Object, e As System.EventArgs) Handles cmdLogon.Click
        Try
            Dim rzErrorInfo = New Common.ErrorInfo
            Dim i As Integer = Logon(txtUserid.Text, txtPassword.Text, False)

            ' Above 8 the dialog closes with Abort, 5 to 8 keeps it open for another try, and 4 or
            ' less closes with OK.
            If i > 8 Then
                DialogResult = DialogResult.Abort
            End If
            
            If i > 4 Then
                'Advise if anything else went wrong
                txtPassword.Text = "" 'Give the user another chance
            Else
                DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 on success and above 4 on failure. Above 8 means the dialog should abort; 12 is
    ''' used when no database is usable or selection is cancelled.
    ''' </summary>
    Private Function Logon(rstrUserid As String, rstrPassword As String, rblnSuppressCredentialsError As Boolean) As Integer
        'This functions logs the user in to a database.  In theory, only data entry users will run from here.  All others
        'will run the shortcuts from the windows icons.  If a data entry user chooses to use these icons, the settings for
        'DBID will be different from what they expect, and when the user logs in, their preferences will be not be as they
        'expect.
        Dim rzErrorInfo = New Common.ErrorInfo
        Dim i As Integer, rzDBList As Common.CimeraDbCollection = Nothing, rzDB As Common.CimeraDb = Nothing


        i = CimeraGlobal.gzSession.LogonDomain(rstrUserid, rstrPassword, rzErrorInfo)

        If rzErrorInfo.RC > 0 Then
            ' A CIU280E error with reason 1 is hidden only when suppressing. Every other error is
            ' shown.
            If Not rblnSuppressCredentialsError OrElse (rzErrorInfo.Errors.GetLastError.MessageID <> "CIU280E" OrElse rzErrorInfo.Errors.GetLastError.Reason <> 1) Then
                Form_ErrorDisplay.Display(rzErrorInfo)
            End If
            ' Codes of 4 or less are warnings, so the database list is still fetched.
            If i > 4 Then
                Return i
            End If
        End If

        'Get the list of databases  This returns databases where the user has a DBO
        i = CimeraGlobal.gzSession.GetDBList(rzDBList, CimeraGlobal.gzSession.AuthenticatedUser, rzErrorInfo)
        If i > 0 Then
            Form_ErrorDisplay.Display(rzErrorInfo)
        End If

        If rzDBList.Count = 0 Then
            'Problem; the user isn't attached to any db's
            Form_ErrorDisplay.Display(CimeraGUIError.CIG065(CimeraGlobal.gzSession.AuthenticatedUser))
            DialogResult = Windows.Forms.DialogResult.Abort
            Return 12
        End If

        'If there's only 1 database, it's not the default, and it's not set, set it.
        If rzDBList.Count = 1 Then rzDB = rzDBList(1)

        Do While Not CimeraGlobal.gzSession.IsLoggedIn
            If rzDB Is Nothing Then
                'Get the DBID from the list, defaulting to the first DB the user is attached to
                If Form_SelectDB.DisplayModal(rzDBList, rzDB) <> DialogResult.OK Then Return 12
            End If

            'Logon to the database.
            rzErrorInfo = New Common.ErrorInfo

            'Key is INMEMORY because we don't know the user yet (we don't know what profile and CimeraInMemory they want).
            'Once the logon is complete, the profile and CimeraInMemory are set, so we subsequently use the actual key
            i = CimeraGlobal.gzSession.LogonAuthenticatedUser(rzDB.DBID, "INMEMORY", rzErrorInfo)

            ' A failure of 5 to 8 ends the sign-in only when there is a single database. Otherwise
            ' the user picks again.
            If i > 0 Then
                Form_ErrorDisplay.Display(rzErrorInfo)
                If i > 8 Then
                    Return i
                ElseIf i > 4 Then
                    If rzDBList.Count = 1 Then Return i
                End If
            End If

            If Not CimeraGlobal.gzSession.IsLoggedIn Then  'If there's more than one db available, select it again
                rzDB = Nothing
            End If
        Loop

        ' Reached only once logged in, so rzDB is set. The version is stored per database, e.g.
        ' under "DB1/AppVersion" for DBID DB1.
        CimeraGlobal.gzSettings.SetString("DBID", rzDB.DBID)
        CimeraGlobal.gzSettings.SetString(String.Format("{0}/AppVersion", rzDB.DBID), Application.ProductVersion)
        rzErrorInfo = New Common.ErrorInfo
        ' A save failure is shown but does not fail the sign-in.
        i = CimeraGlobal.gzSettings.SaveSettings(rzErrorInfo)
        If i > 0 Then
            Form_ErrorDisplay.Display(rzErrorInfo)
        End If

        Return 0  'Success!
    End Function

    Private Sub cmdChangeServer_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeServer.Click
        Try
            If CimeraGlobal.gzSession.IsConnected Then CimeraGlobal.gzSession.Disconnect()
            ' OK here does not mean signed in, because the session has just been disconnected.
            DialogResult = DialogResult.OK 'We need a restart now
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region "Functions"

    Private Sub SetFocus()
        'Sets the focus to the first control that is enabled and has no content.  The control needs
        'to be enabled here, so that it can take the focus
        If txtUserid.Text = "" Then
            txtUserid.Focus()
        ElseIf txtPassword.Text = "" Then
            txtPassword.Focus()
        Else
            cmdLogon.Focus()
        End If
    End Sub

#End Region

End Class
