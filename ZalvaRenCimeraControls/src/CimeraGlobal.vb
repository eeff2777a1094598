' Holds application-wide constants, the shared session, settings, plug-in manager and open-form
' list, and the handlers that react to session events. Session events drive everything below: Busy
' and NotBusy swap the cursor, FileTransferProgress feeds a progress form created on demand, and
' CimeraObjectUpdate fans out to every registered update handler. gzSession, gzSettings,
' gzUpdateHandlers and gzOpenForms are never assigned here, so they must be set before any event
' fires or any member uses them. ExitCimera saves settings, then disconnects, then ends the
' message loop.
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinEditors
Imports System.IO
Imports System.Drawing
Imports System.Reflection

Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Utilities

Public Module CimeraGlobal

#Region "Global Constants"

	Public Const gcstrVersion As String = "4.4"

	''' <summary>
	''' The four server ports are consecutive, starting at the update server port.
	''' </summary>
	Public Const gcintUpdateServerPort As Integer = 8123
	Public Const gcintQueryServerPort As Integer = 8124
	Public Const gcintIndexQueryServerPort As Integer = 8125
	Public Const gcintReportingServerPort As Integer = 8126

	''' <summary>
	''' The home group key is combined with the current user's object ID in HomeGroupId, so each
	''' user keeps a separate entry.
	''' </summary>
	Public Const gcstrHomeGroupId As String = "HomeGroupId"

	Public Const gcstrCIExplorer_HideFinalState As String = "CIExplorer_HideFinalState"
	Public Const gcstrCIExplorer_ShowAllFormsInTaskbar As String = "CIExplorer_ShowAllFormsInTaskbar"
	Public Const gcstrCIExplorer_LeaveUnformattedForExporting As String = "CIExplorer_LeaveUnformattedForExporting"

	Public Const gcstrMessageArchiveSubDir As String = "Cimera Message Archive"
	Public Const gcstrAdminMetadataExportSubDir As String = "Admin Metadata Export"
	Public Const gcstrAdminMetadataReportsSubDir As String = "Admin Metadata Reports"

	Public Const gcstrNoChangesMade As String = "No changes made!"

	''' <summary>
	''' The manual address embeds gcstrVersion at compile time, so changing the version constant
	''' also changes the three guide addresses below.
	''' </summary>
	Public Const gcstrManualUrl As String = "http://www.zalvaren.com/Manuals/Cimera/" & CimeraGlobal.gcstrVersion
	Public Const gcstrManualUrlUserGuide As String = gcstrManualUrl & "/UserGuide"
	Public Const gcstrManualUrlAdminGuide As String = gcstrManualUrl & "/AdminGuide"
	Public Const gcstrManualUrlInstallationGuide As String = gcstrManualUrl & "/InstallationGuide"

	Public Const GROUP_DATALOADER As String = "#DATALOADER"
       Public Const GROUP_DATAEDITOR As String = "#DATAEDITOR"

#End Region

#Region " Global Variables "

#Region " Public Variables "

	''' <summary>
	''' Declared WithEvents so the Handles clauses in this module stay bound to whichever Session
	''' object is assigned here.
	''' </summary>
	Public WithEvents gzSession As Session

	Public gzUpdateHandlers As System.Collections.Generic.List(Of IUpdateHandler)

       Public gzSettings As ZalvaRen.Cimera.Common.CimeraSettings

       Public gzPlugInManager As PlugInManager
       Public gzOpenForms As System.Collections.Generic.List(Of CimeraForm)

       Public gzMainForm As Form_Main

	''' <summary>
	''' Created on the first progress report of a transfer and discarded when the finish marker
	''' arrives.
	''' </summary>
	Private mzForm_Progress As Form_Progress

	Public gblnAllowCommSettingsChange As Boolean = True

#End Region

#Region " Private Variables "

       ''' <summary>
       ''' Holds one saved cursor, which SetCursorNotBusy restores.
       ''' </summary>
       Private mzPreviousCursor As System.Windows.Forms.Cursor

#End Region

#End Region

#Region " Global Procedures "

#Region " Generic Initialise "

