' Parses one command-line string into login, window and comm-config settings, checks them, and
' fails construction when anything is wrong. The constructor runs a fixed chain of ParseVar calls,
' then stores any text no pattern took in InvalidParameters. Validate then fills the shared
' mzValidationErrors list, and a non-empty list is thrown as a
' CommandLineParametersValidationException. The only other action is OpenWindow, which reads
' Window after construction.
Imports ZalvaRen.Utilities.StringFunctions
Imports ZalvaRen.Utilities.FileOperations
Imports ZalvaRen.Cimera.Common

#Region "------ Custom Exception Class"

''' <summary>
''' Carries every validation message at once; the exception text is the list's ToStringCRLF output.
''' </summary>
Public Class CommandLineParametersValidationException
	Inherits Exception
	Public Sub New(ByVal rzValidationErrors As Strings)
		MyBase.New(rzValidationErrors.ToStringCRLF)
	End Sub
End Class

#End Region


Public Class CommandLineParameters

#Region "-- Class Global Vars --"

	Private mstrDBID As String
	Private mstrUserID As String
	Private mstrPassword As String
	Private mstrClientCommConfigFilename As String
	Private mstrClientCommConfigDir As String
	Private mstrWindow As String

	Private mstrInvalidParameters As String
	Private mstrFullParameter As String
	Private mzValidationErrors As New Strings
#End Region

#Region "-- Base Class Override --"

	''' <summary>
	''' Throws if Validate recorded any message, so a caller only gets an object whose parameters
	''' passed every check.
	''' </summary>
	Public Sub New(ByVal rstrCommandLineParms As String)
		' Assign the full parameter so the validation can check if all required parms are present

		FullParameter = rstrCommandLineParms

		Dim strProc As String = ""
		Dim strSuccess As String = ""
		' The trailing space gives a value at the very end of the line the same " " terminator
		' that the unquoted patterns expect.
		Dim strTemp As String = rstrCommandLineParms & " "

		' Each call is given its predecessor's strProc & strSuccess output, so each pattern sees
		' only the text left by the ones before it. The quoted form of each switch comes before
		' its unquoted form, and the long name before the short one.
		ParseVar(strTemp, strProc, "/DBID """, DBID, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/d """, DBID, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/DBID ", DBID, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/d ", DBID, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/USERID ", UserID, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/u ", UserID, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/PASSWORD ", Password, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/p ", Password, " ", strSuccess)

		ParseVar(strProc & strSuccess, strProc, "/WINDOW ", Window, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/w ", Window, " ", strSuccess)

		ParseVar(strProc & strSuccess, strProc, "/COMMCONFIGFILE """, ClientCommConfigFilename, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/cf """, ClientCommConfigFilename, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/COMMCONFIGFILE ", ClientCommConfigFilename, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/cf ", ClientCommConfigFilename, " ", strSuccess)

		ParseVar(strProc & strSuccess, strProc, "/COMMCONFIGDIR """, ClientCommConfigDir, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/cd """, ClientCommConfigDir, """ ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/COMMCONFIGDIR ", ClientCommConfigDir, " ", strSuccess)
		ParseVar(strProc & strSuccess, strProc, "/cd ", ClientCommConfigDir, " ", strSuccess)

		' Whatever survived all the patterns counts as unrecognised and is reported by Validate.
		InvalidParameters = strProc.Trim + strSuccess.Trim

		Validate()

		If mzValidationErrors.Count > 0 Then Throw New CommandLineParametersValidationException(mzValidationErrors)

	End Sub

	''' <summary>
	''' Appends to mzValidationErrors without clearing it, so each further call adds its messages
	''' again.
	''' </summary>
	Public Sub Validate()

		If ClientCommConfigFilename <> "" AndAlso ContainsIllegalFileNameChars(ClientCommConfigFilename) Then
			mzValidationErrors.Add("Client Communication Config Filename contains an illegal character:" + ClientCommConfigFilename)
		End If

		If ClientCommConfigDir <> "" AndAlso ContainsIllegalFileNameChars(ClientCommConfigDir) Then
			mzValidationErrors.Add("Client Communication Config Directory contains an illegal character:" + ClientCommConfigDir)
		End If

		' The combined path is checked only when the directory exists, so a missing directory
		' yields one message, not two. The illegal-character checks above run regardless.
		If ClientCommConfigDir <> "" AndAlso Not System.IO.Directory.Exists(ClientCommConfigDir) Then
			mzValidationErrors.Add("Client Communication Config Directory does not exist :" + ClientCommConfigDir)
		ElseIf ClientCommConfigDir <> "" AndAlso ClientCommConfigFilename <> "" AndAlso Not System.IO.File.Exists(ClientCommConfigDir & "\" & ClientCommConfigFilename) Then
			mzValidationErrors.Add("Client Communication Config Directory & Filename does not exist :" + ClientCommConfigDir & "\" & ClientCommConfigFilename)
		End If

		If InvalidParameters <> "" Then
			mzValidationErrors.Add("Unknown command line parameters:" + InvalidParameters)
		End If

	End Sub

#End Region


#Region "-- Properties --"

	''' <summary>
	''' True only when DBID, UserID and Password are all non-empty.
	''' </summary>
	Public ReadOnly Property AllLogInParms As Boolean
		Get
			' Don't like this, but this is efficient for the developer who has to figure out the logic

			Return DBID <> "" AndAlso UserID <> "" AndAlso Password <> ""

		End Get
	End Property

	Public Property DBID() As String
		Get
			Return mstrDBID
		End Get
		Set(ByVal Value As String)
			' Empty values are ignored, so an assignment of "" never clears a value already set.
			' This setter and the matching ones below follow the same rule.
			If Value <> "" Then mstrDBID = Value
		End Set
	End Property

	Public Property UserID() As String
		Get
			Return mstrUserID
		End Get
		Set(ByVal Value As String)
			If Value <> "" Then mstrUserID = Value
		End Set
	End Property

	Public Property Password() As String
		Get
			Return mstrPassword
		End Get
		Set(ByVal Value As String)
			If Value <> "" Then mstrPassword = Value
		End Set
	End Property

	Public Property ClientCommConfigDir() As String
		Get
			Return mstrClientCommConfigDir
		End Get
		Set(ByVal Value As String)
			If Value <> "" Then mstrClientCommConfigDir = Value
		End Set
	End Property

	Public Property ClientCommConfigFilename() As String
		Get
			Return mstrClientCommConfigFilename
		End Get
		Set(ByVal Value As String)
			If Value <> "" Then mstrClientCommConfigFilename = Value
		End Set
	End Property

	Public Property Window() As String
		Get
			' Returns "" rather than Nothing when never set, so OpenWindow can call ToUpper
			' safely.
			Return If(mstrWindow, "")
		End Get
		Set(ByVal Value As String)
			If Value <> "" Then mstrWindow = Value
		End Set
	End Property

	Public Sub OpenWindow()

		' Matching is case-insensitive. Only PROCESSMODELLER opens a form; an empty or any other
		' value does nothing.
		Select Case Window.ToUpper

			Case ""
			Case "PROCESSMODELLER"
				Form_Admin_Main.Display(TabParameters.eTabKey.ITEMTYPEHIERARCHY)
			Case Else
		End Select

	End Sub

	Public Property FullParameter() As String
		Get
			Return mstrFullParameter
		End Get
		Set(ByVal Value As String)
			mstrFullParameter = Value
		End Set
	End Property

	Public Property InvalidParameters() As String
		Get
			Return mstrInvalidParameters
		End Get
		Set(ByVal Value As String)
			mstrInvalidParameters = Value
		End Set
	End Property

	''' <summary>
	''' The setter replaces the list that Validate appends to and the constructor checks.
	''' </summary>
	Public Property ValidationErrors() As Strings
		Get
			Return mzValidationErrors
		End Get
		Set(ByVal Value As Strings)
			mzValidationErrors = Value
		End Set
	End Property

#End Region

End Class
