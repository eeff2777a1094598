Imports System.IO

''' <summary>
''' File helpers: text to and from files and temporary files, and handing files to the programs
''' that open or print them. Paths may use backslashes; they are mapped to the platform separator.
''' </summary>
Public Class FileOperations

#Region "Text files"

    ''' <summary>
    ''' Writes the text to a new file in the temp folder's rstrSubDirectory, named from the prefix
    ''' and the time, and returns its path.
    ''' </summary>
    Public Shared Function String_To_Tempfile(ByVal rstrText As String, ByVal rstrSubDirectory As String, ByVal rstrFilePrefix As String, ByVal rstrExtension As String, Optional ByVal rblnOpenFile As Boolean = False) As String
        Dim lstrDirectory As String = Path.Combine(Path.GetTempPath(), LocalPath(rstrSubDirectory))
        Directory.CreateDirectory(lstrDirectory)
        Dim lstrFile As String = Path.Combine(lstrDirectory, rstrFilePrefix & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & "." & rstrExtension)
        String_To_File(rstrText, lstrFile, rblnOpenFile)
        Return lstrFile
    End Function

    ''' <summary>Writes the text to the file, replacing it, and opens it when asked.</summary>
    Public Shared Sub String_To_File(ByVal rstrText As String, ByVal rstrFileName As String, Optional ByVal rblnOpenFile As Boolean = False)
        File.WriteAllText(LocalPath(rstrFileName), rstrText)
        If rblnOpenFile Then OpenFile(rstrFileName)
    End Sub

    Public Shared Function File_To_String(ByVal rstrFileName As String) As String
        Return File.ReadAllText(LocalPath(rstrFileName))
    End Function

#End Region

#Region "Attributes and names"

    Public Shared Sub File_ReadOnlyOff(ByVal rstrFileName As String)
        Dim lstrFile As String = LocalPath(rstrFileName)
        File.SetAttributes(lstrFile, File.GetAttributes(lstrFile) And Not FileAttributes.ReadOnly)
    End Sub

    ''' <summary>True when the name holds a character no path may hold (also &lt; &gt; | ? * and ").</summary>
    Public Shared Function ContainsIllegalFileNameChars(ByVal rstrName As String) As Boolean
        Return rstrName.IndexOfAny(Path.GetInvalidPathChars()) >= 0 OrElse rstrName.IndexOfAny("<>|?*""".ToCharArray()) >= 0
    End Function

    Private Shared Function LocalPath(ByVal rstrPath As String) As String
        Return rstrPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

#End Region

#Region "Opening"

    ''' <summary>
    ''' Opens the file with the program the system associates with it. On Linux and the like that
    ''' is the desktop's xdg-open: Mono's shell start would run the document itself.
    ''' </summary>
    Public Shared Sub OpenFile(ByVal rstrFileName As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & LocalPath(rstrFileName) & """") With {.UseShellExecute = False})
        Else
            ActionFile("", LocalPath(rstrFileName), "")
        End If
    End Sub

    ''' <summary>
    ''' Prints the file on the default printer. On Linux and the like that is the system's print
    ''' command lp; what it says when it cannot print (no printer, no print service) is raised.
    ''' </summary>
    Public Shared Sub PrintFile(ByVal rstrFileName As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Dim lzPrint As Process = Process.Start(New ProcessStartInfo("lp", """" & LocalPath(rstrFileName) & """") With {.UseShellExecute = False, .RedirectStandardError = True})
            Dim lstrError As String = lzPrint.StandardError.ReadToEnd()
            lzPrint.WaitForExit()
            If lzPrint.ExitCode <> 0 Then Throw New IOException(lstrError.Trim())
        Else
            ActionFile("print", LocalPath(rstrFileName), "")
        End If
    End Sub

    ''' <summary>Starts rstrFile (a document or a program) with the shell verb and arguments given.</summary>
    Public Shared Sub ActionFile(ByVal rstrVerb As String, ByVal rstrFile As String, ByVal rstrArguments As String)
        Dim lzStart As New ProcessStartInfo(rstrFile, rstrArguments)
        lzStart.UseShellExecute = True
        lzStart.Verb = rstrVerb
        Process.Start(lzStart)
    End Sub

#End Region

End Class
