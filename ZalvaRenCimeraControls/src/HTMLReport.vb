Imports System.IO
Imports System.Text
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

' Class for build an HTML document printable to a printer
Public Class HTMLReport

#Region "Member Variable Declarations"

Private mstrTitle As String
Private mstrBody As String
Private mstrPath As String
Private mstrSavedFilePath As String

#End Region

#Region "Enums"

Private Enum eOutputAction
    Print = 0
    Open = 1
End Enum

#End Region

#Region "Public Methods"

'Method to output a report
Public Function Report(ByVal rstrTemplateFileName As String, ByRef rzErr As ErrorInfo) As Integer

    Return Output(rstrTemplateFileName, eOutputAction.Open, rzErr)

End Function

'Method to output a report
Public Function Print(ByVal rstrTemplateFileName As String, ByRef rzErr As ErrorInfo) As Integer
    Return Output(rstrTemplateFileName, eOutputAction.Print, rzErr)

End Function

#End Region

#Region "Private Methods"
Private Function Output(ByVal rstrTemplateFileName As String, ByVal reOutputAction As eOutputAction, ByRef rzErr As ErrorInfo) As Integer
    'Method to print or open a report

    Dim nRetVal As Integer

    Try
        ' The page is written only once per object. Later calls reuse the saved file, so
        ' Title, ReportBody or Path changed after the first output do not show up in it.
        If mstrSavedFilePath = "" Then
            'If this hasn't already been output, then write it to a file
            nRetVal = WriteReport(rstrTemplateFileName, rzErr)
            ' A code above 4 stops the output. A code of 4 or less lets the saved file be
            ' printed or opened.
            If nRetVal > 4 Then Return nRetVal
        End If

        Try
            'Print or open the file
            Select Case reOutputAction
                Case eOutputAction.Print
                    FileOperations.PrintFile(mstrSavedFilePath)
                Case eOutputAction.Open
                    FileOperations.OpenFile(mstrSavedFilePath)
            End Select

        Catch ex As Exception
            ' Failures while printing or opening are reported with the file path. The file
            ' itself is kept for the next call.
            Return rzErr.AddError(CimeraGUIError.CIG006(mstrSavedFilePath, ex.Message))
        End Try

        Output = 0

    Catch ex As Exception
        Output = rzErr.AddError(CimeraError.CIM001(ex))
    End Try

End Function
Private Function WriteReport(ByVal rstrTemplateFileName As String, ByRef rzErr As ErrorInfo) As Integer
    'Write the report for the given template to a temporary file

    Dim strFileName As String
    Dim strTempPath As String
    Dim zStreamWriter As StreamWriter
    Dim zFileStream As FileStream
    Dim strHTML As String

    Try
        ' Cleared first so that a failed write leaves no path behind, and the next Output call
        ' tries to write again.
        mstrSavedFilePath = ""

        strFileName = rstrTemplateFileName
        If strFileName = "" Then strFileName = "Default Report Template.htm"

        'Get the html for this template file
        strHTML = ""
        WriteReport = GetHTML(strFileName, strHTML, rzErr)
        If WriteReport > 4 Then Exit Function

        'Make a reports folder in the temp folder
        strTempPath = CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Printing") & "\Report" & "_" & strFileName

        'Check to see if file currently exists
        If File.Exists(strTempPath) Then

            'If it does, set the attribute to normal
            File.SetAttributes(strTempPath, FileAttributes.Normal)
        End If

        'Open the file, create it if it doesn't exist, for writing to
        zFileStream = New FileStream(strTempPath, FileMode.Create)

        zStreamWriter = New StreamWriter(zFileStream)

        Try
            'Write out the html
            zStreamWriter.Write(strHTML)
        Catch ex As IOException
            Return rzErr.AddError(CimeraGUIError.CIG005(strTempPath, ex))
        Finally
            'Close the file
            zStreamWriter.Close()
            zFileStream.Close()
        End Try


        ' Set only after the writer and stream are closed, so a partly written page is never
        ' reused.
        mstrSavedFilePath = strTempPath

        WriteReport = 0

    Catch ex As Exception
        WriteReport = rzErr.AddError(CimeraError.CIM001(ex))
    End Try

End Function

