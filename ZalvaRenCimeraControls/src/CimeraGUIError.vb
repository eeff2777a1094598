' Builds the error, warning and information objects that the user-interface layer reports, one
' shared factory function per code. Each factory returns a new CimeraError from four positional
' values: a code string, a one-line message, a detail text built from the arguments, and an
' ErrorClass category. The detail usually ends with the exception's ToString output, which in .NET
' carries the type, message, inner exceptions and stack trace. The factories keep no state and do
' not depend on each other, so callers may use them in any order. CIG056 takes its detail from
' CIG056Text, and CIG160 and CIG265 pass connection strings through HidePassword first.
Imports ZalvaRen.Cimera.Common
Imports System.Data.SqlClient

''' <summary>
''' Only shared members are declared, so callers write CimeraGUIError.CIGnnn(...) without creating
''' an instance. Every factory returns a plain CimeraError and never a CimeraGUIError. The letter at
''' the end of each code and the ErrorClass argument are chosen separately: CIG020E is
''' errSimpleError while CIG021E is errUncommonError, and CIG003S and CIG004S fall in different
''' classes.
''' </summary>
Public Class CimeraGUIError
    Inherits CimeraError

    '{E}rror constructors
    '{S}erious error
    '{W}arning
    '{I}nformtation

    Public Shared Function CIG001(ByVal rzPlugIn As CimeraPlugIn, ByVal rzEx As Exception) As CimeraError
        ' Reads rzPlugIn.Classname and rzEx.ToString, so the caller must pass a real plug-in and a
        ' real exception. Every code ending in C in this class is paired with
        ' errUnhandledException, as here.
        Return New CimeraError("CIG001C" _
                                , "Unhandled exception occurred in Plug-In. You should report this to your Administrator" _
                                , "Plug-In class:" & rzPlugIn.Classname & _
                                  vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUnhandledException)
    End Function

    ''' <summary>
    ''' Takes the specific ReflectionTypeLoadException so it can read LoaderExceptions, the per-type
    ''' failures that the outer exception's own message does not list.
    ''' </summary>
    Public Shared Function CIG002(ByVal rstrFilePath As String, ByVal rzEx As System.Reflection.ReflectionTypeLoadException) As CimeraError
        ' The detail text is assembled in a StringBuilder because the number of loader exceptions
        ' is not fixed.
        Dim sbLoaderExceptions As New Text.StringBuilder

        ' Only each loader exception's Message is kept, not its stack trace. Each message is
        ' followed by CRLF, so two failures "A" and "B" yield "A", CRLF, "B", CRLF, with a
        ' trailing line break.
        For Each ex As System.Exception In rzEx.LoaderExceptions
            sbLoaderExceptions.Append(ex.Message)
            sbLoaderExceptions.Append(vbCrLf)
        Next
        ' The file path goes into the message rather than the detail, so the user sees which
        ' plug-in file failed without opening the detail text.
        Return New CimeraError("CIG002C" _
                                , "Unhandled exception occurred whilst loading Plug-Ins from " & rstrFilePath _
                                , "Loader Exceptions: " & sbLoaderExceptions.ToString, CimeraError.ErrorClass.errUnhandledException)
    End Function

    Public Shared Function CIG003(ByVal rstrFilePath As String) As CimeraError
        ' Takes only the path and no exception, because the caller has found the template missing
        ' rather than caught a failure. Compare CIG041, which reports the same condition with the
        ' path in the message and errSimpleError.
        Return New CimeraError("CIG003S" _
                                , "Report template not found" _
                                , "Template file path: " & rstrFilePath, CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG004(ByVal rstrFilePath As String, ByVal rzEx As System.IO.IOException) As CimeraError
        ' Accepts only IOException, so it fits a Catch block that filters on that type. It pairs
        ' with CIG005: same class and layout, but this one covers reading the template and CIG005
        ' covers writing the temporary report.
        Return New CimeraError("CIG004S" _
                                , "IO Exception thrown whilst attempting to read report template" _
                                , "Template file path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errEnvironmentError)
    End Function

    Public Shared Function CIG005(ByVal rstrFilePath As String, ByVal rzEx As System.IO.IOException) As CimeraError
        ' Same layout as CIG004, with "File path" instead of "Template file path" so the two
        ' failures can be told apart in the detail.
        Return New CimeraError("CIG005S" _
                                , "IO Exception thrown whilst attempting to write temporary report file" _
                                , "File path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errEnvironmentError)
    End Function

    Public Shared Function CIG006(ByVal rstrFilePath As String, ByVal rstrFileViewerMsg As String) As CimeraError
        ' Takes the viewer's failure text as a string rather than an exception, so a caller can
        ' report a failed viewer start even when no exception object exists.
        Return New CimeraError("CIG006S" _
                                , "Error starting file viewer" _
                                , "File path: " & rstrFilePath & vbCrLf & "Error: " & rstrFileViewerMsg, CimeraError.ErrorClass.errEnvironmentError)
    End Function

    Public Shared Function CIG007(ByVal rzEx As Exception) As CimeraError
        ' One of the generic exception-only factories: the message is fixed, and the detail is
        ' "Exception: " followed by the full exception text.
        Return New CimeraError("CIG007E" _
                                , "Exception occurred whilst parsing XML" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG008(ByVal rstrOldObjID As String, ByVal rstrNewObjID As String) As CimeraError
        ' Both IDs go on one detail line separated by a comma. With old "A1" and new "B2" the
        ' detail reads "Old Object ID: A1, New Object ID: B2".
        Return New CimeraError("CIG008E" _
                                , "Object ID cannot be changed during update" _
                                , "Old Object ID: " & rstrOldObjID & ", New Object ID: " & rstrNewObjID, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG009(ByVal rstrNewObjID As String) As CimeraError
        ' Only the rejected new ID is reported; the object already cached under that ID is not
        ' described.
        Return New CimeraError("CIG009E" _
                                , "An object already exists in the cache with this Object ID" _
                                , "New Object ID: " & rstrNewObjID, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG010(ByVal rstrNewObjID As String) As CimeraError
        ' Like CIG009, carries only the new ID. The message does not say which rule the ID broke.
        Return New CimeraError("CIG010E" _
                                , "Invalid Object ID for this type of object" _
                                , "New Object ID: " & rstrNewObjID, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG011(ByVal rzEx As Exception) As CimeraError
        ' Fixed message with the exception in the detail, classed errSimpleError.
        Return New CimeraError("CIG011E" _
                                , "Error setting up Sections and Fields" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG012(ByVal rzEx As Exception) As CimeraError
        ' Produces the same message, detail layout and class as CIG036. Only the code string tells
        ' the two apart in logs.
        Return New CimeraError("CIG012E" _
                                , "Error Initializing Form" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG013(ByVal rzEx As Exception, ByVal rstrUnresolvedExpression As String, ByVal rstrResolvedExpression As String) As CimeraError
        ' The unresolved expression comes first, then the resolved one, each on its own line, so
        ' the text before and after resolution can be compared. The exception follows on a third
        ' line.
        Return New CimeraError("CIG013E" _
                                , "Error performing Custom Action" _
                                , "Unresolved Expression to execute : " & rstrUnresolvedExpression & vbCrLf & "Resolved Expression to execute : " & rstrResolvedExpression & vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG014(ByVal rzEx As Exception) As CimeraError
        ' The message says the application will end when the window is closed, but this factory
        ' only builds the object; any termination depends on the caller. The detail puts support
        ' guidance before the exception text.
        Return New CimeraError("CIG014C" _
                                , "A serious error has occurred.  You should report this error to Cimera Technical Support. Cimera will terminate when you close this window", "It will really help us to diagnose the problem if you can repeat it and provide a full description of the circumstances in which it occurs" & vbCrLf & "You can do this by contacting the ZalvaRen Support Team by telephone or by emailing details to support@zalvaren.com." & vbCrLf & vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUnhandledException)
    End Function

    Public Shared Function CIG015(ByVal rzEx As Exception) As CimeraError
        ' Reports a saved query the editor could not load. Classed errUncommonError even though
        ' its code ends in S.
        Return New CimeraError("CIG015S" _
                                , "The Query Editor is unable to load specified query. It may have been created in an earlier, incompatible version", "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Accepts Nothing for the list item and substitutes a fixed sentence, so this factory can be
    ''' called from a handler that never got a usable item.
    ''' </summary>
    Public Shared Function CIG017(ByVal rlviFaulty As ListViewItem) As CimeraError
        Dim strListViewItem As String
        strListViewItem = ""
        ' A real item is described by its own ToString text. A null item gets the literal sentence
        ' with "nothing" in double quotes, written as doubled quote marks inside the VB string.
        If Not rlviFaulty Is Nothing Then
            strListViewItem = rlviFaulty.ToString
        Else
            strListViewItem = "ListViewItem in error is ""nothing"""
        End If

        ' The detail is only the item description, with no exception text, because no exception is
        ' passed in.
        Return New CimeraError("CIG017S" _
                                , "Error encountered whilst trying to display item list. This is probably caused by meta-data errors" _
                                , strListViewItem, CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' The file name sits in single quotes inside the message itself, so it is visible without the
    ''' detail. The exception goes to the detail.
    ''' </summary>
    Public Shared Function CIG018(ByVal rstrFileName As String, ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG018S" _
                                , "Exception occurred whilst trying to create file '" & rstrFileName & "'" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Takes no arguments and returns an information entry with an empty detail, for reporting an
    ''' empty result rather than a failure.
    ''' </summary>
    Public Shared Function CIG019() As CimeraError
        Return New CimeraError("CIG019I" _
                            , "No job logs found", "", CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG020(ByVal rstrGroupByField As String) As CimeraError

        ' The detail names the missing summary field and lists two possible causes, the second
        ' being that every selected item is blank for that field. It ends with a blank line and a
        ' single space.
        Return New CimeraError("CIG020E" _
                                , "Warning : Field not found trying to Summarise data. " _
                                , "Exception: Summary field '" & rstrGroupByField & "' does not exist." & vbCrLf & _
                                  "This may be because " & vbCrLf & _
                                  " 1) the field does not exist" & vbCrLf & _
                                  " 2) the field is valid but all selected items have <blank> data values for it and therefore it cannot be used to summarise on." & vbCrLf & vbCrLf & " " _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    ''' <summary>
    ''' Shares its advice sentence about data changed by another user with CIG022 and CIG054. Only
    ''' the message line and code differ; CIG054 is also classed errSimpleError instead of
    ''' errUncommonError.
    ''' </summary>
    Public Shared Function CIG021(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG021E" _
                                , "Exception occurred whilst trying to create a Chart. " _
                                , "This can sometimes be caused by the underlying data being changed by another user. Try refreshing the screen." & vbCrLf & vbCrLf & "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Same layout and class as CIG021, for export rather than charting.
    ''' </summary>
    Public Shared Function CIG022(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG022E" _
                                , "Exception occurred whilst trying to Export. " _
                                , "This can sometimes be caused by the underlying data being changed by another user. Try refreshing the screen." & vbCrLf & vbCrLf & "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Takes any Exception and shows only its text. CIG077 instead takes SqlException together with
    ''' the SQL text.
    ''' </summary>
    Public Shared Function CIG023(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG023E" _
                                , "Exception occurred executing the SQL. " _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG024(ByVal rstrFilename As String, ByVal rstrMsg As String) As CimeraError
        ' The detail is labelled "Exception:" but holds the caller's message string, because no
        ' exception object is passed.
        Return New CimeraError("CIG024E" _
                                , "Error opening file : " & rstrFilename _
                                , "Exception: " & rstrMsg _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' The detail explains the selection limit before the exception text, which follows on the next
    ''' line without its own label.
    ''' </summary>
    Public Shared Function CIG025(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG025E" _
                                , "Too many files have been selected." _
                                , "Exception: There is a Microsoft imposed limit to the number of files that can be selected which depends on the length of the names of the files. Please select the files you wish to add in smaller batches." & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Generic counterpart of CIG025 for other failures while adding files, in the same class.
    ''' </summary>
    Public Shared Function CIG026(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG026E" _
                                , "Error adding files." _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Information entry whose message quotes the stem name. For "Plan" it reads "There are no
    ''' versions for 'Plan'".
    ''' </summary>
    Public Shared Function CIG027(ByVal rstrCIStemName As String) As CimeraError
        Return New CimeraError("CIG027I" _
                                , "There are no versions for '" & rstrCIStemName & "'" _
                                , "", CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG028(ByVal rstrFieldTitle As String, ByVal rstrFieldId As String, ByVal rstrInvalidValue As String) As CimeraError
        ' String.Format puts the field title in the message and the ID and bad value in the
        ' detail. Title "Owner", ID "F12" and value "x9" give "...in field 'Owner'. Resetting to
        ' blank" and "FieldId: F12, Invalid value: x9". The reset is only announced here; this
        ' function does not change the field.
        Return New CimeraError("CIG028W" _
                                , String.Format("Invalid Group/User reference found in field '{0}'. Resetting to blank", rstrFieldTitle) _
                                , String.Format("FieldId: {0}, Invalid value: {1}", rstrFieldId, rstrInvalidValue) _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    ''' <summary>
    ''' The detail is the bare exception text with no "Exception:" label. CIG030, CIG033, CIG034 and
    ''' CIG067 follow the same pattern.
    ''' </summary>
    Public Shared Function CIG029(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG029E" _
                                , "Error pasting clipboard contents." _
                                , rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    ''' <summary>
    ''' Same shape as CIG029 for a failed drop, but classed errSimpleError rather than
    ''' errUncommonError.
    ''' </summary>
    Public Shared Function CIG030(ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIG030E" _
                                , "Error dropping file." _
                                , rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    ''' <summary>
    ''' Gathers the context of a field that failed to initialise: the display item, its field
    ''' definition and rule, the object description, the data value and the activity. Each
    ''' definition object adds an XML block to the detail.
    ''' </summary>
    Public Shared Function CIG031(ByVal rzEx As Exception, ByVal rzFormDisplayItem As FormDisplayItem, ByVal rzFieldDef As FieldDef, ByVal rzFieldRule As FieldRule _
                                  , ByVal rstrObjectDesc As String, ByVal rstrDataValue As String, ByVal rstrActivity As String) As CimeraError

        ' strDisplayItem and strFieldDef stay empty unless the matching argument is present, so
        ' absent parts add nothing, not even blank lines.
        Dim strDisplayItem As String = ""
        Dim strFieldDef As String = ""

        ' Stays empty when no FieldDef is given, so the "Field Name" line then shows nothing after
        ' its tabs.
        Dim strFieldDefName As String = ""

        ' Each block is a title line, the object's XML from GetXMLFormattedString, and two line
        ' breaks that separate it from the next block.
        If Not rzFormDisplayItem Is Nothing Then
            strDisplayItem = "FormDisplayItem" & vbCrLf & _
                             rzFormDisplayItem.GetXMLFormattedString & vbCrLf & vbCrLf
        End If

        If Not rzFieldDef Is Nothing Then
            ' The definition block is appended to strFieldDef, which is still empty at this point.
            ' That lets the rule block below be added after it in the same variable.
            strFieldDef = strFieldDef & "Field Def" & vbCrLf & _
                          rzFieldDef.GetXMLFormattedString & vbCrLf & vbCrLf
            strFieldDefName = rzFieldDef.Name
        End If

        If Not rzFieldRule Is Nothing Then
            ' Appending rather than assigning keeps the definition block, so with both present the
            ' detail shows "Field Def" then "Field Rule".
            strFieldDef = strFieldDef & "Field Rule" & vbCrLf & _
                           rzFieldRule.GetXMLFormattedString & vbCrLf & vbCrLf
        End If

        ' The detail is a tab-aligned header of ID, name, section, object description, activity
        ' and data value. The display item block, the definition and rule blocks and the exception
        ' follow. The label text is wrapped in double quotes in the message.
        Return New CimeraError("CIG031E" _
                                , "Error Initializing """ & rzFormDisplayItem.LabelText & """" _
                                , "Field ID : " & vbTab & vbTab & rzFormDisplayItem.ObjectID & vbCrLf & _
                                  "Field Name : " & vbTab & vbTab & strFieldDefName & vbCrLf & _
                                  "Section : " & vbTab & vbTab & rzFormDisplayItem.SectionID & vbCrLf & _
                                  "Object Desc : " & vbTab & rstrObjectDesc & vbCrLf & _
                                  "Activity : " & vbTab & vbTab & rstrActivity & vbCrLf & _
                                  "Data value : " & vbTab & rstrDataValue & vbCrLf & vbCrLf & _
                                  strDisplayItem & strFieldDef & vbCrLf & _
                                  "Exception: " & rzEx.ToString() & vbCrLf _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG032(ByVal ex As ItemDisplayFieldException) As CimeraError
        ' Everything comes from the ItemDisplayFieldException: the field ID and bad field type in
        ' the message, and the ID, object description, activity and FieldDef XML in the detail.
        Return New CimeraError("CIG032E" _
                                , String.Format("Error Initializing Field '{0}' - Invalid Field Type of '{1}'", ex.FieldDef.ID, ex.FieldType) _
                                , "FieldDef ID " & vbTab & ex.FieldDef.ID & vbCrLf & _
                                  "Object Desc : " & vbTab & ex.ObjectDesc & vbCrLf & _
                                  "Activity : " & vbTab & vbTab & ex.Activity & vbCrLf & vbCrLf & _
                                  "Field Def" & vbCrLf & ex.FieldDef.GetXMLFormattedString(), CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG033(ByVal rzEx As Exception, ByVal rstrFunction As String) As CimeraError
        ' rstrFunction is inserted as the verb of the message. "print" gives "Error attempting to
        ' print chart."
        Return New CimeraError("CIG033E" _
                                , "Error attempting to " & rstrFunction & " chart." _
                                , rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG034(ByVal rzEx As Exception) As CimeraError
        ' Reports a failed copy of the grid to Excel, with the bare exception text as the detail.
        Return New CimeraError("CIG034E" _
                                , "Error copying the grid to Excel." _
                                , rzEx.ToString, CimeraError.ErrorClass.errSimpleError)

    End Function

    Public Shared Function CIG035(ByVal rzEx As Exception, ByVal rzFDI As FormDisplayItem) As CimeraError
        ' The label and ObjectID are joined with no space before the parenthesis. Label "Status"
        ' and ID "F7" give "Error Processing Field Status(F7)".
        Return New CimeraError("CIG035E" _
                                , "Error Processing Field " & rzFDI.LabelText & "(" & rzFDI.ObjectID & ")" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG036(ByVal rzEx As Exception) As CimeraError
        ' Identical in message, detail and class to CIG012; only the code differs.
        Return New CimeraError("CIG036E" _
                                , "Error Initializing Form" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG037(ByVal rstrMsg As String) As CimeraError
        ' The caller's message is appended to the message line and the detail is left empty.
        Return New CimeraError("CIG037S" _
                                , "Error whilst opening file: " & rstrMsg _
                                , "", CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG038(ByVal rzEx As Exception) As CimeraError
        ' Fixed message for a failed cache-item validation, with the exception in the detail.
        Return New CimeraError("CIG038E" _
                                , "Error validating Cache Item" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG039(ByVal rzEx As Exception) As CimeraError
        ' Pairs with CIG040: same class and layout, saving versus printing a Word document.
        Return New CimeraError("CIG039E" _
                                , "Exception occurred whilst saving Word document" _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG040(ByVal rzEx As Exception) As CimeraError
        ' Printing counterpart of CIG039.
        Return New CimeraError("CIG040E" _
                                , "Exception occurred whilst printing Word document" _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG041(ByVal rstrTemplatePath As String) As CimeraError
        ' Reports a missing template by path alone, with an empty detail. Compare CIG003 for the
        ' same condition with the path in the detail.
        Return New CimeraError("CIG041E" _
                                , "Template file '" & rstrTemplatePath & "' does not exist" _
                                , "", CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG042(ByVal rstrRelativePath As String, ByVal rstrFullPath As String, ByVal rzEx As Exception) As CimeraError
        ' String.Format puts the relative plug-in path in the user-facing message. The full path
        ' and the exception text follow in the detail.
        Return New CimeraError("CIG042E" _
                                , String.Format("Unable to remove PlugIn '{0}'. Do you have another open instance of Cimera using the PlugIn? If so close it and restart", rstrRelativePath) _
                                , "Full path: " & rstrFullPath & "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG043() As CimeraError
        ' No arguments and an empty detail; only the warning message that plug-ins are unavailable
        ' is shown.
        Return New CimeraError("CIG043W" _
                                , "Failed to load PlugIns. PlugIns will not be available in this session" _
                                , "", CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG044(ByVal rstrCacheType As String, ByVal rstrCacheID As String) As CimeraError
        ' Both arguments are joined into the message. Type "Query" and ID "Q1" give "Requested
        ' Query does not exist. ID='Q1'."
        Return New CimeraError("CIG044W" _
                                , "Requested " & rstrCacheType & " does not exist. ID='" & rstrCacheID & "'." _
                                , "", CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG045(ByVal rzInvalidStatusIDs As KeyList) As CimeraError
        ' The invalid IDs are appended straight after the colon, in whatever form KeyList.ToString
        ' produces, so all rejected IDs appear in one entry.
        Return New CimeraError("CIG045W" _
                                , "Requested Status ID(s) does not exist." _
                                , "The following Status ID(s) was requested but does not exist in the cache :" & rzInvalidStatusIDs.ToString, CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG046(ByVal rstrCommandLineParms As String, ByVal rzEx As Exception) As CimeraError
        ' The raw parameter text sits between line breaks, with a blank line before the exception
        ' text. Classed errInformation although its code ends in W.
        Return New CimeraError("CIG046W" _
                                , "Invalid command line parameters." _
                                , "The following errors occured processing the command line parameter : " & vbCrLf & rstrCommandLineParms & vbCrLf & vbCrLf & rzEx.ToString, CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG047(ByVal rzEx As Exception) As CimeraError
        ' Fixed message about building parent item types, with the exception in the detail.
        Return New CimeraError("CIG047E" _
                                , "Exception occurred whilst building the parent item types." _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG048(ByVal rzEx As Exception) As CimeraError
        ' Fixed message about showing the Process Modeller form, with the exception in the detail.
        Return New CimeraError("CIG048E" _
                                , "Exception occurred whilst displaying the Process Modeller form" _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG049(ByVal rstrImportLinkLog As String) As CimeraError
        ' Takes the accumulated import log as a string and appends it after "Log details: ", so it
        ' can report several failed links in one warning.
        Return New CimeraError("CIG049W" _
                                , "Link import complete - not all links created successfully" _
                                , "Log details: " & rstrImportLinkLog _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG050(ByVal rstrItemCIName1 As String, ByVal rstrCIID1 As String _
                                , ByVal rstrItemCIName2 As String, ByVal rstrCIID2 As String) As CimeraError
        ' Both ends of the link are written as 'name' (id). Names A and B with IDs 1 and 2 give
        ' "...between 'A' (1) and 'B' (2) as it would cause a duplicate link."
        Return New CimeraError("CIG050I" _
                                , "Cannot create a Link between '" & rstrItemCIName1 & "' (" & rstrCIID1 & ") and '" & rstrItemCIName2 & "' (" & rstrCIID2 & ") as it would cause a duplicate link." _
                                , "" _
                                , CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG051(ByVal rstrItemCIName1 As String, ByVal rstrCIID1 As String _
                                , ByVal rstrItemCIName2 As String, ByVal rstrCIID2 As String) As CimeraError
        ' Uses the same 'name' (id) layout as CIG050 but reports success, so a caller can log
        ' created and refused links in one format.
        Return New CimeraError("CIG051I" _
                                , "Link created between '" & rstrItemCIName1 & "' (" & rstrCIID1 & ") and '" & rstrItemCIName2 & "' (" & rstrCIID2 & ")." _
                                , "" _
                                , CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG052() As CimeraError
        ' Fixed completion notice for a relationship import, with no arguments and an empty
        ' detail.
        Return New CimeraError("CIG052I" _
                                , "Import of Relationships complete" _
                                , "" _
                                , CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG053(ByVal rintEDSRowCount As Integer) As CimeraError
        ' The & operator turns the integer into text. A count of 250 gives "Read 250 records from
        ' external data source".
        Return New CimeraError("CIG053I" _
                                , "Read " & rintEDSRowCount & " records from external data source" _
                                , "" _
                                , CimeraError.ErrorClass.errInformation)
    End Function

    Public Shared Function CIG054(ByVal rzEx As Exception) As CimeraError
        ' Reuses the advice sentence from CIG021 and CIG022, but is classed errSimpleError.
        Return New CimeraError("CIG054E" _
                                , "Exception occurred whilst trying to export the data to a Grid. " _
                                , "This can sometimes be caused by the underlying data being changed by another user. Try refreshing the screen." & vbCrLf & vbCrLf & "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG055(ByVal rzEx As Exception) As CimeraError
        ' Fixed message for a failed item load, with the exception in the detail.
        Return New CimeraError("CIG055E" _
                                , "Exception occurred whilst trying to load Items. " _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    ''' <summary>
    ''' Accepts only Win32Exception. The message names "Error creating window handle" as fixed text,
    ''' so it does not depend on the exception's own message.
    ''' </summary>
    Public Shared Function CIG056(ByVal rzEx As ComponentModel.Win32Exception) As CimeraError
        ' The detail is CIG056Text followed directly by the exception. This works because
        ' CIG056Text already ends with two line breaks.
        Return New CimeraError("CIG056S" _
                                , "Serious error in the Microsoft .Net Framework. " & _
                                  " System.ComponentModel.Win32Exception: Error creating window handle." _
                                , CIG056Text() _
                                  & "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errEnvironmentError)
    End Function
    ''' <summary>
    ''' Public and separate from CIG056, so the explanation can be fetched as plain text without
    ''' building a CimeraError. Its two trailing CRLF pairs leave a blank line before whatever the
    ''' caller appends.
    ''' </summary>
    Public Shared Function CIG056Text() As String
        Return "Serious error in the Microsoft .Net Framework." & vbCrLf & _
               "This is a Microsoft error that is irritating, unstoppable, unpredictable, vague, woolly and along the lines of ""I've run out of resources to process your request"". It occurs when Microsoft's .Net framework fails to process a standard request, this is probably (but by no means exclusively) due to opening too many windows. Irritatingly it is impossible to predict when this error will occur so it cannot be avoided. When it has occurred it is not possible to stop the application terminating. As you can see, it is not even possible to display the standard Cimera Error form. The reasonable question ""How many screens can I have open before I get this?"" cannot be answered as it depends on system resources and what else is running at the time. " & vbCrLf & vbCrLf & _
               "ZalvaRen apologise for this unacceptable error. If it was possible to avoid it, we would." & vbCrLf & vbCrLf
    End Function

    Public Shared Function CIG057(ByVal rzEx As Exception) As CimeraError
        ' Fixed message for a failed query save, with the exception in the detail.
        Return New CimeraError("CIG057E" _
                                , "Exception occurred whilst saving query" _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG058(ByVal rzEx As Exception, ByVal rstrQueryKey As String, ByVal rstrSettingsFileName As String) As CimeraError
        ' The detail gives, in order: the settings file, the key of the bad row, a recommended
        ' action, then the exception on its own line. That is enough to find and fix the row by
        ' hand.
        Return New CimeraError("CIG058S" _
                                , "Corrupt Query found in the Cimera Settings File." _
                                , "There was an error reading a Query from the Cimera Settings file" & _
                                  vbCrLf & _
                                  "Settings File : " & rstrSettingsFileName & vbCrLf & _
                                  "Key of offending row : " & rstrQueryKey & vbCrLf & _
                                  "Recommended action : correct or delete the row from the Settings file." & vbCrLf & vbCrLf & _
                                  "Exception caused: " & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG059(ByVal rzEx As Exception, ByVal rzStemIDs As KeyList) As CimeraError
        ' The stem IDs are quoted in the detail through KeyList.ToString, followed by the
        ' exception on a new line.
        Return New CimeraError("CIG059E" _
                                , "Error selecting Versions." _
                                , "There was an error selecting the Versions for Stem(s): '" & rzStemIDs.ToString() & "'" & _
                                  vbCrLf & _
                                  "Exception caused: " & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG060() As CimeraError
        ' Pairs with CIG061. Both take no arguments and say the request was ignored; this one
        ' covers an update that would produce a duplicate access entry.
        Return New CimeraError("CIG060E" _
                                , "The updated access list entry will create a duplicate. The update has been ignored." _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG061() As CimeraError
        ' The create counterpart of CIG060, with the same class and an empty detail.
        Return New CimeraError("CIG061E" _
                                , "Attempt to create a duplicate access list entry. The create has been ignored." _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG062(ByVal rstrItemName As String) As CimeraError
        ' Warning that a duplicate relationship was skipped. The item name is quoted and the
        ' detail is empty.
        Return New CimeraError("CIG062W" _
                                , "Unable to add a relationship with '" & rstrItemName & "' as it will create a duplicate. Ignored." _
                                , "" _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG063(ByVal rstrItemName As String) As CimeraError
        ' Warning for an item linked to itself. Like CIG062, it says the request was ignored.
        Return New CimeraError("CIG063W" _
                                , "'" & rstrItemName & "' cannot have a relationship with itself. Ignored." _
                                , "" _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG064(ByVal rzEx As Exception) As CimeraError
        ' Note there is no space after "Exception:", unlike most other factories.
        Return New CimeraError("CIG064E" _
                                , "Error creating links." _
                                , "Exception:" & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG065(ByVal rstrUserid As String) As CimeraError
        ' The user ID is quoted in the message. There is no detail because nothing was caught.
        Return New CimeraError("CIG065E" _
                                , "There are no databases accessible by user '" & rstrUserid & "' on this server." _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG066(ByVal rzTemplate As CimeraTemplate, ByVal rzEx As Exception) As CimeraError
        ' Reads rzTemplate.Filepath for the detail. Paired with errUnhandledException like the
        ' other codes ending in C.
        Return New CimeraError("CIG066C" _
                                , "Unhandled exception occurred in Template" _
                                , "Template:" & rzTemplate.Filepath & _
                                   vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUnhandledException)
    End Function

    Public Shared Function CIG067(ByVal rzEx As Exception) As CimeraError
        ' Bare exception text as the detail, for a failed grid print.
        Return New CimeraError("CIG067E" _
                                , "Error printing Grid." _
                                , rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG068(ByVal rstrFilePath As String, ByVal rstrPluginTypeName As String, ByVal rzEx As Exception) As CimeraError
        ' The plug-in type name appears in both the message and the detail, after the file path.
        ' The exception text starts on its own line.
        Return New CimeraError("CIG068E" _
                                , "Errror loading Plugin : " & rstrPluginTypeName _
                                , "Path : " & rstrFilePath & vbCrLf & _
                                  "Plugin Type Name : " & rstrPluginTypeName & vbCrLf & _
                                  "Exception : " & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG069(ByVal rstrSourceDesc As String, ByVal rstrPlugInClassName As String, ByVal rstrControlFormatText As String) As CimeraError
        ' rstrSourceDesc opens the detail sentence. "Form X" and class "P" give "Form X is trying
        ' to run Plug-In 'P' which does not exist", followed by the tab-indented control format
        ' text.
        Return New CimeraError("CIG069E" _
                                , "The Requested PlugIn (" & rstrPlugInClassName & ") does not exist" _
                                , rstrSourceDesc & " is trying to run Plug-In '" & rstrPlugInClassName & "' which does not exist" & vbCrLf & _
                                  "Form Display Item's Control Format text : " & vbCrLf & vbTab & rstrControlFormatText _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG070(ByVal rstrSourceDesc As String, ByVal rstrPlugInClassName As String _
                                 , ByVal rstrActualPlugInType As String, ByVal rstrExpectedPlugInType As String) As CimeraError
        ' Lists the actual and expected plug-in types on separate lines so the mismatch can be
        ' read directly. The source description opens the detail as in CIG069.
        Return New CimeraError("CIG070E" _
                                , "The Requested PlugIn (" & rstrPlugInClassName & ") is not of the correct Plug-In type for this context" _
                                , rstrSourceDesc & " is trying to run a Plug-In which is not of the correct Plug-In type" & vbCrLf & _
                                  "Plug-In ClassName : " & rstrPlugInClassName & vbCrLf & _
                                  "Actual Plug-In Type : " & rstrActualPlugInType & vbCrLf & _
                                  "Expected Plug-In Type : " & rstrExpectedPlugInType _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG071(ByVal ex As Exception, ByVal rstrPlugInClassName As String, ByVal rstrCAControlFormatText As String) As CimeraError
        ' Gives the plug-in class and the custom action's control format text before the
        ' exception, so the failing action can be traced back to its configuration.
        Return New CimeraError("CIG071E" _
                                , "Exception executing PlugIn '" & rstrPlugInClassName & "'" _
                                , "Exception executing a plugin" & vbCrLf & _
                                  "Plug-In : " & rstrPlugInClassName & vbCrLf & _
                                  "Custom Action ControlFormat : " & rstrCAControlFormatText & vbCrLf & _
                                  "Exception : " & vbCrLf & ex.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG072(ByVal rzEx As Exception) As CimeraError
        ' The message asks the user to refresh. The exception starts on a new line of the detail.
        Return New CimeraError("CIG072E" _
                                , "An Unhandled exception occurred displaying the list of Items. Please refresh the screen and try again." _
                                , "Exception: " & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG073(ByVal rstrPlugInClassName As String, ByVal rzIDList As KeyList) As CimeraError
        ' Warning with the class name repeated in the detail, followed by the IDs of items that
        ' will not be shown, through KeyList.ToString.
        Return New CimeraError("CIG073W" _
                                , "The Requested PlugIn (" & rstrPlugInClassName & ") is returning items that cannot be displayed. Please contact the author of the plug-in." _
                                , "Plug-In ClassName : " & rstrPlugInClassName & vbCrLf & _
                                  "The Plug-in is returning Items not are not of type 'CIObject' (Items, Versions or Stems) and these cannot be displayed" & vbCrLf & _
                                  "The following Items will not be displayed : " & vbCrLf & rzIDList.ToString _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    Public Shared Function CIG074(ByVal rstrPlugInClassName As String, ByVal rzUser As Common.User) As CimeraError
        ' Calls rzUser.DisplayName() to name the user in the message. The detail holds only the
        ' plug-in class name.
        Return New CimeraError("CIG074E" _
                                , "User " & rzUser.DisplayName() & " is not permitted to execute plug-in '" & rstrPlugInClassName & "'." _
                                , "Plug-In ClassName : " & rstrPlugInClassName _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG075(ByVal rstrPlugInClassName As String, ByVal rzEx As Exception) As CimeraError
        ' The message says the plug-in is unavailable for the session. The exception follows on a
        ' new line of the detail.
        Return New CimeraError("CIG075E" _
                                , "Exception occurred loading plug-in '" & rstrPlugInClassName & "'. The plug-in will not be available in this session." _
                                , "Exception: " & vbCrLf & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG076(ByVal rstrPathAndFilename As String) As CimeraError
        ' Same detail as CIG128 but classed errSimpleError with a generic message. CIG128 also
        ' puts the path in the message and is a warning.
        Return New CimeraError("CIG076E" _
                                , "File not found" _
                                , "Path\filename: " & rstrPathAndFilename _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG077(ByVal rstrSql As String, ByVal rzEx As SqlException) As CimeraError
        ' Only the SqlException's Message is used, in the message line, and the failing SQL is put
        ' in the detail. No stack trace is included.
        Return New CimeraError("CIG077E" _
                                , "Error executing SQL: " & rzEx.Message _
                                , "SQL: " & rstrSql _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG078(ByVal rzEx As Exception) As CimeraError
        ' Fixed message for a failed dashboard save, with the exception in the detail.
        Return New CimeraError("CIG078E" _
                                , "Exception occurred whilst saving dashboard" _
                                , "Exception: " & rzEx.ToString _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG079(ByVal rstrQueryObjId As String) As CimeraError
        ' Used while preparing the dashboard editor and classed errUncommonError. CIG080 reports
        ' the same missing query for the dashboard itself as errSimpleError.
        Return New CimeraError("CIG079E" _
                                , "Error preparing dashboard. Query with object id '" & rstrQueryObjId & "' either not found or not visible to you. Will be omitted from the dashboard editor" _
                                , "" _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG080(ByVal rstrQueryObjId As String) As CimeraError
        ' Dashboard counterpart of CIG079. Its wording covers only a query that does not exist.
        Return New CimeraError("CIG080E" _
                                , "Error preparing dashboard. Query with object id '" & rstrQueryObjId & "' does not exist. Will be omitted from the dashboard" _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG081(ByVal rstrCql As String, ByVal rzEx As CQLParserException) As CimeraError
        ' Same pattern as CIG077: the parser exception's Message goes in the message line and the
        ' CQL text in the detail.
        Return New CimeraError("CIG081E" _
                                , "Error parsing CQL: " & rzEx.Message _
                                , "CQL: " & rstrCql _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG082(ByVal rstrSql As String) As CimeraError
        ' Puts the SQL in the detail so the query that produced too much data can be seen. No
        ' exception argument is taken.
        Return New CimeraError("CIG082E" _
                                , "The volume of query results has exhausted the memory available to Cimera. Make your query more specific so as to return less data." _
                                , "SQL: " & rstrSql _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG083() As CimeraError
        ' No arguments; tells the user the reporting database is not enabled.
        Return New CimeraError("CIG083E" _
                                , "Reporting Database is not currently enabled. Contact your administrator." _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG084() As CimeraError
        ' No arguments; the message states the promote was stopped.
        Return New CimeraError("CIG084E" _
                                , "Unable to open item for editing. Promote aborted" _
                                , "" _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    Public Shared Function CIG085(ByVal rMsgText As String) As CimeraError
        ' The caller supplies the whole message line. The detail is a fixed note about an
        ' automatic configuration upgrade.
        Return New CimeraError("CIG085I" _
                                , rMsgText _
                                , "This is an automated activity that upgrades a pre-Cimera 4.3 configuration. See the Cimera 4.3 release note for more information" _
                                , CimeraError.ErrorClass.errInformation)
    End Function

    ''' <summary>
    ''' CIG086, CIG087 and CIG088 share one pattern: a flag adds the word "version" to the message,
    ''' and a fixed detail calls the removal a normal cleansing step.
    ''' </summary>
    Public Shared Function CIG086(ByVal rFieldId As String, ByVal rVersion As Boolean) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        Dim versionText As String = ""

        ' The added text has a trailing space so it joins the next word. With True and "F3" the
        ' message reads "...for version field id 'F3'...", and with False it reads "...for field
        ' id 'F3'...".
        If rVersion Then
            versionText = "version "
        End If

        msgText = String.Format("A field rule was found for {0}field id '{1}' but this field no longer exists in this Item Type. Rule removed", versionText, rFieldId)
        ' The detail names a removed parent field as the usual cause, so the rule removal reads as
        ' routine rather than as a failure.
        msgDetail = "This normally indicates that a parent of this Item Type has had a field removed and is a normal cleansing activity"

        Return New CimeraError("CIG086I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    ''' <summary>
    ''' Section-override variant of CIG086, with the same version flag handling.
    ''' </summary>
    Public Shared Function CIG087(ByVal rSectionId As String, ByVal rVersion As Boolean) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        Dim versionText As String = ""

        ' True turns "{0}section id" into "version section id"; False leaves it as "section id".
        If rVersion Then
            versionText = "version "
        End If

        msgText = String.Format("A section override was found for {0}section id '{1}' but this section no longer exists in this Item Type. Override removed", versionText, rSectionId)
        ' The cause named here is a section removed from a parent item type.
        msgDetail = "This normally indicates that a parent of this Item Type has had a section removed and is a normal cleansing activity"

        Return New CimeraError("CIG087I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    ''' <summary>
    ''' Display-item variant of CIG086. Here the placeholder precedes the word "field".
    ''' </summary>
    Public Shared Function CIG088(ByVal rDisplayItemId As String, ByVal rVersion As Boolean) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        Dim versionText As String = ""

        ' True gives "for version field 'X'"; False gives "for field 'X'".
        If rVersion Then
            versionText = "version "
        End If

        msgText = String.Format("A display item override was found for {0}field '{1}' but this field no longer exists in this Item Type. Override removed", versionText, rDisplayItemId)
        ' Same detail wording as CIG086.
        msgDetail = "This normally indicates that a parent of this Item Type has had a field removed and is a normal cleansing activity"

        Return New CimeraError("CIG088I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    ''' <summary>
    ''' Link counterpart of CIG086. It has no version flag, and the detail points to the root link
    ''' rather than a parent item type.
    ''' </summary>
    Public Shared Function CIG089(ByVal rFieldId As String) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        ' The field ID is the only value inserted into the message.
        msgText = String.Format("A field rule was found for field id '{0}' but this field no longer exists in this Link. Rule removed", rFieldId)
        msgDetail = "This normally indicates that the 'root' Link has had a field removed and is a normal cleansing activity"

        Return New CimeraError("CIG089I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    ''' <summary>
    ''' Link counterpart of CIG087, with no version flag.
    ''' </summary>
    Public Shared Function CIG090(ByVal rSectionId As String) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        ' The section ID is the only value inserted into the message.
        msgText = String.Format("A section override was found for section id '{0}' but this section no longer exists in this Link. Override removed", rSectionId)
        msgDetail = "This normally indicates that the 'root' Link has had a section removed and is a normal cleansing activity"

        Return New CimeraError("CIG090I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    ''' <summary>
    ''' Link counterpart of CIG088, with no version flag.
    ''' </summary>
    Public Shared Function CIG091(ByVal rDisplayItemId As String) As CimeraError

        Dim msgText As String
        Dim msgDetail As String

        ' The display item ID is the only value inserted into the message.
        msgText = String.Format("A display item override was found for field '{0}' but this field no longer exists in this Link. Override removed", rDisplayItemId)
        msgDetail = "This normally indicates that the 'root' Link has had a field removed and is a normal cleansing activity"

        Return New CimeraError("CIG091I", msgText, msgDetail, CimeraError.ErrorClass.errInformation)


    End Function

    Public Shared Function CIG093(ByVal rLimit As Integer) As CimeraError
        ' The interpolated detail reports the iteration limit the caller reached. A limit of 100
        ' gives "...requiring more than 100 calculation iterations".
        Return New CimeraError("CIG093S" _
                                , "Possible circular reference detected in field rules resulting in unreliable values. Do NOT save the item. Contact your Cimera Administrator" _
                                , $"Circular reference or calculated field rules have complexity requiring more than {rLimit} calculation iterations" _
                                , CimeraError.ErrorClass.errUncommonError)
    End Function

    Public Shared Function CIG094() As CimeraError
        ' No arguments; an information entry saying work continues without saved settings.
        Return New CimeraError("CIG094I" _
                            , "Cimera will continue without any previously saved settings. This is exceptional, if you receive this error frequently then contact your Cimera Administrator and ask them to investigate" _
                            , "" _
                            , CimeraError.ErrorClass.errInformation)
    End Function


    'Finally, when it all goes wrong CIG100 to CIG999
    Public Shared Function CIG101(ByVal rzEx As Exception) As CimeraError
        ' Catch-all for unhandled exceptions: fixed message, exception text in the detail, and
        ' errUnhandledException.
        Return New CimeraError("CIG101C" _
                                , "Unhandled exception occurred" _
                                , "Exception: " & rzEx.ToString, CimeraError.ErrorClass.errUnhandledException)
    End Function


    '128 is WARNING: 
    Public Shared Function CIG128(ByVal rstrPathAndFilename As String) As CimeraError
        ' The path appears in both the message and the detail. Classed errWarning, whereas CIG076
        ' classes the same condition errSimpleError.
        Return New CimeraError("CIG128W" _
                                , "File not found: " & rstrPathAndFilename _
                                , "Path\filename: " & rstrPathAndFilename _
                                , CimeraError.ErrorClass.errWarning)
    End Function

    'External Data Sources
    Public Shared Function CIG160(ByVal rzDataSourceType As ExternalDataSource.DataSourceType _
                                , ByVal rstrConnString As String, ByVal rzEx As Exception) As CimeraError
        ' The data source type is shown by its enum name, and the connection string goes through
        ' HidePassword before it is included. The exception's type name is written before its
        ' ToString text.
        Return New CimeraError("CIG160E" _
                               , "Error connecting to external data source" _
                               , "DB Type: " & rzDataSourceType.ToString & ", Connection String: " & HidePassword(rstrConnString) & vbCrLf & _
                                 rzEx.GetType.Name & ": " & rzEx.ToString _
                               , CimeraError.ErrorClass.errSimpleError)
    End Function


    ''' <summary>
    ''' rzEx is declared ByRef, but the function only reads it. The SQL is wrapped in double quotes
    ''' so leading or trailing spaces in it stay visible.
    ''' </summary>
    Public Shared Function CIG265(ByVal rstrSql As String, ByVal rstrConnString As String, ByRef rzEx As Exception) As CimeraError
        ' The only factory here that uses ErrDatabase. The detail gives the masked connection
        ' string, the quoted SQL and the exception, each on its own line.
        Return New CimeraError("CIG265S" _
                                , "Database call failed querying External Data Source" _
                                 , "Connection String: " & HidePassword(rstrConnString) & vbCrLf & _
                                   "Sql: """ & rstrSql & """" & vbCrLf & _
                                   "Exception: " & rzEx.ToString _
                                 , CimeraError.ErrorClass.ErrDatabase)
    End Function

    'Plug-Ins
    Public Shared Function CIG270(ByVal rstrPlugInDir As String) As CimeraError
        ' The directory path appears only in the detail; the message is fixed text.
        Return New CimeraError("CIG270E" _
                                , "The local plug-in directory does not exist" _
                                , "Plug-in Directory does not exist: " & rstrPlugInDir _
                                , CimeraError.ErrorClass.errSimpleError)
    End Function

    'Connection strings in error details never show a password
    Private Shared Function HidePassword(ByVal rstrConnString As String) As String
        ' Null or empty input is returned unchanged without parsing, since it holds nothing to
        ' mask.
        If String.IsNullOrEmpty(rstrConnString) Then
            Return rstrConnString
        End If
        Try
            ' DbConnectionStringBuilder parses keyword=value pairs and matches keywords without
            ' regard to case. "password" and "PWD" are therefore caught by the two names below.
            Dim zBuilder As New System.Data.Common.DbConnectionStringBuilder
            ' Setting ConnectionString raises ArgumentException on text that is not valid
            ' connection-string syntax. That case is handled by the Catch below.
            zBuilder.ConnectionString = rstrConnString
            ' Only these two keyword spellings are masked; every other pair is kept.
            For Each strKey As String In New String() {"Password", "Pwd"}
                If zBuilder.ContainsKey(strKey) Then
                    ' Replacing the value through the indexer keeps the key but hides its value.
                    ' "Server=s;Pwd=p" comes back with the Pwd value shown as *****, although the
                    ' rebuilt text may differ in formatting from the input.
                    zBuilder(strKey) = "*****"
                End If
            Next
            ' Returns the builder's rebuilt string rather than the input, so the masked value is
            ' what appears in the detail.
            Return zBuilder.ConnectionString
        Catch ex As ArgumentException
            ' When the string cannot be parsed, none of it is shown, because a password could not
            ' be located and masked on its own.
            Return "<connection string not shown>"
        End Try
    End Function

End Class
