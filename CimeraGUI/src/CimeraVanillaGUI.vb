' Starts the desktop client and drives it from launch to the message loop. It measures default
' list view spacing, loads the general settings, shows a splash image and parses the command line.
' It then resolves and loads the communication settings, connects, and cycles through the
' server-settings and logon dialogs until the session is logged in. Finally it loads plug-ins,
' shows the main form and runs the message loop. Shared state lives in module-level globals
' assigned here in this order, because each later step uses the session and settings set before
' it. Unhandled exceptions from Main or the UI thread are reported and then end the application.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI


Module CimeraVanillaGUI
    <STAThread>
    Public Sub Main()

        Dim oSplashBitmap As Bitmap
        Dim zSplash As Form_SplashImage = Nothing

        Try

            ' Registered first so that exceptions raised on the UI thread during the startup
            ' dialogs are already reported.
            AddHandler Application.ThreadException, AddressOf OnThreadException
            AddHandler Application.ApplicationExit, AddressOf OnApplicationExit

            gzOpenForms = New List(Of CimeraForm)


            Application.EnableVisualStyles()

            Dim zError As ErrorInfo
            Dim iResult As Integer

            ' Default Listview Header Height calculation

            Using oListView As New ListView
                oListView.View = View.Details
                oListView.Columns.Add("test")
                oListView.Items.Add("test")
                ' Drawing once makes the control lay itself out, so the item bounds read below
                ' reflect real rendering.
                Using oBitmap As New Bitmap(100, 100)
                    oListView.DrawToBitmap(oBitmap, New Rectangle(0, 0, 100, 100))
                End Using
                ' The first item's top offset is the header height; storing it minus the font
                ' height keeps only the padding, e.g. a top of 24 with a font height of 15 stores
                ' 9.
                gintListviewHeaderHeightMinusFontSize = oListView.Items(0).GetBounds(ItemBoundsPortion.Entire).Top - oListView.Font.Height
                gintListviewItemHeightMinusFontSize = oListView.Items(0).GetBounds(ItemBoundsPortion.Entire).Height - oListView.Font.Height
            End Using

            gzSettings = New CimeraSettings("CimeraClient.config")
            zError = New ErrorInfo
            iResult = gzSettings.LoadSettings(zError, True)
            ' A positive result means errors were collected; above 4 CIG094 is added, but startup
            ' still continues, unlike the communication settings below.
            If iResult > 0 Then
                If iResult > 4 Then
                    zError.AddError(CimeraGUIError.CIG094)
                End If
                Form_ErrorDisplay.Display(zError)
            End If
            Try
                Dim sVersion As String = Application.ProductVersion
                ' A missing or unreadable image is only reported; zSplash then stays Nothing and
                ' the close steps later are skipped.
                oSplashBitmap = New Bitmap(IO.Path.Combine(Application.StartupPath, "CimeraImage.bmp"))
                zSplash = New Form_SplashImage(oSplashBitmap, sVersion)
                zSplash.Splash()
                zSplash.Refresh()
            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraGUIError.CIG128(IO.Path.Combine(Application.StartupPath, "CimeraImage.bmp")))
            End Try

            gzSession = New Session()
            gzUpdateHandlers = New List(Of IUpdateHandler)

            Dim CmdLine As CommandLineParameters

            Try
                ' Command() supplies the raw argument text; if parsing fails, the application ends
                ' before any connection is tried.
                CmdLine = New CommandLineParameters(Command())
            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraGUIError.CIG046(Command(), ex))
                Application.Exit()
                Exit Sub
            End Try

            Dim sClientCommConfigFilename As String = "CimeraClientComm.config"
            If CmdLine.ClientCommConfigFilename <> "" Then
                sClientCommConfigFilename = CmdLine.ClientCommConfigFilename
            End If

            Dim sClientCommConfigDir As String = ""
            If (CmdLine.ClientCommConfigDir <> "") Then
                sClientCommConfigDir = CmdLine.ClientCommConfigDir
            End If

            ' If the Client config file doesn't exist in the "User directory" but DOES exist in the Application directory,
            ' then use the Application Directory.
            If (sClientCommConfigDir = "") Then
                ' This is checked only when no directory came from the command line; finding the
                ' file beside the executable also turns off gblnAllowCommSettingsChange.
                If IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, sClientCommConfigFilename)) Then
                    sClientCommConfigDir = My.Application.Info.DirectoryPath
                    gblnAllowCommSettingsChange = False
                End If
            End If

            Dim oClientCommSettings As New CimeraSettings(sClientCommConfigDir, sClientCommConfigFilename)

            zError = New ErrorInfo
            iResult = oClientCommSettings.LoadSettings(zError, True)
            If iResult > 0 Then
                Form_ErrorDisplay.Display(zError)
                ' Communication settings that fail badly are fatal, because nothing can connect
                ' without them.
                If iResult > 4 Then
                    Application.Exit()
                    Exit Sub
                End If
            End If

            zError = New ErrorInfo
            iResult = gzSession.Connect(oClientCommSettings, zError)

            If iResult > 0 Then
                ' Loop through the settings and logon screens until either a working connection, a working login, or the user cancels
                Form_ErrorDisplay.Display(zError)
                ' A serious connect failure ends the application only when the settings may not be
                ' edited; otherwise the loop below lets the user correct them.
                If iResult > 4 AndAlso Not gblnAllowCommSettingsChange Then
                    Application.Exit()
                    Exit Sub
                End If
            End If

            ' Each pass shows the server settings when not connected and a logon form once
            ' connected; cancelling any dialog exits, and the loop ends only when IsLoggedIn is
            ' true.
            While Not gzSession.IsLoggedIn
                ' Try to connect if we are not connected and then show the server settings form
                If Not gzSession.IsConnected Then
                    If Form_ServerSettings.DisplayModal(oClientCommSettings) <> DialogResult.OK Then
                        Application.Exit()
                        Exit Sub
                    End If

                End If

                ' If we are connected, then show the logon form.
                If gzSession.IsConnected Then
                    ' The session's authentication mode picks the domain logon form or the plain
                    ' logon form.
                    Select Case (gzSession.UseWindowsAuthentication)
                        Case True
                            If Form_LogonDomain.DisplayModal(oClientCommSettings, CmdLine) <> DialogResult.OK Then
                                Application.Exit()
                                Exit Sub
                            End If
                        Case Else
                            If Form_Logon.DisplayModal(oClientCommSettings, CmdLine) <> DialogResult.OK Then
                                Application.Exit()
                                Exit Sub
                            End If

                    End Select

                End If
            End While


            gzPlugInManager = New PlugInManager

            zError = New ErrorInfo
            iResult = gzPlugInManager.LoadPlugIns(zError)
            ' Plug-in load errors are shown, but startup continues.
            If iResult > 0 Then
                Form_ErrorDisplay.Display(zError)
            End If

            ' Show the Cimera User interface
            gzMainForm = Form_Main.Display()

            CmdLine.OpenWindow()
            If zSplash IsNot Nothing Then
                zSplash.CloseSplash()
                zSplash = Nothing
            End If

            ' Run is called without a form, so the loop keeps going until Application.Exit is
            ' called, not merely when the main form closes.
            Application.Run()

            Exit Sub

        Catch ex As Exception
            CimeraUnhandledException(ex)
            Exit Sub

        Finally
            ' Finally also runs on the early Exit Sub paths, so the splash is closed however Main
            ' leaves.
            If zSplash IsNot Nothing Then zSplash.Close() : zSplash = Nothing

        End Try

    End Sub

    Sub OnThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        CimeraUnhandledException(e.Exception)
    End Sub

    ''' <summary>
    ''' CIG014 is built before any display is attempted, so the MsgBox fallback still has text if
    ''' the error form itself throws. Win32 exceptions, raised directly or while displaying, go to
    ''' the plain message box path. Finally always calls Application.Exit, so every unhandled
    ''' exception ends the application.
    ''' </summary>
    Public Sub CimeraUnhandledException(ex As Exception)

        Dim e As CimeraError
        e = CimeraGUIError.CIG014(ex)

        Try

            If (TypeOf ex Is Win32Exception) Then
                ProcessWin32Exception(CType(ex, Win32Exception))
            Else
                Form_ErrorDisplay.Display(e)
            End If

        Catch winEx As Win32Exception
            ProcessWin32Exception(winEx)
            Exit Sub

        Catch exError As Exception
            MsgBox(e.MessageText & vbCrLf & vbCrLf & e.Diagnostics)
            Exit Sub

        Finally
            Application.Exit()

        End Try

    End Sub

    ''' <summary>
    ''' Window handles have run out, so the error form cannot open either: CIG056 goes to a plain
    ''' message box.
    ''' </summary>
    Sub ProcessWin32Exception(ex As Win32Exception)
        Dim e As CimeraError = CimeraGUIError.CIG056(ex)
        MsgBox(e.MessageText & vbCrLf & vbCrLf & e.Diagnostics, MsgBoxStyle.Critical)
    End Sub

    Sub OnApplicationExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Disconnects only when a session exists and is connected; a failure there is reported
            ' but not rethrown.
            If Not gzSession Is Nothing AndAlso gzSession.IsConnected Then
                gzSession.Disconnect()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

End Module
