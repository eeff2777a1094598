' Shows a splash form and closes it on the UI thread: any thread can call CloseSplash to set a
' lock-guarded flag, and a timer tick polls that flag and closes the form.
Imports ZalvaRen.Cimera.Controls
Imports System.Windows.Forms
Imports ZalvaRen.Weltavel.Common


Namespace Global.ZalvaRen.Weltavel.Controls
Public Class Form_Splash
    ''' <summary>
    ''' Set by CloseSplash and read by the close-check timer, always under SyncLock Me.
    ''' </summary>
    Dim mblnCloseRequested As Boolean

    'creates the splash screen
    Public Sub Splash()
        mblnCloseRequested = False
        CloseCheckTimer.Enabled = True
        ScreenRefreshTimer.Enabled = True
        Me.Visible = False
        MyBase.Show()

    End Sub
    'close the splash down
    Public Sub CloseSplash()
        SyncLock Me
            mblnCloseRequested = True
        End SyncLock
    End Sub

    Private Sub CloseCheckTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseCheckTimer.Tick
        Try

            Dim blnTempCloseRequested As Boolean = False
            SyncLock Me
                ' Copy the flag under the lock so that Close runs outside it.
                blnTempCloseRequested = mblnCloseRequested
            End SyncLock
            If blnTempCloseRequested Then
                ' Stop the timer before closing so that no later tick tries to close the form
                ' again.
                CloseCheckTimer.Enabled = False
                Me.Close()
            End If


        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub ScreenRefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScreenRefreshTimer.Tick
        Application.DoEvents()
    End Sub
End Class
End Namespace