#Region " Set Global Styles "

       Public Const DEFAULT_FONT_HEIGHT As Integer = 13
	''' <summary>
	''' Every caller of CimeraDefaultFont receives this same instance.
	''' </summary>
	Private DEFAULT_FONT As New Font("Segoe UI", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
       Public Const DEFAULT_FONT_LISTVIEW_ROW_HEIGHT As Integer = 17
	Public Const DEFAULT_FONT_LISTVIEW_HEADER_HEIGHT As Integer = 24
	Public Const TEXTBOX_HEIGHT_OVERHEAD As Integer = 7
	Public Const gcintListviewScrollbarHeight As Integer = 22

	Public gintListviewHeaderHeightMinusFontSize As Integer = 0
	Public gintListviewItemHeightMinusFontSize As Integer = 0

	Public ReadOnly Property CimeraDefaultFont() As Font
		Get
			Return DEFAULT_FONT
		End Get
	End Property

#End Region

#End Region

#Region " Working with objects on the UI Thread "

#Region " Setting the cursor "

       Public Sub SetCursorBusy() Handles gzSession.Busy
           mzPreviousCursor = System.Windows.Forms.Cursor.Current
           System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
       End Sub
       Public Sub SetCursorNotBusy() Handles gzSession.NotBusy
           System.Windows.Forms.Cursor.Current = mzPreviousCursor
       End Sub

#End Region

#Region " File transfer progress "

       Private Sub gzSession_FileTransferProgress(ByVal rstrMessage As String, ByVal rintProgressPercent As Integer) Handles gzSession.FileTransferProgress
           ' Int32.MaxValue marks the end of a transfer. The form is closed, disposed and cleared
           ' so that the next transfer builds a fresh one.
           If rintProgressPercent = Int32.MaxValue Then
               If mzForm_Progress IsNot Nothing Then
                   mzForm_Progress.Close()
                   mzForm_Progress.Dispose()
                   mzForm_Progress = Nothing
               End If
           Else
               ' check if the progress form exists
               If mzForm_Progress Is Nothing Then
                   ' it doesn't exist so create it
				mzForm_Progress = New Form_Progress
				' The message is applied only when the form is created, so later messages during
				' the same transfer are not shown.
				mzForm_Progress.InitialiseForFileCopying(rstrMessage)
               End If
               mzForm_Progress.DisplayProgress(rintProgressPercent)
           End If
           ' Processes pending window messages so the progress form can repaint while the caller
           ' keeps the UI thread busy.
           System.Windows.Forms.Application.DoEvents()
       End Sub

#End Region

#End Region

#Region "Exit Cimera"

       Public Sub ExitCimera()
           ' before we kill the system, save all our stuff
           Dim zErrInfo As New ZalvaRen.Cimera.Common.ErrorInfo
           ' Settings are saved first. A save error is shown, but shutdown still continues.
           gzSettings.SaveSettings(zErrInfo)
           If zErrInfo.RC > 0 Then Form_ErrorDisplay.Display(zErrInfo)

		' Any disconnect failure is swallowed so that Application.Exit is still reached.
		Try
			If gzSession.IsConnected Then
				gzSession.Disconnect()
			End If
		Catch ex As System.Exception
			' just disconnect
		End Try

           System.Windows.Forms.Application.Exit()
	End Sub

#End Region

#Region "Other Objects"

       Public Function GetSpellCheckerUserDictionaryPath() As String
           ' The dictionary lives under the current user's application-data folder.
           Return String.Format("{0}\ZalvaRen\Cimera\UserDictionary.txt", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
       End Function

#End Region

#Region " Cascade Object Update "

       Public Sub CascadeObjectUpdate(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzUpdatedObject As ZalvaRen.Cimera.Common.CimeraObject) Handles gzSession.CimeraObjectUpdate
           ' The loop runs backwards so that a handler can remove itself during its callback
           ' without others being skipped. With three handlers, if the one at index 2 removes
           ' itself, the loop still goes on to indexes 1 and 0.
           For i As Integer = gzUpdateHandlers.Count - 1 To 0 Step -1
               gzUpdateHandlers(i).UpdateHandler(reAction, rstrObjID, rzUpdatedObject)
           Next
       End Sub


#End Region

#Region " Show / Hide Finalised Items in CIExplorer "

       Public Property IsHideItemsInFinalState() As Boolean
           Get
               ' When nothing has been stored, finalised items are hidden by default.
               Return Settings_GetBoolean(gcstrCIExplorer_HideFinalState, True)
           End Get
           Set(ByVal value As Boolean)
               Call Settings_SetBoolean(gcstrCIExplorer_HideFinalState, value)
           End Set
       End Property

#End Region

#Region " Get / Set Home Group "

	Public Property HomeGroupId() As String
		Get
			' Requires a logged-in gzSession.User. A user with ID 42 reads the key
			' "HomeGroupId/42", and an empty string is returned when the key is absent.
			Return Settings_GetString(String.Format("{0}/{1}", gcstrHomeGroupId, gzSession.User.ObjectID), "")
		End Get
		Set(ByVal value As String)
			Call Settings_SetString(String.Format("{0}/{1}", gcstrHomeGroupId, gzSession.User.ObjectID), value)
		End Set
	End Property

#End Region

#Region " GetFormIfAlreadyOpen "

       Public Function GetFormIfAlreadyOpen(ByVal rzType As System.Type) As CimeraForm
           ' The match is on the exact runtime type, so subclasses of rzType do not match. The
           ' first match wins, and Nothing is returned when no such form is open.
           For Each zOpenForm As CimeraForm In gzOpenForms
               If zOpenForm.GetType Is rzType Then
                   Return zOpenForm
               End If
           Next

           Return Nothing
       End Function

#End Region


#End Region

End Module
