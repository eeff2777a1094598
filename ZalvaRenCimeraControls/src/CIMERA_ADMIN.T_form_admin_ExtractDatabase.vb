' Provides an administrative window for creating, updating, dropping and inspecting extract
' database tables through the shared gzSession object. Display builds the form, sets its heading
' text and shows it without blocking. Each extract handler passes the prefix typed in txtPrefix to
' a gzSession call. It then shows any returned ErrorInfo with a positive RC through
' Form_ErrorDisplay and writes the returned log or schema text to a temporary file via
' FileOperations. Any exception raised along the way is wrapped by CimeraError.CIM001 and shown in
' the same error dialog.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public Class form_admin_ExtractDatabase

#Region "Initialisation and Disposal"

    ''' <summary>
    ''' Initialize runs before Show, so the heading is already set when the form appears. Because
    ''' the form is shown modelessly, the caller gets the live instance back.
    ''' </summary>
    Public Shared Function Display() As form_admin_ExtractDatabase
        Dim wform As New form_admin_ExtractDatabase()

        wform.Initialize()
        wform.Show()

        Return wform
    End Function

    Private Sub Initialize()
        lblHeading.Text = "Extract Database Maintenance : " & ControlChars.CrLf & _
              "Create and update a de-normalised set of extract database tables containing a copy of all Cimera data." & _
              ControlChars.CrLf & _
              "This form is for ad-hoc administrative use only, the extract database should be maintained vis scheduled jobs and not from the GUI client"
    End Sub

#End Region

#Region "Extract Database Maintenance"

    Private Sub cmdExtractDatabase_Create_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractDatabase_Create.Click
        ' Create a new Extract Database and populate it with data from the Cimera Database
        Dim log As String
        Dim error_ As ErrorInfo
        Try
            gzSession.ExtractDatabase_Create(Me.txtPrefix.Text, log, error_)
            ' A positive RC is reported, but the log is still written out afterwards so the user
            ' can inspect what the create step recorded.
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
            End If
            FileOperations.String_To_Tempfile(log, "", "ExtractLog", "txt", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdExtractDatabase_Update_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractDatabase_Update.Click
        ' Update the extract tables
        Dim log As String
        Dim error_ As ErrorInfo
        Try
            ' Follows the same flow as create: errors are shown first and the returned log is
            ' saved regardless of RC.
            gzSession.ExtractDatabase_ApplyUpdates(Me.txtPrefix.Text, log, error_)
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
            End If
            FileOperations.String_To_Tempfile(log, "", "ExtractLog", "txt", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub cmdExtractDatabase_DropTables_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractDatabase_DropTables.Click
        Dim log As String
        Dim error_ As ErrorInfo
        Try
            ' The prompt shows the prefix with XTR_ in front, so a prefix of ABC appears as
            ' XTR_ABC, while the call below receives only the bare prefix text. Answering No
            ' returns before any gzSession call is made.
            If MsgBox(String.Format("Drop all extract tables that have a prefix ""{0}"". {1} Are you sure you want to continue?", "XTR_" & Me.txtPrefix.Text, ControlChars.CrLf), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            gzSession.ExtractDatabase_DropAllExtractDBTables(txtPrefix.Text, log, error_)
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
            End If
            FileOperations.String_To_Tempfile(log, "", "ExtractLog", "txt", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdExtractDatabase_GetSchema_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExtractDatabase_GetSchema.Click
        Dim dbs As ZalvaRen.Cimera.Common.DBSchema
        Dim data As String
        Dim error_ As ErrorInfo
        Try
            gzSession.ExtractDatabase_GetDBSchemaFromExtractDB(txtPrefix.Text, dbs, error_)
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
                ' RC values from 1 to 4 are shown and the schema is still saved. Above 4, for
                ' example RC 8, the handler stops after the dialog and writes no file.
                If error_.RC > 4 Then Exit Sub
            End If
            ' The schema's XML is passed through GetXMLFormattedString before being saved as an
            ' xml temp file.
            data = CimeraXMLSerializer.GetXMLFormattedString(dbs.ToXML.OuterXml)
            ZalvaRen.Utilities.FileOperations.String_To_Tempfile(data, "", "ExtractDBSchema", "xml", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub txtGetSchemaFromItemTypes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetSchemaFromItemTypes.Click
        Dim dbs As ZalvaRen.Cimera.Common.DBSchema
        Dim data As String
        Dim error_ As ErrorInfo
        Try
            gzSession.ExtractDatabase_GetDBSchemaFromMetadata(txtPrefix.Text, dbs, error_)
            ' Unlike the extract-database variant, any positive RC here is shown and the handler
            ' still goes on to serialise the schema.
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
            End If
            data = CimeraXMLSerializer.GetXMLFormattedString(dbs.ToXML.OuterXml)
            ZalvaRen.Utilities.FileOperations.String_To_Tempfile(data, "", "DBSchemaFromTYPs", "xml", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtViewLogFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtViewLogFile.Click
        Dim log As String
        Dim error_ As ErrorInfo
        Try
            ' Fetches the stored log for the given prefix rather than running an operation, and
            ' saves it with the ExtractDBLog name argument instead of ExtractLog.
            gzSession.ExtractDatabase_GetLogData(txtPrefix.Text, log, error_)
            If error_.RC > 0 Then
                Form_ErrorDisplay.Display(error_)
            End If

            FileOperations.String_To_Tempfile(log, "", "ExtractDBLog", "txt", True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
        ' Dispose follows Close so the form's resources are released when the user leaves the
        ' window.
        Me.Dispose()
    End Sub

End Class
