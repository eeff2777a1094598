' Lets the user pick a CSV file, then either validate it or load it through DataLoader, with
' progress written to a text box log whose level comes from a combo box. Display builds the form
' and runs Initialise before showing it. Initialise fills the template menu from creatable item
' types and fills the log level list. LoadData parses the file with Csv and passes it to
' DataLoader, and each run flushes the log at the end. Each template menu entry writes a CSV
' skeleton with three header rows for its type to a temp file.
Imports ZalvaRen.Cimera.Common

Public Class Form_DataLoader

    ''' <summary>
    ''' Shared by Initialise, LoadData and cboLogLevel_ValueChanged. LoadData replaces it on each
    ''' run unless the preserve-log box is checked.
    ''' </summary>
    Private mMessageLog As TextBoxMessageLog

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.FileBrowser.Filter = "Comma separated files (*.csv)|*.csv|All files (*.*)|*.*"
        Me.FileBrowser.Multiselect = False

    End Sub
    ''' <summary>
    ''' The form is shown modelessly. Initialise must run first so the buttons start disabled and
    ''' the template menu exists.
    ''' </summary>
    Public Shared Sub Display()
        Dim nForm As Form_DataLoader

        nForm = New Form_DataLoader
        nForm.Initialise()
        nForm.Show()

    End Sub

    Private Function Initialise() As Integer
        Me.LoadLocationAndSize()

        Me.cmdValidate.Enabled = False
        Me.cmdLoad.Enabled = False

        ' Keys are type object IDs. A versionable type also gets a key with ":V" appended, which
        ' CreateTemplateCsvFile strips off again. A repeated key would make Add throw.
        Dim nItemTypes As New Dictionary(Of String, String)
        For Each zType As Common.ItemType In gzSession.Cache.CITypes.BuiltItemTypes
            If zType.Category = Common.ItemType.CategoryType.Creatable Then
                nItemTypes.Add(zType.ObjectID, zType.Name)
                If zType.IsVersionable Then nItemTypes.Add(String.Format("{0}:V", zType.ObjectID), String.Format("{0} Version", zType.Name))
            End If
        Next
        Me.cmdTemplate.ContextMenu = New ContextMenu
        ' Entries are sorted by key, not by display name, so a version entry such as "X:V"
        ' directly follows its base "X".
        For Each nItemType In (From item In nItemTypes Order By item.Key)
            Dim nMenuItem As New MenuItem(nItemType.Value, AddressOf TemplateMenu_Click)
            nMenuItem.Tag = nItemType.Key
            Me.cmdTemplate.ContextMenu.MenuItems.Add(nMenuItem)
        Next

        Me.cboLogLevel.ValueList.ValueListItems.Add(TextBoxMessageLog.LogLevel.Info, "Info")
        Me.cboLogLevel.ValueList.ValueListItems.Add(TextBoxMessageLog.LogLevel.Warning, "Warning")
        Me.cboLogLevel.ValueList.ValueListItems.Add(TextBoxMessageLog.LogLevel.Error, "Error")
        Me.cboLogLevel.ValueList.ValueListItems.Add(TextBoxMessageLog.LogLevel.Debug, "Debug")
        ' Index 2 is Error, the third of the four entries added above. The combo is set before the
        ' log is created, which is why cboLogLevel_ValueChanged checks for Nothing.
        Me.cboLogLevel.SelectedIndex = 2

        Me.mMessageLog = New TextBoxMessageLog(Me.txtMessages, 50)
        Me.mMessageLog.Logging = CType(cboLogLevel.Value, TextBoxMessageLog.LogLevel)

        Return 0
    End Function

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Try
            ' Only an OK result changes the path. Setting the text fires txtFilepath_TextChanged,
            ' which enables the Load and Validate buttons.
            If Me.FileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtFilepath.Text = FileBrowser.FileName
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click
        Try
            Me.LoadData(False)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub cmdValidate_Click(sender As Object, e As EventArgs) Handles cmdValidate.Click
        Try
            Me.LoadData(True)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub LoadData(rValidateOnly As Boolean)

        Try
            ' With the box checked, new messages are appended to the existing log. Its level still
            ' follows the combo through cboLogLevel_ValueChanged.
            If Me.chkPreserveLog.Checked = False Then
                Me.mMessageLog = New TextBoxMessageLog(Me.txtMessages, 50)
                Me.mMessageLog.Logging = CType(cboLogLevel.Value, TextBoxMessageLog.LogLevel)
            End If
            Me.mMessageLog.WriteLine("> Parsing file: " + txtFilepath.Text.Trim)
            Dim nCsv As Csv = Nothing
            ' Any parse failure is written to the log rather than shown in a dialog, and the run
            ' stops. The outer Finally still flushes the log.
            Try
                nCsv = New Csv(Me.txtFilepath.Text.Trim)
            Catch ex As CsvParseException
                mMessageLog.WriteLine("> " + ex.Message, TextBoxMessageLog.LogLevel.Error)
                Exit Sub
            Catch ex As Exception
                mMessageLog.WriteLine("> " + ex.Message, TextBoxMessageLog.LogLevel.Error)
                Exit Sub
            End Try

            Dim nDataLoader As DataLoader = New DataLoader(nCsv)
            ' Errors raised while validating or loading go to the error dialog, not the log.
            ' Whatever was logged before the error is still flushed.
            Try
                If rValidateOnly = True Then
                    nDataLoader.ValidateData(Me.mMessageLog)
                Else
                    nDataLoader.LoadData(Me.mMessageLog, Me.chkContinueAfterFailure.Checked, Me.chkIgnoreExisting.Checked)
                End If
            Catch ex As Exception
                Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
            End Try
        Finally
            Me.mMessageLog.Flush()
        End Try

    End Sub
    Private Sub txtFilepath_TextChanged(sender As Object, e As EventArgs) Handles txtFilepath.TextChanged
        Try
            ' A path made only of spaces counts as empty, so both buttons stay disabled until a
            ' real path is entered.
            Me.cmdLoad.Enabled = Me.txtFilepath.Text.Trim <> ""
            Me.cmdValidate.Enabled = Me.cmdLoad.Enabled
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub txtMessages_KeyUp(sender As Object, e As KeyEventArgs) Handles txtMessages.KeyUp
        Try
            ' Modifiers must equal Control exactly, so Ctrl+Shift+A does not select all.
            If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then Me.txtMessages.SelectAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub cboLogLevel_ValueChanged(sender As Object, e As EventArgs) Handles cboLogLevel.ValueChanged
        Try
            If mMessageLog Is Nothing Then Exit Sub
            Me.mMessageLog.Logging = CType(cboLogLevel.Value, TextBoxMessageLog.LogLevel)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub TemplateMenu_Click(sender As Object, e As EventArgs)
        Try
            Me.CreateTemplateCsvFile(DirectCast(CType(sender, MenuItem).Tag, String))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    Private Sub CreateTemplateCsvFile(rItemTypeKey As String)
        Dim nIsVersion As Boolean = False
        ' The suffix check ignores case. For example, "ABC:V" sets the version flag and leaves the
        ' key "ABC", which then matches the cache entry used to build the menu.
        If rItemTypeKey.EndsWith(":V", StringComparison.OrdinalIgnoreCase) Then
            nIsVersion = True
            rItemTypeKey = rItemTypeKey.Substring(0, rItemTypeKey.Length - 2)
        End If

        Dim nType As Common.ItemType = gzSession.Cache.CITypes.BuiltItemTypes(rItemTypeKey)
        Dim nFields As Common.FieldDefCollection = Nothing
        Dim nSections As Common.FormSectionCollection = Nothing
        Dim nDisplayItems As Common.FormDisplayItemCollection = Nothing
        Dim nLine As New Text.StringBuilder
        Dim nLine1 As New Common.Strings
        Dim nLine2 As New Common.Strings
        Dim nLine3 As New Common.Strings

        Dim nTypeName As String = nType.Name

        ' A version template starts with an extra column: a blank section cell, "Parent Item" as
        ' the name and "#STEM" as the ID. Its file name also gains " Version".
        If nIsVersion = True Then
            nLine.AppendLine(String.Format("$$VERSION,{0}", nType.Name))
            nFields = nType.CIVFields
            nSections = nType.CIVSections
            nDisplayItems = nType.CIVDisplayItems
            nLine1.Add("")
            nLine2.Add("Parent Item")
            nLine3.Add("#STEM")
            nTypeName &= " Version"
        Else
            nLine.AppendLine(String.Format("$$ITEM,{0}", nType.Name))
            nFields = nType.CIFields
            nSections = nType.CISections
            nDisplayItems = nType.CIDisplayItems
        End If

        ' Columns follow section order and then display item order within each section. The object
        ' IDs listed in the empty Case branches below get no column.
        For Each nSection As Common.FormSection In nSections
            For Each nDisplayItem As Common.FormDisplayItem In nDisplayItems.GetSubset_InSection(nSection.ID, eFDIFilterCriteria.All)
                If nDisplayItem.DisplaysAField Then
                    Select Case nDisplayItem.ObjectID
                        Case "FLD:A$CIOBJID"
                        Case "FLD:O$CITYPE"
                        Case "FLD:A$CICREATED"
                        Case "FLD:A$CIUPDATED"
                        Case "FLD:A$CIVERSIONCREATED"
                        Case "FLD:A$CIVERSIONUPDATED"
                        Case Else
                            Dim nField As FieldDef
                            nField = nFields(nDisplayItem.ObjectID)
                            ' History and item reference fields get no column. Every other field
                            ' gets one entry in each of the three header rows, so the rows stay
                            ' aligned.
                            Select Case nField.Type
                                Case FieldDef.FieldType.History
                                    'Do Nothing
                                Case FieldDef.FieldType.CIObject
                                    'Do Nothing
                                Case Else
                                    nLine1.Add(nSection.Name)
                                    nLine2.Add(nField.Name)
                                    nLine3.Add(nField.ID)
                            End Select
                    End Select
                ElseIf nDisplayItem.DisplaysAValidLink Then
                    nLine1.Add(nSection.Name)
                    nLine2.Add(nDisplayItem.LabelText)
                    nLine3.Add(nDisplayItem.ObjectID)
                End If
            Next
        Next

        ' A non-version type with no included fields or links has no column, so the prefix is
        ' only added when a column exists.
        If nLine1.Count > 0 Then nLine1(0) = "//" + nLine1(0)
        ' The "//" prefix is added before the row is joined. For example, a version template's
        ' second row begins "//Parent Item". The third row, which holds the IDs, uses the
        ' parameterless ToString and gets no prefix.
        nLine.AppendLine(nLine1.ToString(Chr(34), ","))
        If nLine2.Count > 0 Then nLine2(0) = "//" + nLine2(0)
        nLine.AppendLine(nLine2.ToString(Chr(34), ","))
        nLine.AppendLine(nLine3.ToString)
        ' The template goes to a temp file under "Cimera\DataLoader", named after the type, with "
        ' Version" added for version templates.
        ZalvaRen.Utilities.FileOperations.String_To_Tempfile(nLine.ToString, "Cimera\DataLoader", nTypeName, "csv", True)

    End Sub

    Private Sub cmdTemplate_Click(sender As Object, e As EventArgs) Handles cmdTemplate.Click
        ' Opens the template menu on a normal click, placed at offset (10, 20) from the button's
        ' top-left corner.
        Me.cmdTemplate.ContextMenu.Show(Me.cmdTemplate, New Point(10, 20))
    End Sub

End Class
