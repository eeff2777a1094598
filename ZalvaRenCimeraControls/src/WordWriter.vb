Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

''' <summary>
''' Fills a document template with the values of the objects it is given and opens the result.
''' A placeholder [[KEY.FieldID]] takes the field's display value of the object stored under KEY
''' (e.g. [[ITEM.FLD:A$CINAME]], [[SOURCE.ObjectSpec]]). A .docx template has its parts filled;
''' any other template is filled as text. The filled copy goes to the temp folder.
''' </summary>
Public Class WordWriter

    Public Enum Action
        Display
    End Enum

    <Flags()>
    Public Enum Options
        None = 0
    End Enum

    Private Shared ReadOnly mzPlaceholder As New Regex("\[\[(\w+)\.([^\]]+)\]\]")

    ''' <summary>rstrSaveAs names the filled copy; empty gives the template's name with a time stamp.</summary>
    Public Function Write(ByVal rstrTemplatePath As String, ByVal rhshData As Hashtable, ByVal reAction As Action,
                          ByVal reOptions As Options, ByVal rstrSaveAs As String, ByVal rzErr As ErrorInfo) As Integer
        Try
            Dim lstrTarget As String = rstrSaveAs
            If lstrTarget = "" Then
                Dim lstrStem As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(rstrTemplatePath) & Now.ToString(" yyyyMMdd-HHmmss"))
                lstrTarget = lstrStem & Path.GetExtension(rstrTemplatePath)
                ' A copy made in the same second gets a number, so that each object keeps its own document.
                Dim lintCopy As Integer = 1
                While File.Exists(lstrTarget)
                    lintCopy += 1
                    lstrTarget = lstrStem & "-" & lintCopy & Path.GetExtension(rstrTemplatePath)
                End While
            End If
            File.Copy(rstrTemplatePath, lstrTarget, True)
            FileOperations.File_ReadOnlyOff(lstrTarget)
            If Path.GetExtension(lstrTarget).Equals(".docx", StringComparison.OrdinalIgnoreCase) Then
                Using lzZip As ZipArchive = ZipFile.Open(lstrTarget, ZipArchiveMode.Update)
                    For Each lzEntry As ZipArchiveEntry In lzZip.Entries.ToList
                        If Not lzEntry.FullName.StartsWith("word/") OrElse Not lzEntry.FullName.EndsWith(".xml") Then Continue For
                        Dim lstrXml As String
                        Using lzReader As New StreamReader(lzEntry.Open())
                            lstrXml = lzReader.ReadToEnd
                        End Using
                        Dim lstrFilled As String = Fill(lstrXml, rhshData, True)
                        If lstrFilled = lstrXml Then Continue For
                        Using lzWriter As New StreamWriter(lzEntry.Open())
                            lzWriter.BaseStream.SetLength(0)
                            lzWriter.Write(lstrFilled)
                        End Using
                    Next
                End Using
            Else
                File.WriteAllText(lstrTarget, Fill(File.ReadAllText(lstrTarget), rhshData, False))
            End If
            If reAction = Action.Display Then FileOperations.OpenFile(lstrTarget)
        Catch ex As Exception
            rzErr.AddError(CimeraGUIError.CIG101(ex))
        End Try
        Return rzErr.RC
    End Function

    Private Shared Function Fill(ByVal rstrText As String, ByVal rhshData As Hashtable, ByVal rblnXml As Boolean) As String
        Return mzPlaceholder.Replace(rstrText,
            Function(lzMatch As Match)
                Dim lstrValue As String = GetValue(rhshData(lzMatch.Groups(1).Value.ToUpper), lzMatch.Groups(2).Value)
                Return If(rblnXml, Security.SecurityElement.Escape(lstrValue), lstrValue)
            End Function)
    End Function

    Private Shared Function GetValue(ByVal rzObject As Object, ByVal rstrFieldID As String) As String
        If TypeOf rzObject Is CIObject Then
            Return CType(rzObject, CIObject).GetValue(CIObject.Format.Display, gzSession.Cache, Nothing, rstrFieldID, "", 0, True)
        ElseIf TypeOf rzObject Is CILink AndAlso CType(rzObject, CILink).Fields.Exists(rstrFieldID) Then
            Return gzSession.Cache.ResolveObjectReferences(CType(rzObject, CILink).Fields(rstrFieldID).Value)
        End If
        Return ""
    End Function

End Class
