Imports System.Diagnostics
Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' CimeraCLI in LOCAL mode against a fresh starter database in a folder of its own.
''' </summary>
<Collection("CimeraServer")>
Public Class CimeraCLITests
    Implements IDisposable

    ''' <summary>
    ''' A new folder per test class instance under the temp folder; xUnit makes a new instance for
    ''' each test, so each test gets its own starter database folder, which Dispose deletes with
    ''' everything in it.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraCLITests", Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' RunCLI feeds this text to Console.In. It stays empty unless a test sets it first, so a read
    ''' gets end of input straight away.
    ''' </summary>
    Private mstrInput As String = ""
    ' CimeraCLI's machine-wide client cache: one that an earlier run left is put aside for the test.
    Private ReadOnly mstrCache As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZalvaRen", "Cimera", "Client", "LocalCache.db")
    ''' <summary>
    ''' A unique aside name, so a cache kept from one run can never overwrite one kept by another
    ''' run.
    ''' </summary>
    Private ReadOnly mstrCacheKept As String = mstrCache & "." & Guid.NewGuid.ToString("N")

    ''' <summary>
    ''' This runs before each test. ServerDir is pointed at the test's folder before any Session or
    ''' CLI run, and any existing client cache is moved aside so the test starts without one.
    ''' </summary>
    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        If File.Exists(mstrCache) Then File.Move(mstrCache, mstrCacheKept)
    End Sub

    ''' <summary>
    ''' This undoes the constructor in reverse order. The cache the test produced is deleted before
    ''' the kept one is moved back, because File.Move throws when the destination already exists.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CimeraServerSettings.ServerDir = Nothing
        If File.Exists(mstrCache) Then File.Delete(mstrCache)
        If File.Exists(mstrCacheKept) Then File.Move(mstrCacheKept, mstrCache)
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Runs CimeraCLI's Main in this process with mstrInput as its keyboard, catching what it writes.
    ''' </summary>
    Private Function RunCLI(ByRef rstrOut As String, ByRef rstrErr As String, ByVal ParamArray rstrArgs() As String) As Integer
        Dim lzOut As New StringWriter, lzErr As New StringWriter
        ' Console is process-wide, so the original streams are kept and restored. Otherwise later
        ' tests would write into these writers. The class's collection keeps xUnit from running
        ' these tests in parallel with the others in that collection.
        Dim lzOldOut As TextWriter = Console.Out, lzOldErr As TextWriter = Console.Error, lzOldIn As TextReader = Console.In
        Console.SetOut(lzOut)
        Console.SetError(lzErr)
        Console.SetIn(New StringReader(mstrInput))
        Try
            Return Cimera_CLI.CimeraCLI.Main(rstrArgs)
        Finally
            Console.SetOut(lzOldOut)
            Console.SetError(lzOldErr)
            Console.SetIn(lzOldIn)
            rstrOut = lzOut.ToString
            rstrErr = lzErr.ToString
        End Try
    End Function

    ''' <summary>
    ''' The item is created through a Session first, then the CLI runs two queries in order: one
    ''' printed to the console and one appended to a CSV file by "&gt;&gt;".
    ''' </summary>
    <Fact>
    Public Sub FindQueryPrintsTheItemsAndWritesThemAsCSV()
        ' An item of the starter type Server, made through the session as the GUI makes it.
        Dim lzSession As New Session, lzErr As New ErrorInfo, lzCI As CIObject = Nothing
        Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        Assert.True(lzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The name holds a double quote, so the CSV quoting can be checked below.
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "svr""one")
        Assert.True(lzSession.CreateCI(lzCI, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The session is ended before the CLI opens the same folder itself.
        lzSession.Disconnect()

        Dim lstrOut As String = "", lstrErr As String = "", lstrCSV As String = Path.Combine(mstrDir, "out.csv")
        Assert.Equal(0, RunCLI(lstrOut, lstrErr, "-mode:LOCAL", "-userid:ADMIN", "-password:admin", "find server", "find server >> " & lstrCSV))
        Assert.Contains("svr""one", lstrOut)
        Dim lstrLines() As String = File.ReadAllLines(lstrCSV)
        ' The file has a header line plus one line for the single server.
        Assert.Equal(2, lstrLines.Length)
        ' The item's own column, then one for each labelled field on the type's form (the general
        ' section's Bucket and Server's Name).
        Assert.Equal("CI,Bucket,Name", lstrLines(0))
        ' Values are quoted, with their quotes doubled.
        Assert.StartsWith("""", lstrLines(1))
        ' The name svr"one must appear as svr""one in the file: the quote is doubled inside the
        ' quoted value.
        Assert.Contains("svr""""one", lstrLines(1))
    End Sub

    <Fact>
    Public Sub CSVShowsTheItemsLinkedThroughAListLinkOnTheForm()
        ' Servers host servers, a list link shown on Server's form as "Hosts"; host1 hosts guest1.
        Dim lzSession As New Session, lzErr As New ErrorInfo, lzCI As CIObject = Nothing, lzLink As CILink = Nothing
        Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        Dim lzPart1 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False), lzPart2 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 10, True, False)
        lzPart1.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        lzPart2.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, "TYP:SERVER", Nothing))
        ' The Link must be created first, because the ValidLink below refers to the ObjectID it
        ' holds after creation.
        Dim lzObject As CacheObject = New Link("", "Hosting", "", "hosts", "hosted on", Link.LinkType.PeerPeer, 0)
        Assert.True(lzSession.CreateCacheObject(lzObject, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        lzObject = New ValidLink("", "Server hosts server", "", lzObject.ObjectID, ValidLink.LinkType.Normal, True, CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0)
        Assert.True(lzSession.CreateCacheObject(lzObject, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' One key, in the forward direction, serves both as the form item's field name (through
        ' ToString) and as the index into each item's LinkSets.
        Dim lzKey As New ValidLinkKey(lzObject.ObjectID, ValidLink.Direction.Forward)
        Dim lzType As ItemType = DirectCast(lzSession.Cache.CITypes.RawItemTypes("TYP:SERVER"), ItemType)
        ' Adding this labelled item to Server's form is what gives the CSV its "Hosts" column.
        lzType.CIDisplayItems.Add(New FormDisplayItem("SEC:SERVER", lzKey.ToString, 0, 0, "Hosts", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind, FormDisplayItem.InheritableBoolean.Yes,
                                                      FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 0, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.No, "", ""))
        Assert.True(lzSession.UpdateCacheObject(lzType, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        ' The order matters. On the guest1 pass lzLink is still Nothing, so guest1 gets no links.
        ' After guest1 is created, GetNewCILink makes a link to its ObjectID, and the host1 pass
        ' adds that link. The link made after host1 is not used.
        For Each lstrName As String In {"guest1", "host1"}
            Assert.True(lzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr) <= RC_WARNING, lzErr.ToString)
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrName)
            If lzLink IsNot Nothing Then lzCI.LinkSets(lzKey).CILinks.Add(lzLink)
            Assert.True(lzSession.CreateCI(lzCI, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
            Assert.True(lzSession.GetNewCILink(lzKey, "", lzCI.ObjectID, lzLink, lzErr) <= RC_WARNING, lzErr.ToString)
        Next
        lzSession.Disconnect()

        Dim lstrOut As String = "", lstrErr As String = "", lstrCSV As String = Path.Combine(mstrDir, "out.csv")
        Assert.Equal(0, RunCLI(lstrOut, lstrErr, "-mode:LOCAL", "-userid:ADMIN", "-password:admin", "find server where name = 'host1' >> " & lstrCSV))
        ' The expected file has the header with Hosts added, then host1's row with the linked
        ' guest1 in the last column. Every value is quoted.
        Assert.Equal({"CI,Bucket,Name,Hosts", """[Server] host1 (Exists)"",""General"",""host1"",""[Server] guest1 (Exists)"""}, File.ReadAllLines(lstrCSV))
    End Sub

    <Fact>
    Public Sub SyntaxErrorAndMissingUseridEndWithCode8()
        Dim lstrOut As String = "", lstrErr As String = ""
        ' "find server where" is 17 characters long, so position 18 is just past its end, where a
        ' condition was expected.
        Assert.Equal(8, RunCLI(lstrOut, lstrErr, "-mode:LOCAL", "-userid:ADMIN", "-password:admin", "find server where"))
        Assert.Contains("(position 18)", lstrErr)
        ' A single run is expected to report all three bad arguments. 'local' is rejected while
        ' 'LOCAL' is accepted, so mode values are matched by case.
        Assert.Equal(8, RunCLI(lstrOut, lstrErr, "-mode:local", "-bogus:1", "-serverport:abc", "find server"))
        Assert.Contains("Invalid value 'local' for 'mode'", lstrErr)
        Assert.Contains("Invalid argument '-bogus:1'", lstrErr)
        Assert.Contains("Invalid value 'abc' for 'serverport'", lstrErr)
        ' The rejected -mode:local leaves the default SERVER, which needs a server name.
        Assert.Contains("No value for 'Server' supplied", lstrErr)
        Assert.Equal(8, RunCLI(lstrOut, lstrErr, "-mode:LOCAL", "find server"))
        Assert.Contains("No value for 'UserID' supplied", lstrErr)
    End Sub

    <Fact>
    Public Sub AnArgumentWithoutAValueIsReportedAsInvalid()
        Dim lstrOut As String = "", lstrErr As String = ""
        ' Without a colon and a value, "-userid" counts as an invalid argument rather than an
        ' empty UserID.
        Assert.Equal(8, RunCLI(lstrOut, lstrErr, "-mode:LOCAL", "-userid", "find server"))
        Assert.Contains("Invalid argument '-userid'", lstrErr)
    End Sub

    <Fact>
    Public Sub InteractiveModePromptsRetriesThePasswordAndRunsQueriesUntilQuit()
        Dim lstrOut As String = "", lstrErr As String = ""
        ' The lines are used in order: the UserID prompt gets ADMIN, "wrong" fails logon
        ' (CIU041E), and "admin" is the retry. Then "find server" returns 0, "find server where"
        ' returns 8 and "q" quits, so the last "find server" is never read.
        mstrInput = "ADMIN" & vbLf & "wrong" & vbLf & "admin" & vbLf & "find server" & vbLf & "find server where" & vbLf & "q" & vbLf & "find server" & vbLf
        ' The exit code is that of the last query run before quit.
        Assert.Equal(8, RunCLI(lstrOut, lstrErr, "-i", "-mode:LOCAL"))
        Assert.Contains("UserID (String)", lstrOut)
        Assert.Contains("CIU041E", lstrErr)
        Assert.Contains("Logged in", lstrOut)
        Assert.Contains("(position 18)", lstrErr)
    End Sub

    <Fact>
    Public Sub InteractiveModeEndsAtTheEndOfItsInputAsAtQuit()
        Dim lstrOut As String = "", lstrErr As String = ""
        ' The input has no "q" line: the loop is expected to stop at end of input, exit 0 and
        ' write nothing to the error stream.
        mstrInput = "find server" & vbLf
        Assert.Equal(0, RunCLI(lstrOut, lstrErr, "-i", "-mode:LOCAL", "-userid:ADMIN", "-password:admin"))
        Assert.Equal("", lstrErr)
    End Sub

    ''' <summary>
    ''' Runs a copy of CimeraCLI.exe with its own CimeraCLI.exe.config (the rest of the program is
    ''' found beside the tests) and gives back what it wrote to the error stream.
    ''' </summary>
    Private Function RunCLIWithConfig(ByVal rstrAppSettings As String, ByRef rstrErr As String, ByVal rstrArgs As String) As Integer
        Dim lstrBin As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(mstrDir)
        ' The exe is copied into the test folder so that the config file written beside it is the
        ' one it reads.
        File.Copy(Path.Combine(lstrBin, "CimeraCLI.exe"), Path.Combine(mstrDir, "CimeraCLI.exe"), True)
        File.WriteAllText(Path.Combine(mstrDir, "CimeraCLI.exe.config"), "<configuration><appSettings>" & rstrAppSettings & "</appSettings></configuration>")
        ' The whole argument string goes to mono after the quoted exe path, so spaces split it
        ' into separate arguments.
        Dim lzStart As New ProcessStartInfo("mono", """" & Path.Combine(mstrDir, "CimeraCLI.exe") & """ " & rstrArgs)
        lzStart.UseShellExecute = False
        lzStart.RedirectStandardError = True
        lzStart.RedirectStandardOutput = True
        ' MONO_PATH points at the test's own bin folder, so the copied exe finds the rest of the
        ' program's assemblies there.
        lzStart.EnvironmentVariables("MONO_PATH") = lstrBin
        Using lzProcess As Process = Process.Start(lzStart)
            ' Standard output is read to its end and thrown away. Only the error text is returned.
            lzProcess.StandardOutput.ReadToEnd()
            rstrErr = lzProcess.StandardError.ReadToEnd()
            ' The process must have exited before ExitCode can be read.
            lzProcess.WaitForExit()
            Return lzProcess.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub DefaultsThenConfigThenArguments()
        Dim lstrErr As String = ""
        ' The invalid Mode makes the CLI keep its default SERVER mode. Server and QueryServer are
        ' given, and UseProxy is turned on.
        Const cstrConfig As String = "<add key='Mode' value='REMOTE'/><add key='Server' value='h'/><add key='QueryServer' value='h'/><add key='UseProxy' value='TRUE'/>"
        ' UseProxy TRUE from the config beats the default FALSE; the invalid Mode keeps SERVER.
        Assert.Equal(8, RunCLIWithConfig(cstrConfig, lstrErr, "find"))
        Assert.Contains("Invalid value 'REMOTE' for 'Mode' in App Config file", lstrErr)
        Assert.Contains("No value for 'ProxyServer' supplied", lstrErr)
        ' Arguments beat the config.
        Assert.Equal(8, RunCLIWithConfig(cstrConfig, lstrErr, "-useproxy:FALSE -queryserver: find"))
        Assert.Contains("No value for 'QueryServer' supplied", lstrErr)
    End Sub

End Class
