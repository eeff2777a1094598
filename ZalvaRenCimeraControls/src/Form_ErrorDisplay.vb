' Builds a modal dialog that lists one or more errors, one label per error with a severity icon,
' and fills a set of detail boxes for whichever label is selected. The constructor only stores the
' error collection. Initialize must run before the form is shown: it records the expanded height,
' collapses the form, builds the labels, gathers a system-information text once into
' mstrSystemInfo and writes an archive report. The More/Less button caption is also the only
' record of whether the detail area is open. Both the sizing handler and the toggle methods read
' that caption.
Imports ZalvaRen.Utilities
Imports ZalvaRen.Cimera.Common
Imports System.IO
Imports System.Text
Partial Public Class Form_ErrorDisplay
	Inherits CimeraForm

	'-- Constants -------------------------------------------------------------------------------------------------------
	Private Const DELIM_FULL As String = "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" + vbCrLf
	''' <summary>
	''' Both delimiters already end in vbCrLf and are written with AppendLine, so each one is
	''' followed by an empty line in the report.
	''' </summary>
	Private Const DELIM_HALF As String = "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" + vbCrLf
	''' <summary>
	''' These captions double as state: IsShowingFullDetail and the SizeChanged handler compare
	''' against these exact strings, so editing one caption changes those checks too. The ampersand
	''' marks the access-key letter.
	''' </summary>
	Private Const SHOW_MORE_TEXT As String = "&More >>"
	Private Const SHOW_LESS_TEXT As String = "<< &Less"

	'-- Members ---------------------------------------------------------------------------------------------------------
	Private mzErr As ZalvaRen.Cimera.Common.ErrorInfo
	''' <summary>
	''' Client height of the form as laid out before Initialize shrinks it to MinimumSize;
	''' ShowFullDetail restores this height when expanding.
	''' </summary>
	Private mintFullClientHeight As Integer

	'-------------------------------------------------------------------------------
	'-- Constructors ---------------------------------------------------------------
	'-------------------------------------------------------------------------------
	Public Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	''' <summary>
	''' Only stores the collection; no labels or detail text exist until Initialize runs.
	''' </summary>
	Public Sub New(ByVal rzErr As Common.ErrorInfo)
		Me.New()
		mzErr = rzErr
	End Sub

	''' <summary>
	''' Wraps a single error in a new collection and writes the report straight to a file, passing
	''' True so String_To_File is asked to open it. The form is never initialised or shown, so
	''' mstrSystemInfo stays unset and the report's system section is only a delimiter. Nothing in
	''' means nothing happens.
	''' </summary>
	Public Overloads Shared Sub DisplayToFile(ByVal rzSingleError As Common.CimeraError)
		If rzSingleError IsNot Nothing Then
			Dim zErr As New ErrorInfo
			zErr.AddError(rzSingleError)
			Using form As New Form_ErrorDisplay(zErr)
				form.WriteErrorsToTextFile(true)
			End Using
		End If
	End Sub
	''' <summary>
	''' Wraps the single error in a collection and defers to the collection overload, which applies
	''' the empty check.
	''' </summary>
	Public Overloads Shared Sub Display(ByVal rzSingleError As Common.CimeraError)
		If rzSingleError IsNot Nothing Then
			Dim zErr As New ErrorInfo
			zErr.AddError(rzSingleError)
			Display(zErr)
		End If
	End Sub

	''' <summary>
	''' Returns without any UI when the collection is Nothing or empty; Initialize depends on this
	''' because it reads Errors(0). Using disposes the form once the modal dialog closes.
	''' </summary>
	Public Overloads Shared Sub Display(ByVal rzErr As ErrorInfo)
		If rzErr IsNot Nothing AndAlso rzErr.Errors.Count <> 0 Then
			Using form As New Form_ErrorDisplay(rzErr)
				' Manual placement keeps the location set by LoadLocation from being replaced by
				' the default window position.
				form.StartPosition = FormStartPosition.Manual
				form.LoadLocation()
				form.Initialize()
				form.ShowDialog()
			End Using
		End If
	End Sub

	''' <summary>
	''' Order matters here: the height is captured before the resize, the caption is set before the
	''' resize so SizeChanged treats the form as collapsed, and mstrSystemInfo is filled before
	''' anything reads it.
	''' </summary>
	Private Sub Initialize()
		' Must come before the resize below, otherwise the expanded height would be lost.
		mintFullClientHeight = Me.ClientSize.Height
		cmdShowFull.Text = SHOW_MORE_TEXT
		' With the caption already at More, the SizeChanged handler stretches pnlTop to the new
		' client height, so the collapsed form shows only the top panel.
		Me.Size = Me.MinimumSize
		LoadLocation()
		LoadWidth()

		' Each new label is docked Top and brought to the front (index 0), so earlier labels move
		' toward the end of the collection and stay above it. The list therefore reads in Errors
		' order from top to bottom.
		For Each zInnerError As Common.CimeraError In mzErr.Errors
			Dim Message As New Infragistics.Win.Misc.UltraLabel
			Message.Appearance.BackColor = Color.White
			Message.Appearance.ImageVAlign = Infragistics.Win.VAlign.Top
			Message.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
			Message.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
			Message.Text = zInnerError.MessageText
			Message.AutoSize = True
			' Cases are tested in order, so 8 or more gets the error icon, 4 to 7 the warning
			' icon, and anything lower the information icon; for example, RC 6 shows Warning.
			Select Case zInnerError.RC
				Case Is >= 8
					Message.Appearance.Image = My.Resources._Error
				Case Is >= 4
					Message.Appearance.Image = My.Resources.Warning
				Case Else
					Message.Appearance.Image = My.Resources.Information
			End Select

			' The label carries its error so SelectMessage can read it back without a separate
			' lookup.
			Message.Tag = zInnerError
			Message.Dock = DockStyle.Top
			pnlMessages.Controls.Add(Message)
			Message.BringToFront()
			' Handlers are attached by hand because these labels are created at run time rather
			' than in the designer.
			AddHandler Message.Click, AddressOf Message_Click
			AddHandler Message.DoubleClick, AddressOf Message_DoubleClick
		Next

		'-- Get system information.  This requested to be copied to the error display
		'-- facility as well.  It shouldn't slow down the process much if at all.
		mstrSystemInfo = GetSystemInfo()

		'-- Populate the Message boxes
		PopulateDiagInfoWithError(mzErr.Errors(0))

		' Archives the report each time the dialog is initialised, without opening the file; this
		' must follow the mstrSystemInfo assignment so the system section is included.
		WriteErrorsToTextFile(false)

	End Sub
	''' <summary>
	''' Writes the full ErrorsToString report to a file name produced by GetCimeraTempFileName; the
	''' flag is passed through as String_To_File's open argument.
	''' </summary>
	Private Sub WriteErrorsToTextFile(ByVal rlbnOpenTextFile As Boolean)

		Dim zFileop As New FileOperations

		Dim strTempFile As String = GetCimeraTempFileName("Cimera Message Archive", "ErrorLog", "txt")

		FileOperations.String_To_File(ErrorsToString(), strTempFile, rlbnOpenTextFile)
	End Sub

	'-------------------------------------------------------------------------------
	'-- Member Functions - Private Methods -----------------------------------------
	'-------------------------------------------------------------------------------
	'-- Event Handlers -------------------------------------------------------------
	Private Sub cmdShowFull_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowFull.Click
		' An exception in a handler is reported by opening another instance of this dialog instead
		' of escaping the event.
		Try
			ToggleFullDetail()
		Catch ex As Exception
			Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	Private Sub ToggleFullDetail()
		' Expanded versus collapsed is read from the button caption, not from the form size.
		If IsShowingFullDetail() Then
			HideFullDetail()
		Else
			ShowFullDetail()
		End If
	End Sub

	''' <summary>
	''' If nothing is selected, selects the last control in the panel, which is the first label
	''' added when the panel holds only the message labels, so the details match the top entry.
	''' </summary>
	Private Sub ShowFullDetail()
		If Not IsShowingFullDetail() Then
			If mSelectedMessage Is Nothing Then
				SelectMessage(pnlMessages.Controls(pnlMessages.Controls.Count - 1))
			End If

			' The caption switches to Less before the height grows, so the SizeChanged events
			' raised by LoadHeight leave pnlTop at its current height.
			cmdShowFull.Text = SHOW_LESS_TEXT
			LoadWidth()
			LoadHeight(mintFullClientHeight)
			lblMsgHelp.Visible = True
			SavePositionRequired = True
		End If
	End Sub

	''' <summary>
	''' SavePosition runs while the form is still expanded. The client area is then cut to pnlTop's
	''' height. The caption changes only afterwards, so the shrink's SizeChanged still sees Less and
	''' does not resize pnlTop.
	''' </summary>
	Private Sub HideFullDetail()
		If IsShowingFullDetail() Then
			SavePosition()
			Me.ClientSize = New Size(ClientSize.Width, pnlTop.Height)
			cmdShowFull.Text = SHOW_MORE_TEXT
			lblMsgHelp.Visible = False
			SavePositionRequired = True
		End If
	End Sub

	''' <summary>
	''' True only while the caption is exactly SHOW_LESS_TEXT.
	''' </summary>
	Private Function IsShowingFullDetail() As Boolean
		Return cmdShowFull.Text = SHOW_LESS_TEXT
	End Function

	''' <summary>
	''' Selects the clicked label and moves focus to the panel.
	''' </summary>
	Private Sub Message_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			SelectMessage(sender)
			pnlMessages.Focus()
		Catch ex As Exception
			Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' A double click selects the label and also opens the detail area if it is closed.
	''' </summary>
	Private Sub Message_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			SelectMessage(sender)

			If Not IsShowingFullDetail() Then
				ShowFullDetail()
			End If
		Catch ex As Exception
			Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Label currently highlighted; Nothing when none is selected.
	''' </summary>
	Private mSelectedMessage As Infragistics.Win.Misc.UltraLabel

	''' <summary>
	''' Clicking the already selected label does nothing. Highlight colours are applied only when
	''' the panel holds more than one control, so a lone message is never shown as highlighted, but
	''' its details are still loaded.
	''' </summary>
	Private Sub SelectMessage(ByVal rMessage As Infragistics.Win.Misc.UltraLabel)
		If rMessage IsNot mSelectedMessage Then
			DeSelectMessage()
			mSelectedMessage = rMessage
			If pnlMessages.Controls.Count > 1 Then
				mSelectedMessage.Appearance.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
				mSelectedMessage.Appearance.BackColor = Color.FromKnownColor(KnownColor.Highlight)
			End If
			' Reads back the error stored in the label's Tag by Initialize.
			Dim zCMError As Common.CimeraError = mSelectedMessage.Tag
			PopulateDiagInfoWithError(zCMError)
		End If
	End Sub

	''' <summary>
	''' Resets the colours of the previous selection and clears the reference so the next
	''' SelectMessage starts clean.
	''' </summary>
	Private Sub DeSelectMessage()
		If mSelectedMessage IsNot Nothing Then
			mSelectedMessage.Appearance.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
			mSelectedMessage.Appearance.BackColor = Color.FromKnownColor(KnownColor.ControlLightLight)
			mSelectedMessage = Nothing
		End If
	End Sub

	''' <summary>
	''' Handles both the form's Shown event and clicks on the panel, so the panel has focus when the
	''' dialog first appears.
	''' </summary>
	Private Sub pnlMessages_Click(sender As Object, e As EventArgs) Handles MyBase.Shown, pnlMessages.Click
		pnlMessages.Focus()
	End Sub
	''' <summary>
	''' Nothing clears every detail box. Otherwise the boxes are filled from the error, and for RC
	''' above 1 the system information is appended to the diagnostics. A blank line separates them
	''' only when there is diagnostic text. For example, RC 1 shows no system information, while RC
	''' 2 shows it even though its icon is Information.
	''' </summary>
	Private Sub PopulateDiagInfoWithError(rzCimeraError As Common.CimeraError)
		If rzCimeraError Is Nothing Then
			txtMsgId.Text = ""
			txtMsgText.Text = ""
			txtRC.Text = ""
			txtReason.Text = ""
			txtErrorDiag.Text = ""
			txtIssuer.Text = ""
		Else
			txtMsgId.Text = rzCimeraError.MessageID
			txtMsgText.Text = rzCimeraError.MessageText
			txtRC.Text = rzCimeraError.RC
			txtReason.Text = rzCimeraError.Reason
			txtErrorDiag.Text = rzCimeraError.Diagnostics
			txtIssuer.Text = rzCimeraError.ClassName & "::" & rzCimeraError.MethodName

			If rzCimeraError.RC > 1 Then
				If txtErrorDiag.Text.Trim <> "" Then
					txtErrorDiag.Text &= vbCrLf & vbCrLf
				End If
				txtErrorDiag.Text &= mstrSystemInfo
			End If
		End If
	End Sub

	''' <summary>
	''' Builds the system-information text in sections: servers, database, reporting database, then
	''' the server-side details and recent logs. It stops early with a short note when the session
	''' is not connected or logged in, or when the detailed query fails. Any exception, including
	''' one from a Nothing session on the server lines, ends in the Catch, which returns the
	''' exception text instead.
	''' </summary>
	Private Function GetSystemInfo() As String
		Try
			Dim zBldr As New System.Text.StringBuilder

			'-- Servers --------------------------------------------
			zBldr.AppendLine("System Information")
			zBldr.AppendLine()
			zBldr.AppendLine("Servers:")
			zBldr.AppendLine("	" & gzSession.ServerDisplayName)
			zBldr.AppendLine("	" & gzSession.QueryServerDisplayName)
			zBldr.AppendLine("	" & gzSession.IndexingServerDisplayName)
			zBldr.AppendLine("	" & gzSession.ReportingServerDisplayName)
			zBldr.AppendLine()

			'-- CimeraDb -------------------------------------------
			Dim zCimeraDb As CimeraDb = gzSession.CimeraDb
			' Database details are written only when the session has a database object; the
			' connection check further down does not depend on it.
			If zCimeraDb IsNot Nothing Then
				zBldr.AppendLine("Database: " & zCimeraDb.DBID)
				zBldr.AppendLine("	Description: " & zCimeraDb.Description)
				zBldr.AppendLine("	DBType: " & zCimeraDb.MainDb.DBType.ToString())
				zBldr.AppendLine("	ConnectionType: " & zCimeraDb.MainDb.ConnectionType.ToString())
				zBldr.AppendLine("	ConnectionString: " & zCimeraDb.MainDb.ConnectionString)
				zBldr.AppendLine("	Is Unicode: " & zCimeraDb.MainDb.Unicode)
				zBldr.AppendLine("	Is Indexed: " & zCimeraDb.IsIndexed)
				zBldr.AppendLine("	Index Directory: " & zCimeraDb.GetIndexDir)
				zBldr.AppendLine("	ItemLibrary: " & zCimeraDb.ItemLibrary)
				zBldr.AppendLine("	PluginsMasterDir: " & zCimeraDb.PluginsMasterDir)
				zBldr.AppendLine("	Schema Level: " & CimeraDb.GetSchemaLevel().ToString())
				zBldr.AppendLine("	Cimera Web URL: " & zCimeraDb.WebUrl)
				zBldr.AppendLine()

				'-- CimeraDb.ReportingDB -------------------------------------------
				If zCimeraDb.IsReportingDbEnabled() AndAlso zCimeraDb.ReportingDb IsNot Nothing Then
					zBldr.AppendLine("SQL Server Reporting Database:")
					zBldr.AppendLine("	ConnectionString: " & zCimeraDb.ReportingDb.ConnectionString)
					zBldr.AppendLine("	Is Unicode: " & zCimeraDb.ReportingDb.Unicode)
					zBldr.AppendLine()
				End If
			End If

			' Everything after this point needs a connected, logged-in session; without one only
			' the sections above are returned.
			If gzSession Is Nothing OrElse Not gzSession.IsConnected OrElse Not gzSession.IsLoggedIn Then
				zBldr.AppendLine("Unable to collect detailed system information")
				zBldr.AppendLine()
				Return zBldr.ToString
			End If

			'-- CimeraSystemInfo -----------------------------------------------
			Dim zCimeraSystemInfo As CimeraSystemInfo = Nothing
			Dim zErrorInfo As New Common.ErrorInfo

			' A return code above 4 is treated as failure and the first collected error is
			' reported. A code of 4 or less, such as a warning, continues with the full report.
			If gzSession.GetSystemInfo(zCimeraSystemInfo, zErrorInfo) > 4 Then
				zBldr.AppendLine("Unable to collect detailed system information:")
				zBldr.AppendLine(zErrorInfo.Errors(0).MessageID)
				zBldr.AppendLine(zErrorInfo.Errors(0).MessageText)
				zBldr.AppendLine()
				Return zBldr.ToString
			End If
			zBldr.AppendLine("CimeraDB.Config File: " & zCimeraSystemInfo.DBInfo_ConfigFilePath)
			zBldr.AppendLine()

			'-- Indexing Information -------------------------------------------
			'-- Indexing Server ------------------------------------------------
			'-- Indexing Manager -----------------------------------------------
			If zCimeraSystemInfo.IndexingManagerError <> "" Then
				' A non-empty indexing manager error replaces both the indexing server and
				' indexing manager sections with the error text and its details.
				zBldr.AppendLine("Indexing Information:")
				zBldr.AppendLine(zCimeraSystemInfo.IndexingManagerError)
				zBldr.AppendLine(zCimeraSystemInfo.IndexingManagerErrorDetails)
			Else
				zBldr.AppendLine("Indexing Server Information:")
				zBldr.AppendLine("	Status: " & zCimeraSystemInfo.IndexingServerStatus.ToString)
				zBldr.AppendLine("	Update Server Poll Period (Seconds): " & zCimeraSystemInfo.IndexingServerConfig.UpdateServerPollPeriodSec)
				zBldr.AppendLine("	Update Server Address: " & zCimeraSystemInfo.IndexingServerConfig.UpdateServerAddress)
				zBldr.AppendLine("	Update Server Port: " & zCimeraSystemInfo.IndexingServerConfig.UpdateServerPort)
				zBldr.AppendLine("	Update Server URI: " & zCimeraSystemInfo.IndexingServerConfig.UpdateServerUri)
				zBldr.AppendLine()
				zBldr.AppendLine("Indexing Manager Information:")
				zBldr.AppendLine("	Status: " & zCimeraSystemInfo.IndexingManagerStatus.ToString)
				zBldr.AppendLine("	Index Directory: " & zCimeraDb.GetIndexDir)
				zBldr.AppendLine("	Log File Path: " & zCimeraSystemInfo.IndexingManagerConfig.LogFilePath)
				zBldr.AppendLine("	Email Log file path: " & zCimeraSystemInfo.IndexingManagerConfig.EmailLogFilePath)
				zBldr.AppendLine("	Log actions: " & zCimeraSystemInfo.IndexingManagerConfig.LogActions)
				zBldr.AppendLine("	Email Information messages to: " & zCimeraSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnInformation)
				zBldr.AppendLine("	Email Warning messages to: " & zCimeraSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnWarning)
				zBldr.AppendLine("	Email Error to: " & zCimeraSystemInfo.IndexingManagerConfig.EmailAddressNotifyOnError)
				zBldr.AppendLine("	Email send from address: " & zCimeraSystemInfo.IndexingManagerConfig.EmailAddressFrom)
				zBldr.AppendLine("	Email SMTP Server: " & zCimeraSystemInfo.IndexingManagerConfig.SMTPServer)
				' The division is floating point and CInt rounds to the nearest integer, with
				' halves going to the even one; for example, 90000 ms gives 1.5, reported as 2
				' minutes, while 150000 ms gives 2.5, also reported as 2.
				zBldr.AppendLine("	Indexing Sleep Period: " & CInt(zCimeraSystemInfo.IndexingManagerConfig.SleepPeriodMs / 60000) & " Minutes")
				zBldr.AppendLine("	Indexing Optimise Period: " & zCimeraSystemInfo.IndexingManagerConfig.OptimizePeriodMins & " Minutes")
				zBldr.AppendLine("	Item Batch Count: " & zCimeraSystemInfo.IndexingManagerConfig.ItemBatchCount)
				zBldr.AppendLine("	Stop Word List: " & zCimeraSystemInfo.IndexingManagerConfig.StopWordList)
				zBldr.AppendLine("	Text Extensions: " & zCimeraSystemInfo.IndexingManagerConfig.TextExtensionToString)
			End If
			zBldr.AppendLine()

			'-- Reporting Information ------------------------------------------
			'-- Reporting Server -----------------------------------------------
			'-- Reporting Manager ----------------------------------------------
			If zCimeraSystemInfo.ReportingManagerError <> "" Then
				' Same rule as for indexing: a reporting manager error replaces the reporting
				' server and manager sections.
				zBldr.AppendLine("Reporting DB Information:")
				zBldr.AppendLine(zCimeraSystemInfo.ReportingManagerError)
				zBldr.AppendLine(zCimeraSystemInfo.ReportingManagerErrorDetails)
			Else
				zBldr.AppendLine("Reporting Server Information:")
				zBldr.AppendLine("	Status: " & zCimeraSystemInfo.ReportingServerStatus.ToString)
				zBldr.AppendLine("	Update Server Poll Period (Seconds): " & zCimeraSystemInfo.ReportingServerConfig.UpdateServerPollPeriodSec)
				zBldr.AppendLine("	Update Server Address: " & zCimeraSystemInfo.ReportingServerConfig.UpdateServerAddress)
				zBldr.AppendLine("	Update Server Port: " & zCimeraSystemInfo.ReportingServerConfig.UpdateServerPort)
				zBldr.AppendLine("	Update Server URI: " & zCimeraSystemInfo.ReportingServerConfig.UpdateServerUri)
				zBldr.AppendLine()
				zBldr.AppendLine("Reporting Manager Information:")
				zBldr.AppendLine("	Status: " & zCimeraSystemInfo.ReportingManagerStatus.ToString)
				zBldr.AppendLine("	SQL Timeout: " & zCimeraSystemInfo.ReportingManagerConfig.SqlTimeoutSecs)
				zBldr.AppendLine("	Log File Path: " & zCimeraSystemInfo.ReportingManagerConfig.LogFilePath)
				zBldr.AppendLine("	Email Log file path: " & zCimeraSystemInfo.ReportingManagerConfig.EmailLogFilePath)
				zBldr.AppendLine("	Email Information messages to: " & zCimeraSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnInformation)
				zBldr.AppendLine("	Email Warning messages to: " & zCimeraSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnWarning)
				zBldr.AppendLine("	Email Error to: " & zCimeraSystemInfo.ReportingManagerConfig.EmailAddressNotifyOnError)
				zBldr.AppendLine("	Email send from address: " & zCimeraSystemInfo.ReportingManagerConfig.EmailAddressFrom)
				zBldr.AppendLine("	Email SMTP Server: " & zCimeraSystemInfo.ReportingManagerConfig.SMTPServer)
				zBldr.AppendLine("	Reporting Sleep Periond: " & CInt(zCimeraSystemInfo.ReportingManagerConfig.SleepPeriodMs / 60000) & " Minutes")
			End If

			'-- Messaging Information ------------------------------------------
			zBldr.AppendLine()
			zBldr.AppendLine("Messaging Information:")
			zBldr.AppendLine("	Status: " & zCimeraSystemInfo.MessagingStatus.ToString)
			zBldr.AppendLine("	SMTP Server: " & zCimeraSystemInfo.MessagingConfig.SMTPServer)
			zBldr.AppendLine("	Email Address: " & zCimeraSystemInfo.MessagingConfig.EmailAddress)
			zBldr.AppendLine("	Log File: " & zCimeraSystemInfo.MessagingConfig.LogFilePath)
			' Milliseconds are converted to seconds with the same rounding; for example, 2500 ms
			' is reported as 2 seconds.
			zBldr.AppendLine("	Poll period: " & CInt(zCimeraSystemInfo.MessagingConfig.SleepPeriodMs / 1000) & " seconds")
			zBldr.AppendLine("	Max retry period: " & CInt(zCimeraSystemInfo.MessagingConfig.RetryPeriodMs / 1000) & " seconds")
			zBldr.AppendLine("	Max Failures: " & zCimeraSystemInfo.MessagingConfig.MaxFailures)

			'-- Scheduling Information -----------------------------------------
			zBldr.AppendLine()

			Dim zUserid As String = ""

			' Shows the scheduler user's full name when the id is in the session's user cache,
			' otherwise the raw id.
			If gzSession.Cache.Users.Exists(zCimeraSystemInfo.SchedulerConfig.Userid) Then
				zUserid = gzSession.Cache.Users.Item(zCimeraSystemInfo.SchedulerConfig.Userid).FullName
			Else
				zUserid = zCimeraSystemInfo.SchedulerConfig.Userid
			End If

			zBldr.AppendLine("Scheduling Information:")
			zBldr.AppendLine("	Status: " & zCimeraSystemInfo.SchedulerStatus.ToString)
			zBldr.AppendLine("	Scheduler Userid: " & zUserid)
			zBldr.AppendLine("	Poll Period: " & CInt(zCimeraSystemInfo.SchedulerConfig.SleepPeriodMs / 1000) & " seconds")
			zBldr.AppendLine("	Log File: " & zCimeraSystemInfo.SchedulerConfig.LogFilePath)

			'-- Retrieve Logs --------------------------------------------------
			zBldr.AppendLine()
			' Everything after this delimiter is recent log text returned by the server, not
			' configuration.
			zBldr.AppendLine(DELIM_FULL)
			zBldr.AppendLine("Log Information:")
			zBldr.AppendLine()

			zBldr.AppendLine("Index Manager Recent Log History:")
			zBldr.AppendLine()
			zBldr.AppendLine(zCimeraSystemInfo.IndexingManagerLogRecentHistory)
			zBldr.AppendLine(DELIM_HALF)
			zBldr.AppendLine("Index Manager Recent Email Log History")
			zBldr.AppendLine()
			zBldr.AppendLine(zCimeraSystemInfo.IndexingManagerEmailLogRecentHistory)
			zBldr.AppendLine(DELIM_HALF)
			zBldr.AppendLine("Scheduling Manager Recent Log History")
			zBldr.AppendLine()
			zBldr.AppendLine(zCimeraSystemInfo.SchedulerLogRecentHistory)
			zBldr.AppendLine()

			' The reporting log is added only under the same condition as the reporting database
			' section. The Nothing check is needed because the session can be connected while it
			' has no database object.
			If (zCimeraDb IsNot Nothing) AndAlso zCimeraDb.IsReportingDbEnabled() AndAlso zCimeraDb.ReportingDb IsNot Nothing Then
				'-- Reporting Information ------------------------------------------
				zBldr.AppendLine(DELIM_HALF)
				zBldr.AppendLine("Reporting DB Manager Recent Log History")
				zBldr.AppendLine()
				zBldr.AppendLine(zCimeraSystemInfo.ReportingManagerLogRecentHistory)
				zBldr.AppendLine()
			End If

			'-- Return ---------------------------------------------------------
			Return zBldr.ToString
		Catch ex As Exception
			' The full exception text goes into the report so the failure itself is visible to
			' whoever reads it.
			Return "Unable to collect detailed system information:" & vbCrLf & ex.ToString & vbCrLf
		End Try
	End Function

	'-- Member Variables -----------------------------------------------------------
	Private mstrSystemInfo As String

	''' <summary>
	''' While collapsed, pnlTop follows the client height so it fills the window. While expanded, it
	''' keeps its height and the remaining space holds the detail area.
	''' </summary>
	Private Sub Form_ErrorDisplay_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
		Try
			If cmdShowFull.Text = SHOW_MORE_TEXT Then
				pnlTop.Height = Me.ClientSize.Height
			End If
		Catch ex As Exception
			Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Writes the same report as the archive, but under a different name and opens it for the user.
	''' </summary>
	Private Sub cmdCopyToFile_Click(sender As Object, e As EventArgs) Handles cmdCopyToFile.Click
		Try
			Dim strTempFile As String = GetCimeraTempFileName("TempErrors", "Error", "txt")

			FileOperations.String_To_File(ErrorsToString(), strTempFile, True)
		Catch ex As Exception
			Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' The report contains, in order, the current time, one block per error, the system
	''' information, assembly information and every environment variable. Delimiter lines separate
	''' the blocks.
	''' </summary>
	Private Function ErrorsToString() As String
		Dim zBldr As New System.Text.StringBuilder

		zBldr.AppendLine(Now.ToString)
		zBldr.AppendLine()
		For Each zErr As CimeraError In mzErr.Errors
			zBldr.AppendLine("Message ID    " & vbTab & zErr.MessageID)
			zBldr.AppendLine("Message Text  " & vbTab & zErr.MessageText)
			zBldr.AppendLine("RC            " & vbTab & zErr.RC)
			zBldr.AppendLine("Reason        " & vbTab & zErr.Reason)
			zBldr.AppendLine("Created       " & vbTab & zErr.CreatedDateTimeToString)
			zBldr.AppendLine("On Machine    " & vbTab & zErr.CreatedOnMachine)
			zBldr.AppendLine("Method        " & vbTab & zErr.ClassName & "::" & zErr.MethodName)
			zBldr.AppendLine("Diagnostics   " & vbCrLf & zErr.Diagnostics)
			zBldr.AppendLine(DELIM_FULL)
		Next
		' If mstrSystemInfo was never set, as on the DisplayToFile path, only the delimiter is
		' written here.
		zBldr.AppendLine(mstrSystemInfo & DELIM_FULL)
		Dim Assmeblyinfo As String = ""
		' A failure to read assembly information is caught here and written into the report, so
		' the rest of the report is still produced.
		Try
			Assmeblyinfo = AssemblyInformationExtract.AssemblyInfo()
		Catch ex As Exception
			Assmeblyinfo = "Error collating Assembly information:" & vbCrLf & ex.ToString()
		End Try
		zBldr.AppendLine(Assmeblyinfo)
		zBldr.AppendLine()
		zBldr.AppendLine( "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" + vbCrLf + vbCrLf + "Environment Variables" & vbCrLf)
		' Each variable is written as its name, two tabs and its value; the order is whatever the
		' returned dictionary yields, not sorted.
		For each ev As DictionaryEntry In System.Environment.GetEnvironmentVariables()
			zBldr.AppendLine(CStr(ev.Key) & vbTab & vbTab & CStr(ev.Value))
		Next
		zBldr.AppendLine( "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" + vbCrLf + "Ends")

		Return zBldr.ToString
	End Function
End Class
