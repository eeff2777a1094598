Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Edits the server settings of the client communication settings (CimeraClientComm.config) and
''' connects with them. OK is returned only once the session is connected.
''' </summary>
Public Class Form_ServerSettings
    Inherits CimeraForm

    ''' <summary>
    ''' Filled from DisplayModal. cmdConnect_Click writes to it only when settings may be changed,
    ''' then passes it to gzSession.Connect.
    ''' </summary>
    Private mzCommSettings As CimeraSettings

    ''' <summary>
    ''' The form is disposed as soon as ShowDialog returns. The caller gets only the result, plus
    ''' whatever values were written into the settings object it passed.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rzCommSettings As CimeraSettings) As DialogResult
        Using frm As New Form_ServerSettings
            frm.Initialise(rzCommSettings)
            Return frm.ShowDialog()
        End Using
    End Function

    Private Sub Initialise(ByVal rzCommSettings As CimeraSettings)
        mzCommSettings = rzCommSettings

        ' Local mode needs the server library beside the program.
        optLocal.Enabled = gzSession.SupportsMode(Session.eSupportedModes.Local)
        ' Only the exact string "LOCAL" selects local mode, and a missing key counts as "LOCAL".
        ' Any other value, or local mode not being supported, selects server mode. For example,
        ' "LOCAL" with local unsupported checks optServer.
        If rzCommSettings.GetString("Mode", "LOCAL") = "LOCAL" AndAlso optLocal.Enabled Then
            optLocal.Checked = True
        Else
            optServer.Checked = True
        End If

        txtUpdateServer.Text = rzCommSettings.GetString("DMServer", "")
        ' Each port falls back to its constant when its key is missing. The server names fall back
        ' to blank.
        txtUpdatePort.Value = rzCommSettings.GetInteger("DMServerPort", gcintUpdateServerPort)
        txtQueryServer.Text = rzCommSettings.GetString("QueryServer", "")
        txtQueryPort.Value = rzCommSettings.GetInteger("QueryServerPort", gcintQueryServerPort)
        txtIndexServer.Text = rzCommSettings.GetString("IndexQueryServer", "")
        txtIndexPort.Value = rzCommSettings.GetInteger("IndexQueryServerPort", gcintIndexQueryServerPort)
        txtReportingServer.Text = rzCommSettings.GetString("ReportingServer", "")
        txtReportingPort.Value = rzCommSettings.GetInteger("ReportingServerPort", gcintReportingServerPort)

        ' Settings read from the application folder may be used but not changed.
        grpMode.Enabled = gblnAllowCommSettingsChange
        grpServers.Enabled = gblnAllowCommSettingsChange
        ' This must run after the radio buttons are set, because it narrows the line above by
        ' mode. With local mode checked, the server fields are disabled even when changes are
        ' allowed.
        SetServerFieldsStatus()
    End Sub

    ''' <summary>
    ''' The server boxes can be edited only when settings may be changed and server mode is chosen.
    ''' </summary>
    Private Sub SetServerFieldsStatus()
        grpServers.Enabled = gblnAllowCommSettingsChange AndAlso optServer.Checked
    End Sub

    ''' <summary>
    ''' One handler serves both buttons. A switch fires it for each button, and it simply recomputes
    ''' from the current state each time.
    ''' </summary>
    Private Sub optServer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optServer.CheckedChanged, optLocal.CheckedChanged
        Try
            SetServerFieldsStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Only empty boxes are filled, so names typed earlier are kept. For example, "srv1" typed here
    ''' with a blank query box puts "srv1" there, and a reporting box holding "rep" keeps "rep".
    ''' </summary>
    Private Sub txtUpdateServer_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtUpdateServer.Leave
        ' The other servers default to the update server's machine.
        For Each lzBox As TextBox In New TextBox() {txtQueryServer, txtIndexServer, txtReportingServer}
            If lzBox.Text.Trim = "" Then lzBox.Text = txtUpdateServer.Text.Trim
        Next
    End Sub

    ''' <summary>
    ''' The order is: check input, store and save the settings if allowed, connect with the busy
    ''' cursor, then report. The form closes with OK only after a usable connection.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConnect.Click
        Try
            ' Local mode needs no server name, so a blank name is accepted there.
            If optServer.Checked AndAlso txtUpdateServer.Text.Trim = "" Then
                MsgBox("The server name must be given", MsgBoxStyle.OkOnly, "Server Settings")
                txtUpdateServer.Focus()
                Exit Sub
            End If

            Dim lzErr As New ErrorInfo
            ' When settings may not be changed, nothing is written. The connection then uses the
            ' settings as they were loaded.
            If gblnAllowCommSettingsChange Then
                mzCommSettings.SetString("Mode", If(optLocal.Checked, "LOCAL", "SERVER"))
                mzCommSettings.SetString("DMServer", txtUpdateServer.Text.Trim)
                mzCommSettings.SetInteger("DMServerPort", CInt(txtUpdatePort.Value))
                mzCommSettings.SetString("QueryServer", txtQueryServer.Text.Trim)
                mzCommSettings.SetInteger("QueryServerPort", CInt(txtQueryPort.Value))
                mzCommSettings.SetString("IndexQueryServer", txtIndexServer.Text.Trim)
                mzCommSettings.SetInteger("IndexQueryServerPort", CInt(txtIndexPort.Value))
                mzCommSettings.SetString("ReportingServer", txtReportingServer.Text.Trim)
                mzCommSettings.SetInteger("ReportingServerPort", CInt(txtReportingPort.Value))
                ' A failed save is shown; the connection is still tried with the settings given.
                If mzCommSettings.SaveSettings(lzErr) > 0 Then Form_ErrorDisplay.Display(lzErr)
            End If

            CimeraGlobal.SetCursorBusy()
            ' A fresh ErrorInfo is used so that a save error already shown is not reported again
            ' as a connection error.
            lzErr = New ErrorInfo
            Dim lintRC As Integer = gzSession.Connect(mzCommSettings, lzErr)
            CimeraGlobal.SetCursorNotBusy()

            ' Results 1 to 4 are shown but count as connected; the form stays open otherwise.
            If lintRC > 0 Then
                ' The details are shown when the session filled in an error. Otherwise only a
                ' general message appears.
                If lzErr.RC > 0 Then
                    Form_ErrorDisplay.Display(lzErr)
                Else
                    MsgBox("Unable to connect with these settings", MsgBoxStyle.OkOnly, "Server Settings")
                End If
            End If
            ' A result of 4 with the session connected closes the form. A result of 0 without a
            ' connection, or anything above 4, keeps it open for another try.
            If lintRC > 4 OrElse Not gzSession.IsConnected Then Exit Sub

            ' The result is set before closing so that ShowDialog in DisplayModal returns OK.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' The busy cursor is restored here in case Connect throws.
            CimeraGlobal.SetCursorNotBusy()
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            ' Setting Cancel explicitly makes DisplayModal report Cancel.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
