' Base for plug-ins that run related queries and, when the debugging flag is set, expose their
' intermediate results. The pre-query method clears each parameter set's do-not-return flags. The
' post-query method formats the parameters and results as text, optionally opening it as a temp
' file. Both methods do nothing when the flag is false, and they show exceptions in the error form
' rather than throwing.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public MustInherit Class CimeraPlugInWithDiagnostics
    Inherits CimeraPlugIn

    Public Sub IfDebugging_DiagnosticsPreQuery(ByVal rblnAreWeDebugging As Boolean, ByRef rzRQPs As RelatedQueryParametersCollection)

        Try
            If Not rblnAreWeDebugging Then Exit Sub

            For Each lzRQP As RelatedQueryParameters In rzRQPs
                lzRQP.BaseQueryResultsAreIntermediary_DoNotReturnResults = False
                lzRQP.IsIntermediary_DoNotReturnResults = False
            Next

        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try

    End Sub

    Public Function IfDebugging_DiagnosticsPostQuery(
             ByVal rblnAreWeDebugging As Boolean, ByVal rzResults As LiveObjects, ByRef rzRQPs As RelatedQueryParametersCollection,
             ByVal rstrPluginFullName As String, ByVal rstrFileNamePrefix As String, ByVal rblnOpenTextFile As Boolean) As String
        Try
            ' An empty string means either not debugging or a caught failure.
            If Not rblnAreWeDebugging Then Return ""

            Dim lstrDebugText As String = "'" & rstrPluginFullName & "' Diagnostic Information : (because Admin Mode is set ON)" & vbCrLf & vbCrLf
            lstrDebugText &= rzRQPs.FormatRQPsToString(rzResults, gzSession.Cache)

            If rblnOpenTextFile Then FileOperations.String_To_Tempfile(lstrDebugText, "Plugins", rstrFileNamePrefix, "txt", True)

            Return lstrDebugText

        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
            Return ""
        End Try
    End Function

End Class
