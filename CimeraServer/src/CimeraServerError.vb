Imports ZalvaRen.Cimera.Common

''' <summary>
''' Errors raised by the servers. The message ID ends in the severity letter: I information,
''' W warning, E error, S severe.
''' </summary>
Public Class CimeraServerError
    Inherits CimeraError

    ''' <summary>
    ''' The constructor is private, so no instance of this class is made; the class is only a holder
    ''' of shared functions, each building one CimeraError.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Every message of this class is built here from an ID (number plus severity letter), a text
    ''' for the user, diagnostics and a return code; the fifth argument is always 0. Callers usually
    ''' hand the result to ErrorInfo.AddError and return what that gives, as Start does with CIS010.
    ''' </summary>
    Private Shared Function Make(ByVal rstrID As String, ByVal rstrText As String, ByVal rstrDiagnostics As String, ByVal rintRC As Integer) As CimeraError
        Return New CimeraError(rstrID, rstrText, rstrDiagnostics, rintRC, 0)
    End Function

    ''' <summary>An unexpected exception on the server.</summary>
    Public Shared Function CIS001(ByVal rzEx As Exception) As CimeraError
        ' The diagnostics carry rzEx.ToString, so the stack trace goes with the message. The
        ' return code is the server severity from Enums, cast to Integer, not RC_ERROR.
        Return Make("CIS001S", "Unexpected error on the Cimera server", rzEx.ToString, CInt(Enums.rceErrSeverity.cerr_Server))
    End Function

    ''' <summary>The publishable item belongs to another user, so it can only be saved as a new one.</summary>
    Public Shared Function CIS003(ByVal rstrObjID As String) As CimeraError
        Return Make("CIS003E", "You are not the owner of this item. Save it under a new name instead", "Object: " & rstrObjID, RC_ERROR)
    End Function

    ''' <summary>One database could not be started; the others are served.</summary>
    Public Shared Function CIS010(ByVal rstrDBID As String, ByVal rzEx As Exception) As CimeraError
        ' Start reports this from its catch after Stop has closed the connection and rolled back
        ' any open transaction. The exception text is kept as the diagnostics.
        Return Make("CIS010W", "Database '" & rstrDBID & "' could not be started", rzEx.ToString, RC_WARNING)
    End Function

    ''' <summary>A starter object of a new database could not be read and was left out.</summary>
    Public Shared Function CIS013(ByVal rstrClass As String, ByVal rzEx As Exception) As CimeraError
        ' CreateDatabase raises this only for a FormatException, ArgumentException or
        ' InvalidCastException on one starter object. rstrClass is that element's Class attribute,
        ' an empty string when the element has none.
        Return Make("CIS013W", "A starter object (" & rstrClass & ") could not be read and was left out", rzEx.ToString, RC_WARNING)
    End Function

    Public Shared Function CIS011(ByVal rstrDBID As String) As CimeraError
        ' QueryServer passes "" when the call names no database, giving the text Database '' is
        ' not available on this server.
        Return Make("CIS011E", "Database '" & rstrDBID & "' is not available on this server", "", RC_ERROR)
    End Function

    Public Shared Function CIS012() As CimeraError
        ' The diagnostics hold the config file path, so the message shows which CimeraDB.config
        ' was read.
        Return Make("CIS012S", "No database of CimeraDB.config could be started", CimeraServerSettings.ConfigFilePath, CInt(Enums.rceErrSeverity.cerr_Server))
    End Function

    ''' <summary>The item is held for update by another session.</summary>
    Public Shared Function CIS020(ByVal rstrObjID As String, ByVal rstrUserObjID As String) As CimeraError
        ' The diagnostics name both the item and the locking user's object ID, separated by two
        ' spaces.
        Return Make("CIS020E", "The item is locked for update by another user", "Item: " & rstrObjID & "  Locked by: " & rstrUserObjID, RC_ERROR)
    End Function

    Public Shared Function CIS041() As CimeraError
        ' One message serves both cases, so the text does not tell which of userid or password was
        ' wrong.
        Return Make("CIS041E", "Invalid userid or password", "", RC_ERROR)
    End Function

    Public Shared Function CIS042() As CimeraError
        Return Make("CIS042E", "The session is not logged on or has ended. Log on again", "", RC_ERROR)
    End Function

    Public Shared Function CIS043(ByVal rstrUserid As String) As CimeraError
        Return Make("CIS043E", "No Cimera user matches the Windows user '" & rstrUserid & "'", "", RC_ERROR)
    End Function

    Public Shared Function CIS045(ByVal rstrName As String) As CimeraError
        Return Make("CIS045E", "An item named '" & rstrName & "' already exists", "", RC_ERROR)
    End Function

    Public Shared Function CIS047(ByVal rstrObjID As String) As CimeraError
        ' CreateCacheObject and UpdateCacheObject also raise this for a userid already in use, so
        ' rstrObjID may hold a userid rather than an object ID.
        Return Make("CIS047E", "An object with the ID '" & rstrObjID & "' already exists", "", RC_ERROR)
    End Function

    Public Shared Function CIS050(ByVal rstrAction As String, ByVal rstrObjID As String) As CimeraError
        ' rstrAction must be a verb phrase that completes the sentence; for example "enable users"
        ' gives "You are not permitted to enable users".
        Return Make("CIS050E", "You are not permitted to " & rstrAction, "Object: " & rstrObjID, RC_ERROR)
    End Function

    Public Shared Function CIS060(ByVal rstrObjID As String) As CimeraError
        Return Make("CIS060E", "Object '" & rstrObjID & "' was not found", "", RC_ERROR)
    End Function

    Public Shared Function CIS061(ByVal rstrObjID As String, ByVal rstrReason As String) As CimeraError
        ' rstrReason follows the colon; for example DeleteCacheObject passes "3 items use it" when
        ' three items refer to the object.
        Return Make("CIS061E", "Object '" & rstrObjID & "' cannot be changed: " & rstrReason, "", RC_ERROR)
    End Function

    Public Shared Function CIS070(ByVal rstrRequest As String, ByVal rstrServer As String) As CimeraError
        ' The text reads "The <rstrServer> does not process <rstrRequest>", so rstrServer should
        ' read as a noun, such as the server's name.
        Return Make("CIS070E", "The " & rstrServer & " does not process " & rstrRequest, "", RC_ERROR)
    End Function

    Public Shared Function CIS075(ByVal rstrExit As String, ByVal rzExitMessage As ExitMessage) As CimeraError
        ' CustomerExits.Report raises this when an exit returns a level above RC_WARNING. The text
        ' and diagnostics come from the ExitMessage that the exit filled in.
        Return Make("CIS075E", "Customer exit " & rstrExit & " refused the request: " & rzExitMessage.Text, rzExitMessage.Diagnostics, RC_ERROR)
    End Function

    Public Shared Function CIS080() As CimeraError
        ' SetPassword raises this when a user changing their own password gives an old password
        ' whose key differs from the stored one.
        Return Make("CIS080E", "The old password is not correct", "", RC_ERROR)
    End Function

    Public Shared Function CIS090(ByVal rstrPath As String) As CimeraError
        ' The path goes into the diagnostics, not into the text.
        Return Make("CIS090E", "File not found on the server", rstrPath, RC_ERROR)
    End Function

End Class
