' Runs a console client that connects a session to Cimera servers or to a local server, logs a
' user into one database, and runs queries given on the command line and, with -i, typed at a
' prompt. Main builds its settings in layers: built-in defaults first, then the app config file,
' then command-line switches, each overriding the one before. It prompts for missing values only
' in interactive mode. ProcessQuery parses each query and either prints the results or passes them
' to WriteCSV; both use the module-level session that Main opens and releases in its Finally
' block. Exit codes are 0 for success, 8 for missing or bad input, 20 for an unexpected exception,
' and otherwise the session's own failing code.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI
Imports System.IO
Imports System.Configuration

'This app is an N-tier client (non COM-based) agent for testing N-tier functionality
Module CimeraCLI

    ''' <summary>
    ''' Session shared by Main, ProcessQuery and WriteCSV. Main sets it only after the settings are
    ''' complete, so the other two must not run before then, and Main sets it back to Nothing after
    ''' logout and disconnect.
    ''' </summary>
    Private gzSession As Session

    ''' <summary>
    ''' Returns the process exit code. Every session call follows one rule: a code above 0 prints
    ''' the ErrorInfo, a code from 1 to 4 counts as a warning and the run goes on, and a code above
    ''' 4 is returned as the exit code.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Try
            Dim intRtnCode As Integer

            ' Help is shown only when "?" is the sole argument; a "?" among other arguments has no
            ' leading dash and is taken as a query.
            If args.Length = 1 AndAlso args(0) = "?" Then
                Console.WriteLine("Syntax: CimeraCLI.exe [-i] [-arg:argvalue...] [""query-string""]")
                Console.WriteLine("  -i   Use interactive mode")
                Console.WriteLine("  -server:<cimera server>")
                Console.WriteLine("  -serverport:<cimera server port>")
                Console.WriteLine("  -queryserver:<cimera query server>")
                Console.WriteLine("  -queryserverport:<cimera query server port>")
                Console.WriteLine("  -indexserver:<cimera index server>")
                Console.WriteLine("  -indexserverport:<cimera index server port>")
                Console.WriteLine("  -protocol:<TCP or HTTP>")
                Console.WriteLine("  -useproxy:<TRUE or FALSE>")
                Console.WriteLine("  -proxyserver:<proxy server>")
                Console.WriteLine("  -proxyserverport:<proxy server port>")
                Console.WriteLine("  -proxyuserid:<proxy userid>")
                Console.WriteLine("  -proxypassword:<proxy password>")
                Console.WriteLine("  -dbid:<Cimera DBID>")
                Console.WriteLine("  -userid:<Cimera userid>")
                Console.WriteLine("  -password:<Cimera password>")
                Console.WriteLine("  ""query-string"" can optionally include file to write results to: ""query >> file-to-write""")
                Console.WriteLine("  Example: CimeraCLI.exe -server:server.example ""find server where ciname like 'ts%'""")
                Console.WriteLine("  Defaults for the settings can be stored in cimeracli.exe.config to avoid specifying each time")
                Return 0
            End If

            ' Protocol and Mode get a KeyList of allowed values, so SetValue rejects anything
            ' else; the other parameters accept any value of their type.
            Dim parms As New Parameters
            parms.Add(New Parameter("Server", Parameter.ParamType.String))
            parms.Add(New Parameter("ServerPort", Parameter.ParamType.Integer))
            parms.Add(New Parameter("QueryServer", Parameter.ParamType.String))
            parms.Add(New Parameter("QueryServerPort", Parameter.ParamType.Integer))
            parms.Add(New Parameter("IndexServer", Parameter.ParamType.String))
            parms.Add(New Parameter("IndexServerPort", Parameter.ParamType.Integer))
            parms.Add(New Parameter("Protocol", Parameter.ParamType.String, New KeyList("TCP,HTTP")))
            parms.Add(New Parameter("Mode", Parameter.ParamType.String, New KeyList("LOCAL,SERVER")))
            parms.Add(New Parameter("UseProxy", Parameter.ParamType.Boolean))
            parms.Add(New Parameter("ProxyServer", Parameter.ParamType.String))
            parms.Add(New Parameter("ProxyServerPort", Parameter.ParamType.Integer))
            parms.Add(New Parameter("ProxyUserid", Parameter.ParamType.String))
            parms.Add(New Parameter("ProxyPassword", Parameter.ParamType.String))
            parms.Add(New Parameter("DBID", Parameter.ParamType.String))
            parms.Add(New Parameter("UserID", Parameter.ParamType.String))
            parms.Add(New Parameter("Password", Parameter.ParamType.String))
            ' These defaults are replaced by the app config loop below and then by command-line
            ' switches, because each later SetValue overwrites the value.
            parms.Item("ServerPort").SetValue("8123")
            parms.Item("QueryServerPort").SetValue("8124")
            parms.Item("IndexServerPort").SetValue("8125")
            parms.Item("Protocol").SetValue("TCP")
            parms.Item("Mode").SetValue("SERVER")
            parms.Item("UseProxy").SetValue("FALSE")

            Dim zParm As Parameter
            For Each zParm In parms
                ' Config keys are matched by the parameter's Name. A blank config value is skipped
                ' so the default stays, and a value SetValue rejects is reported but does not stop
                ' the run.
                If Not ConfigurationManager.AppSettings(zParm.Name) Is Nothing Then
                    Dim strAppVal As String = ConfigurationManager.AppSettings(zParm.Name).Trim()
                    If strAppVal <> "" AndAlso Not zParm.SetValue(strAppVal) Then Console.Error.WriteLine("Invalid value '" + strAppVal + "' for '" & zParm.Name & "' in App Config file")
                End If
            Next

            Dim blnUseInteractiveMode As Boolean = False

            'Arguments can be:
            '   -I                          Use interactive mode

            Dim arg As String
            ' Every argument not starting with "-" is kept as a query and runs, in order, only
            ' after logon succeeds.
            Dim zCommands As New Strings
            For Each arg In args
                If arg.StartsWith("-") Then
                    If arg.ToUpper = "-I" Then
                        blnUseInteractiveMode = True
                    Else
                        ' Splitting into at most two parts keeps any further colons in the value,
                        ' so "-password:a:b" sets Password to "a:b". Substring(1) drops the
                        ' leading dash, and the name lookup ignores letter case.
                        Dim args2() As String = arg.Split(New Char() {":"c}, 2)
                        Dim strParmName As String = args2(0).Substring(1)
                        ' An argument without a colon ("-userid") has no value and is reported as invalid.
                        If args2.Length = 2 AndAlso parms.Exists(strParmName) Then
                            Dim zParam As Parameter = parms.Item(strParmName)
                            ' A rejected value is only reported; the parameter keeps its earlier
                            ' value and parsing continues.
                            If Not zParam.SetValue(args2(1)) Then
                                Console.Error.WriteLine("Invalid value '" + args2(1) + "' for '" & strParmName & "'")
                            End If
                        Else
                            Console.Error.WriteLine("Invalid argument '" & arg & "'")
                        End If
                    End If
                Else
                    'Not an argument - must be a query
                    zCommands.Add(arg)
                End If
            Next

            ' Mode is upper-cased before the checks below; any value other than "LOCAL" connects
            ' to remote servers, but the required-settings checks run only for "SERVER".
            Dim strMode As String = parms.Item("Mode").Value.ToUpper
            If strMode = "" Then
                If Not blnUseInteractiveMode Then
                    Console.Error.WriteLine("No value for 'Mode' supplied")
                    Return 8
                End If
                strMode = GetParmFromUser(parms.Item("Mode"))
            End If

            ' Only Server and QueryServer are required here; IndexServer may stay empty and is
            ' passed to Connect as it is.
            If strMode = "SERVER" Then
                Dim strProtocol As String
                strProtocol = parms.Item("Protocol").Value.ToUpper

                If parms.Item("Server").Value = "" Then
                    If Not blnUseInteractiveMode Then
                        Console.Error.WriteLine("No value for 'Server' supplied")
                        Return 8
                    End If
                    ' The prompt's return value is not needed here: GetParmFromUser stores the
                    ' answer in the parameter through SetValue, and Connect later reads it from
                    ' there.
                    GetParmFromUser(parms.Item("Server"))

                End If
                If parms.Item("QueryServer").Value = "" Then
                    If Not blnUseInteractiveMode Then
                        Console.Error.WriteLine("No value for 'QueryServer' supplied")
                        Return 8
                    End If
                    GetParmFromUser(parms.Item("QueryServer"))
                End If
                ' UseProxy holds its value as text, "FALSE" by default, and CBool turns it into a
                ' Boolean; proxy server and port are required only when it is true.
                If CBool(parms.Item("UseProxy").Value) Then
                    If parms.Item("ProxyServer").Value = "" Then
                        If Not blnUseInteractiveMode Then
                            Console.Error.WriteLine("No value for 'ProxyServer' supplied")
                            Return 8
                        End If
                        GetParmFromUser(parms.Item("ProxyServer"))
                    End If
                    If parms.Item("ProxyServerPort").Value = "" Then
                        If Not blnUseInteractiveMode Then
                            Console.Error.WriteLine("No value for 'ProxyServerPort' supplied")
                            Return 8
                        End If
                        GetParmFromUser(parms.Item("ProxyServerPort"))
                    End If
                End If

            End If

            'Do not put this in the Using/End Using - only one session object can be instantiated at a time so
            gzSession = New Session()
            Dim rtnErr As New ErrorInfo
            intRtnCode = 0
            ' LOCAL uses the Connect overload with no server arguments; the other path converts
            ' the ports with CInt, so they must hold numeric text.
            If strMode = "LOCAL" Then
                Console.WriteLine("Creating local server...")
                intRtnCode = gzSession.Connect(rtnErr)
            Else
                Console.WriteLine("Connecting to " & parms.Item("Server").Value & "...")
                intRtnCode = gzSession.Connect(parms.Item("Server").Value, CInt(parms.Item("ServerPort").Value),
                                  parms.Item("QueryServer").Value, CInt(parms.Item("QueryServerPort").Value),
                                  parms.Item("IndexServer").Value, CInt(parms.Item("IndexServerPort").Value), "", 0, rtnErr)

            End If
            ' A code from 1 to 4 falls through to "Connected" after its messages are printed.
            If intRtnCode > 0 Then
                Console.Error.WriteLine(rtnErr.ToString)
                If intRtnCode > 4 Then Return intRtnCode
                'Continue on
            End If

            Console.WriteLine("Connected")
            Dim strDBID As String = parms.Item("DBID").Value
            Dim strUserid As String = parms.Item("UserID").Value
            Dim blnValidUser As Boolean = False
            ' Repeats until the user is registered in at least one database and a DBID is chosen.
            ' Only interactive mode can loop, because every failure path outside it returns 8.
            While Not blnValidUser
                If strUserid = "" Then
                    If Not blnUseInteractiveMode Then
                        Console.Error.WriteLine("No value for 'UserID' supplied")
                        Return 8
                    End If
                    strUserid = GetParmFromUser(parms.Item("UserID"))
                End If

                'Get the databases the user is registered in
                Dim zDbs As CimeraDbCollection = Nothing
                rtnErr = New ErrorInfo
                intRtnCode = gzSession.GetDBList(zDbs, strUserid, rtnErr)
                If intRtnCode > 0 Then
                    Console.Error.WriteLine(rtnErr.ToString)
                    If intRtnCode > 4 Then Return intRtnCode
                    'Continue on
                End If
                ' With no databases, interactive mode asks for another UserID and the loop calls
                ' GetDBList again; non-interactive mode ends with 8.
                If zDbs.Count = 0 Then
                    Console.Error.WriteLine("User '" & strUserid & " is not registered in any Cimera databases on this server")
                    If Not blnUseInteractiveMode Then Return 8
                    strUserid = GetParmFromUser(parms.Item("UserID"))
                Else
                    Dim lstDBIDs As New KeyList
                    For Each zValue As CimeraDb In zDbs
                        lstDBIDs.Add(zValue.DBID)
                    Next
                    ' The DBID parameter's allowed values become this user's databases, so both
                    ' the prompt and IsValueValid accept only those.
                    parms.Item("DBID").ValidValues = lstDBIDs
                    If strDBID = "" Then
                        ' With exactly one database and no DBID given, that database is chosen
                        ' without asking; a user registered only in "PROD" logs into "PROD".
                        If lstDBIDs.Count = 1 Then
                            strDBID = CStr(lstDBIDs(0))
                        Else
                            If Not blnUseInteractiveMode Then
                                Console.Error.WriteLine("No value for 'DBID' supplied")
                                Return 8
                            End If
                            strDBID = GetParmFromUser(parms.Item("DBID"))
                        End If
                    Else
                        ' The supplied DBID is checked in upper case, but strDBID keeps the text
                        ' as supplied for Logon.
                        If Not parms.Item("DBID").IsValueValid(parms.Item("DBID").Value.ToUpper) Then
                            Console.Error.WriteLine("User has access to databases: " & lstDBIDs.ToStringDelim(","))
                            If Not blnUseInteractiveMode Then
                                Console.Error.WriteLine("No valid 'DBID' supplied")
                                Return 8
                            End If
                            strDBID = GetParmFromUser(parms.Item("DBID"))
                        End If
                    End If
                    blnValidUser = True
                End If
            End While

            'Log into the database
            Dim strPassword As String = parms.Item("Password").Value
            ' The password is asked for only after the database is known, and only in interactive
            ' mode.
            If strPassword = "" Then
                If Not blnUseInteractiveMode Then
                    Console.Error.WriteLine("No value for 'Password' supplied")
                    Return 8
                End If
                strPassword = GetParmFromUser(parms.Item("Password"))
            End If

            Console.WriteLine("Logging in to database " & strDBID & "...")
            Dim blnNeedsParms As Boolean = False
            ' blnNeedsParms is set True at the start of each pass, so the loop runs once unless
            ' the password branch below clears it to retry with a new password.
            While Not blnNeedsParms
                rtnErr = New ErrorInfo
                ' The last path argument is a client folder under the machine's common application
                ' data folder.
                intRtnCode = gzSession.Logon(strDBID, strUserid, strPassword, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera\Client", rtnErr)
                blnNeedsParms = True
                If intRtnCode > 0 Then
                    Console.Error.WriteLine(rtnErr.ToString)
                    If intRtnCode > 4 Then
                        ' Only the last error in the list is checked. Logon is retried with a
                        ' newly prompted password only for an invalid password (the server's
                        ' CIS041E, or the session's CIU041E when the password does not open the
                        ' server's reply) and only in interactive mode. Any other error above 4
                        ' ends the run.
                        If rtnErr.Errors(rtnErr.Errors.Count - 1).MessageID = "CIS041E" OrElse rtnErr.Errors(rtnErr.Errors.Count - 1).MessageID = "CIU041E" Then
                            If Not blnUseInteractiveMode Then Return 8
                            strPassword = GetParmFromUser(parms.Item("Password"))
                            blnNeedsParms = False
                            'Continue on
                        Else
                            Return intRtnCode
                        End If
                    End If
                End If
            End While

            Console.WriteLine("Logged in")

            ' Command-line queries run in the order given. A code above 8 stops the rest, while 8
            ' (bad output file or query) moves on to the next query.
            For Each arg In zCommands
                Console.WriteLine("Excuting command: " & arg)
                intRtnCode = ProcessQuery(arg, rtnErr)
                If intRtnCode > 8 Then Exit For
            Next

            ' Interactive mode reads further queries after any command-line ones and uses the same
            ' stop rule.
            If blnUseInteractiveMode Then
                Console.Write("> ")
                Dim strCommand As String = Console.ReadLine()
                ' "QUIT" or "Q" in any letter case, or the end of the input, ends interactive mode.
                Do While strCommand IsNot Nothing AndAlso strCommand.ToUpper <> "QUIT" AndAlso strCommand.ToUpper <> "Q"
                    intRtnCode = ProcessQuery(strCommand, rtnErr)
                    If intRtnCode > 8 Then Exit Do
                    Console.Write("> ")
                    strCommand = Console.ReadLine()
                Loop
            End If

            ' The exit code is that of the last query run, or of the logon when no query ran.
            Return intRtnCode
        Catch ex As Exception
            ' Exceptions from ProcessQuery and WriteCSV also land here, giving code 20; the
            ' Finally block still runs.
            Console.Error.WriteLine("Unhandled exception" & ex.ToString)
            Return 20
        Finally
            ' Runs on every return path, including the early Return 8 ones. Logout comes before
            ' disconnect, and each runs only if the session reports that state.
            If Not gzSession Is Nothing Then
                If gzSession.IsLoggedIn Then
                    gzSession.Logout()
                    Console.WriteLine("Logged out")
                End If
                If gzSession.IsConnected Then
                    gzSession.Disconnect()
                    Console.WriteLine("Disconnected")
                End If
                gzSession = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one query. Returns 8 when the output file cannot be created or the query does not
    ''' parse, and returns the session's code when it is above 4. Warning codes 1 to 4 are printed
    ''' and 0 is returned. rzErr receives the session's messages and is printed here.
    ''' </summary>
    Public Function ProcessQuery(ByVal rstrQueryText As String, ByVal rzErr As ErrorInfo) As Integer
        Dim zWriter As StreamWriter = Nothing
        Try
            Dim strQueryText As String = ""
            Dim strOutputfilename As String = ""
            ' ">>" splits the query from the output file: "find server >> out.csv" gives the query
            ' "find server" and the file "out.csv". A ">>" at position 0 is not a split, and then
            ' the whole text is the query.
            Dim intPos As Integer = rstrQueryText.IndexOf(">>")
            If intPos > 0 Then
                strQueryText = rstrQueryText.Substring(0, intPos).Trim
                strOutputfilename = rstrQueryText.Substring(intPos + 2).Trim
            Else
                strQueryText = rstrQueryText
            End If

            Dim zCQLParser As CQLParser.CiQueryAndItemType = Nothing
            Dim zLOs As LiveObjects = Nothing
            If strOutputfilename <> "" Then
                Try
                    ' File.CreateText overwrites any existing file. The file is opened before
                    ' parsing, so a query that fails to parse leaves an empty file behind.
                    zWriter = File.CreateText(strOutputfilename)
                Catch ex As Exception
                    Console.Error.WriteLine(ex.Message)
                    Return 8

                End Try
            End If

            Try
                ' Parsing uses the session's cache. Only CQLParserException is caught here; any
                ' other exception reaches Main's handler.
                zCQLParser = CQLParser.Parse(strQueryText, gzSession.Cache)
            Catch ex As CQLParserException
                Console.Error.WriteLine(ex.Message)
                Return 8
            End Try
            ' The CSV's link columns are read from the items' links.
            If zWriter IsNot Nothing Then zCQLParser.Query.RequiredCIDetail = ge_CIDetail.WithLinks : zCQLParser.Query.RequiredCIVDetail = ge_CIDetail.WithLinks
            Dim intRtnCode As Integer = gzSession.Query(zCQLParser.Query, zLOs, rzErr)
            If intRtnCode > 0 Then
                Console.Error.WriteLine(rzErr.ToString)
                If intRtnCode > 4 Then Return intRtnCode
                'Continue on
            End If

            If zWriter Is Nothing Then
                ' Without an output file, each object is printed as its ToString text, with object
                ' references resolved through the cache.
                For Each zlo As CIObject In zLOs
                    Console.WriteLine(gzSession.Cache.ResolveObjectReferences(zlo.ToString()))
                Next
            Else
                ' Version results are written with the item type's version sections, display items
                ' and fields; all other results use the item set.
                WriteCSV(zCQLParser.ItemType, zCQLParser.Query.CIObjType = CIObject.CIObjectType.Version, zLOs, zWriter)
            End If
        Finally
            ' Errors from Close are ignored so they cannot replace the return value or an
            ' exception already in flight.
            If zWriter IsNot Nothing Then
                Try
                    zWriter.Close()
                Catch ex As Exception
                End Try
            End If
        End Try

        Return 0

    End Function
    ''' <summary>
    ''' Prompts until the user enters a non-empty value that SetValue accepts; a blank line
    ''' re-prompts without a message. The value is upper-cased before SetValue, so the parameter
    ''' stores upper case while the returned value keeps the case as typed: " prod " stores "PROD"
    ''' and returns "prod".
    ''' </summary>
    Public Function GetParmFromUser(ByVal rzParam As Parameter) As String
        Dim strParmValue As String = ""
        Dim blnValid As Boolean = False
        While Not blnValid
            Console.WriteLine(rzParam.Name & " (" & rzParam.GetPromptText & ")")
            Console.Write("> ")
            strParmValue = Console.ReadLine.Trim
            If strParmValue <> "" Then
                If rzParam.SetValue(strParmValue.ToUpper) Then
                    blnValid = True
                Else
                    Console.WriteLine("Invalid value")
                End If
            End If
        End While
        Return strParmValue
    End Function

    ''' <summary>
    ''' Writes rzLOs to rzOutput as CSV: one header row of labels, then one row per object with a
    ''' value for every column. Columns follow the form layout, section by section, in the order
    ''' GetSubset_InSection returns each section's display items.
    ''' </summary>
    Public Sub WriteCSV(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean, ByVal rzLOs As LiveObjects, ByVal rzOutput As StreamWriter)
        Dim zDisplayItems As FormDisplayItemCollection = Nothing
        Dim zFields As FieldDefCollection = Nothing
        Dim zSections As FormSectionCollection = Nothing

        If rblnVersion Then
            zSections = rzItemType.CIVSections
            zDisplayItems = rzItemType.CIVDisplayItems
            zFields = rzItemType.CIVFields
        Else
            zSections = rzItemType.CISections
            zDisplayItems = rzItemType.CIDisplayItems
            zFields = rzItemType.CIFields
        End If


        'Create the initial header	line
        Dim zLabels As New Strings
        Dim zFieldIDs As New Strings
        ' Creatable item types get a leading "CI" column, filled from each object's ObjectSpec.
        If gzSession.Cache.CITypes.GetCategory(rzItemType.ObjectID) = ItemType.CategoryType.Creatable Then
            zLabels.Add("CI")
            zFieldIDs.Add("ObjectSpec")
        End If
        Dim zSection As FormSection
        Dim zDisplayItem As FormDisplayItem
        For Each zSection In zSections.GetSubset(eFDIFilterCriteria.All)
            For Each zDisplayItem In zDisplayItems.GetSubset_InSection(zSection.ID, eFDIFilterCriteria.All)
                ' The first four characters of the display item's ObjectID pick its kind: "FLD:"
                ' is a field and "VLK:" is a link. Other kinds add no column.
                Select Case zDisplayItem.ObjectID.Substring(0, 4)
                    Case "FLD:"
                        Dim zField As FieldDef = zFields(zDisplayItem.ObjectID)
                        Select Case zField.Type
                            ' File attachment and large text fields get no column.
                            Case FieldDef.FieldType.FileAttachments, FieldDef.FieldType.LargeText
                                Continue For
                        End Select
                        zLabels.Add(zDisplayItem.LabelText)
                        zFieldIDs.Add(zDisplayItem.ObjectID)
                    Case "VLK:"
                        'Can only show links to a single item
                        Dim strValidLinkKey As String = zDisplayItem.ObjectID
                        Dim strValidLinkID As String = ValidLink.ExtractIDfromValidLinkKey(strValidLinkKey)
                        Dim eDir As ValidLink.Direction = ValidLink.ExtractDirectionfromValidLinkKey(strValidLinkKey)
                        ' A link gets a column only when its source part in the key's direction is
                        ' a list link. The full link key, including its direction, becomes the
                        ' column ID.
                        If gzSession.Cache.ValidLinks(strValidLinkID).SourcePart(eDir).ListLink Then
                            zLabels.Add(zDisplayItem.LabelText)
                            zFieldIDs.Add(strValidLinkKey)
                        End If
                End Select
            Next
        Next

        'Write out the header
        rzOutput.WriteLine(zLabels.ToStringDelim(","))

        For Each zLO As CIObject In rzLOs
            Dim zValues As New Strings
            For Each strFieldID As String In zFieldIDs
                Dim strValue As String
                ' Each value is formatted from the object for its column ID, whether that is a
                ' field or a link key. It is then trimmed, its quotes are doubled and it is
                ' wrapped in quotes, so He said "hi" becomes "He said ""hi""".
                strValue = GeneralCimeraFunctions.GetValueFormattedFromLiveObject_(zLO, gzSession.Cache, gzSession.Cache.GetGeneralObjectCache, strFieldID)
                'Any quotes need to be escaped
                zValues.Add("""" & strValue.Trim.Replace("""", """""") & """")
            Next
            'value	line
            rzOutput.WriteLine(zValues.ToStringDelim(","))
        Next

    End Sub


End Module