Public Function GetHTML(ByVal rstrTemplateFileName As String, ByRef rstrHTML As String, ByVal rzErr As ErrorInfo) As Integer
    'Get the html for the given template file name

    Dim zStreamReader As StreamReader
    Dim strHTML As String
    Dim strFilePath As String
    Dim strPath As String
    Dim zHtml As StringBuilder


    Try
        strFilePath = ""
        strPath = ""

        'If this object doesn't specify a path...
        If mstrPath = "" Then

            'Check if the template file is located in the Cimera Plug-ins Directory
            strPath = PlugInManager.GetPluginsDirectoryName()

            strFilePath = strPath & "\" & rstrTemplateFileName

            If Not File.Exists(strFilePath) Then

                'If not, check if it is located in the Cimera Directory
                If Not File.Exists(Application.StartupPath & "\" & rstrTemplateFileName) Then
                    'Can't find the template file anywhere...
                    'Return error
                    rzErr.AddError(CimeraGUIError.CIG003(strFilePath))
                    Return rzErr.AddError(CimeraGUIError.CIG003(Application.StartupPath & "\" & rstrTemplateFileName))
                Else
                    'If the file is in the Cimera Directory, set path to the Cimera Directory
                    strPath = Application.StartupPath
                    strFilePath = strPath & "\" & rstrTemplateFileName
                End If
            End If
        Else
            'This object specified a path
            strPath = mstrPath
            strFilePath = strPath & "\" & rstrTemplateFileName

            If Not File.Exists(strFilePath) Then
                'Can't find the template file in the specified path
                Return rzErr.AddError(CimeraGUIError.CIG003(strFilePath))
            End If
        End If

        'Open the template file for reading
        zStreamReader = File.OpenText(strFilePath)

        'Read in the entire file
        strHTML = ""

        Try
            strHTML = zStreamReader.ReadToEnd
        Catch ex As IOException
            Return rzErr.AddError(CimeraGUIError.CIG004(strFilePath, ex))
        Finally
            'Close the file
            zStreamReader.Close()
        End Try

        'Replace the tokens with the appropriate values
        zHtml = New StringBuilder(strHTML.Replace("{$TITLE$}", mstrTitle))
        zHtml = zHtml.Replace("{$DATE$}", Date.Now.ToLongDateString)
        zHtml = zHtml.Replace("{$TIME$}", Date.Now.ToLongTimeString)
        zHtml = zHtml.Replace("{$DBID$}", gzSession.CimeraDB.DBID)
        zHtml = zHtml.Replace("{$USERNAME$}", gzSession.User.FullName)
        zHtml = zHtml.Replace("{$VERSION$}", Application.ProductVersion)
        zHtml = zHtml.Replace("{$BODY$}", mstrBody)
        ' This is the folder the template was found in, without a trailing backslash.
        zHtml = zHtml.Replace("{$PATH$}", strPath)

        rstrHTML = zHtml.ToString

        GetHTML = 0

    Catch ex As Exception
        GetHTML = rzErr.AddError(CimeraError.CIM001(ex))
    End Try

End Function


#End Region

#Region "Properties"

Public Property ReportBody() As String
    Get
        ReportBody = mstrBody
    End Get
    Set(ByVal value As String)
        mstrBody = value
    End Set
End Property

Public Property Title() As String
    Get
        Title = mstrTitle
    End Get
    Set(ByVal value As String)
        mstrTitle = value
    End Set
End Property

Public Property Path() As String
    Get
        Path = mstrPath
    End Get
    Set(ByVal value As String)
        ' A trailing backslash is trimmed because the file name is joined with "\", e.g.
        ' "C:\Templates\" becomes "C:\Templates".
        mstrPath = value.TrimEnd("\"c)
    End Set
End Property


#End Region


End Class

'' Example HTML template
'<html>
'<head>
'   <title>{$TITLE$}</title>

'</head>
'<body>

'<table width="100%" border="0">
'<tr>
'<td align="left">{$DATE$}</td>
'<td align="center"><H1>{$TITLE$}</H1></td>
'<td align="right"></td>
'</tr>
'</table>

'<hr>
'<table width="100%" border="0">
'<tr>
'<td align="left"></td>
'<td align="center"><H3>{$BODY$}</H3></td>
'<td align="right"></td>
'</tr>
'</table>

'</body>
'</html>
