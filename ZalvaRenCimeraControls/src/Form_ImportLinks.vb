' Imports relationships between existing Items from an Excel worksheet. The operator names a file,
' a worksheet and column expressions for each side, and GetConnectionStringAndSQL turns these into
' a Jet OLE DB query. QueryExcelDataSource runs that query and returns its aliased columns as a
' DataTable. CreateLinks then loads every Item of each chosen Item Type through GetAllItemsOfType,
' matches each row against those collections and calls CreateLink with the Valid Link picked in
' cmdOK_Click, collecting all messages in one ErrorInfo. GetBasicObjectType1/2 decide stem versus
' version for each side, and the SQL, the lookup keys and the Valid Link list all depend on that
' one answer.
Imports ZalvaRen.Cimera.Common
Imports System.Windows.Forms


Public Class Form_ImportLinks
    Inherits CimeraForm
    ''' <summary>
    ''' Column aliases written into the generated SELECT and read back from each DataRow in
    ''' CreateLinks; the SQL text in GetConnectionStringAndSQL hardcodes the same names, so both
    ''' must change together.
    ''' </summary>
    Const mcstrCIName1 As String = "Item1"
    Const mcstrVer1 As String = "Ver1"
    Const mcstrCIName2 As String = "Item2"
    Const mcstrVer2 As String = "Ver2"

    Private mzDataSource As ExternalDataSource
    Private meMode As Mode

    Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum


    ''' <summary>
    ''' Initialises the form and shows it modeless; always returns 0, so the caller learns nothing
    ''' about the import's outcome.
    ''' </summary>
    Public Shared Function Display() As Integer
        Dim zForm As New Form_ImportLinks
        zForm.Initialise()
        zForm.Show()
        Return 0
    End Function


    ''' <summary>
    ''' Must run before the form is used, because the ValueChanged handlers, validation and every
    ''' type lookup read the Item Type combos it fills.
    ''' </summary>
    Public Sub Initialise()


        '--------------------------------------------------------------------
        ' Display the current (or last used) Location and Size of the Profile Explorer
        LoadLocationAndSize()


        'Initialise Controls
        ProgressBar1.Visible = False

        cboItemType1.Items.Clear()
        cboItemType2.Items.Clear()
        ' Both lists get the same entries in the same order, so a given index means the same type
        ' on each side; each entry's value is the type's ObjectID and its text is the Name.
        For Each oItemType As ItemType In gzSession.Cache.CITypes.GetItemTypesByCategory(ItemTypes.ItemTypeCategoryFlags.Creatable, Nothing, gzSession.Cache)
            cboItemType1.Items.Add(oItemType.ObjectID, oItemType.Name)
            cboItemType2.Items.Add(oItemType.ObjectID, oItemType.Name)
        Next
        ' The second type, or the only one when the database has a single creatable type.
        cboItemType1.SelectedIndex = Math.Min(1, cboItemType1.Items.Count - 1)
        ' Same rule for the second side; an empty list gives Math.Min(1, -1) = -1, i.e. no
        ' selection.
        cboItemType2.SelectedIndex = Math.Min(1, cboItemType2.Items.Count - 1)


        ' For this one user id the fields are prefilled with fixed sample values, including
        ' specific Item Type ids and both Version boxes ticked.
        If gzSession.User.Userid = "testuser" Then
            txtFilePath.Text = "P:\Shared\Samples\Sample Client\2007 Showcase\Products.xls"
            txtCI1.Text = "Name"
            txtVersion1.Text = "Ver"
            txtCI2.Text = "Name"
            txtVersion2.Text = "Ver"
            txtWorksheetName.Text = "Sheet2"
            cboItemType1.Value = "TYP:1"
            cboItemType2.Value = "TYP:5"
            chkVersion1.CheckState = CheckState.Checked
            chkVersion2.CheckState = CheckState.Checked
        End If

        'Produce HELP text for operators
        Dim strNotes As String
        ' The bracket and ampersand rules described here are the ones ValidateScreen checks, and
        ' GetConnectionStringAndSQL copies the column text unchanged into the SQL.
        strNotes = "Note: It is assumed that the first row of the spreadsheet contains the column headings. " & _
                    "Specify (1) the name of the Worksheet (2) the names of the columns headings containing the Item Names to create the relationship between. " & _
                    "If the Item Type is versionable then select whether you want to create a relationship with a " & _
                    "specific version (by checking 'Version') or the Stem. By checking 'Version' two columns will need to be specified, one for the Stem name and one for the Version." & vbNewLine & _
                    "* If the column name contains spaces then enclose the name in square brackets, e.g. [my column name]" & _
                    "* The Item/Version can be constructed from a combination of columns and literals by using ampersands and single quotes. For example Item = [Column One] && '(' && Col2 && ')'"

        lblNotes.Text = strNotes

        lblDescription.Text = "Import Relationships from an Excel spreadsheet." & vbNewLine & "Specify the file path, worksheet name and the columns that contain " & _
                                "the Item Names (and if appropriate the Version name) to be related." & vbNewLine & "Also specify the Item Type of the Items with those names" & vbNewLine & _
                                "When you press 'Create' you will be prompted for which kind of Valid Link you wish to create between the Items."

        ' Left blank until cmdRunSQL_Click fills lvwResults and sets a caption.
        grpResults.Text = ""
    End Sub

    ''' <summary>
    ''' Runs the import: validate, let the operator pick one Valid Link and direction between the
    ''' two types, then call CreateLinks. Both buttons are disabled for the run because CreateLinks
    ''' calls Application.DoEvents on every row, which would otherwise let OK or Cancel fire in the
    ''' middle of an import.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try

            Dim intRC As Integer

            intRC = ValidateScreen()
            If intRC > 0 Then Exit Sub


            'Determine the Valid Links between the Item Types
            Dim rastrValidLinks As KeyList = Nothing
            Dim zKeys As New KeyList

            Dim eBasicObjectType1 As ge_BasicObjectType = GetBasicObjectType1()
            Dim eBasicObjectType2 As ge_BasicObjectType = GetBasicObjectType2()

            ' The keys offered depend on GetBasicObjectType1/2, so a versioned side only lists
            ' Valid Links for versions; any result other than OK leaves without changes.
            If Form_Admin_SelectVLKKey.DisplayModal(gzSession.Cache.ValidLinks.GetAllValidLinksKeysBetweenItemTypes(CStr(cboItemType1.Value), eBasicObjectType1, CStr(cboItemType2.Value), eBasicObjectType2, gzSession.Cache), Nothing, False, "Select a Valid Link and direction", "", rastrValidLinks) <> Windows.Forms.DialogResult.OK Then
                'No Valid Link selected or Cancel pressed so just leave option
                Exit Sub
            End If
            If rastrValidLinks Is Nothing OrElse rastrValidLinks.Count = 0 Then
                MsgBox("No Valid Link selected")
                Exit Sub
            End If

            Dim zErr As New ErrorInfo
            cmdOK.Enabled = False
            cmdCancel.Enabled = False
            Try
                ' Only the first key in rastrValidLinks is used, even if the dialog returned more
                ' than one.
                intRC = CreateLinks(New ValidLinkKey(rastrValidLinks(0)), zErr)
            Finally
                ' Runs even if CreateLinks throws, so the form never stays locked after a failed
                ' run.
                cmdOK.Enabled = True
                cmdCancel.Enabled = True
            End Try
            ' CreateLinks returns at least 1 on every path that returns, success included, so this
            ' always shows the collected report of created, duplicate and missing Items as well as
            ' any real errors.
            If intRC > 0 Then
                Form_ErrorDisplay.Display(zErr)
            End If


        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG064(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Clears every error mark, then runs all checks without stopping at the first, so each bad
    ''' field is marked in a single pass. Returns 4 after a message box if any check failed,
    ''' otherwise 0; callers treat any value above 0 as a reason to stop.
    ''' </summary>
    Private Function ValidateScreen() As Integer
        Dim blnInError As Boolean = False

        ErrorProvider1.SetError(txtFilePath, "")
        ErrorProvider1.SetError(txtCI1, "")
        ErrorProvider1.SetError(txtVersion1, "")
        ErrorProvider1.SetError(txtCI2, "")
        ErrorProvider1.SetError(txtVersion2, "")
        ErrorProvider1.SetError(cboItemType1, "")
        ErrorProvider1.SetError(cboItemType2, "")
        ErrorProvider1.SetError(txtWorksheetName, "")


        If Not System.IO.File.Exists(txtFilePath.Text) Then
            ErrorProvider1.SetError(txtFilePath, "File does not exist")
            blnInError = True
        End If

        ' A column expression containing a space must also contain an ampersand or an opening
        ' bracket: Part No is rejected, while [Part No] and Col2 & ' ' & Col3 pass. Only the
        ' presence of those characters is tested, not where they appear.
        If txtCI1.Text.Trim.IndexOf(" ") >= 0 Then
            If txtCI1.Text.Trim.IndexOf("&") = -1 AndAlso txtCI1.Text.Trim.IndexOf("[") = -1 Then
                ErrorProvider1.SetError(txtCI1, "Column names containing spaces must be enclosed in [square brackets]")
                blnInError = True
            End If
        End If
        If txtVersion1.Text.Trim.IndexOf(" ") >= 0 Then
            If txtVersion1.Text.Trim.IndexOf("&") = -1 AndAlso txtVersion1.Text.Trim.IndexOf("[") = -1 Then
                ErrorProvider1.SetError(txtVersion1, "Column names containing spaces must be enclosed in [square brackets]")
                blnInError = True
            End If
        End If
        If txtCI2.Text.Trim.IndexOf(" ") >= 0 Then
            If txtCI2.Text.Trim.IndexOf("&") = -1 AndAlso txtCI2.Text.Trim.IndexOf("[") = -1 Then
                ErrorProvider1.SetError(txtCI2, "Column names containing spaces must be enclosed in [square brackets]")
                blnInError = True
            End If
        End If
        If txtVersion2.Text.Trim.IndexOf(" ") >= 0 Then
            If txtVersion2.Text.Trim.IndexOf("&") = -1 AndAlso txtVersion2.Text.Trim.IndexOf("[") = -1 Then
                ErrorProvider1.SetError(txtVersion2, "Column names containing spaces must be enclosed in [square brackets]")
                blnInError = True
            End If
        End If


        If txtCI1.Text = "" Then
            ErrorProvider1.SetError(txtCI1, "Mandatory field not completed")
            blnInError = True
        End If
        ' A version column is required only when the type is versionable and Version is ticked,
        ' which is the same condition GetBasicObjectType1 uses to add that column to the SQL.
        If GetItemType1().IsVersionable AndAlso chkVersion1.CheckState = CheckState.Checked AndAlso (txtVersion1.Text = "") Then
            ErrorProvider1.SetError(txtVersion1, "Mandatory field not completed")
            blnInError = True
        End If
        If txtCI2.Text = "" Then
            ErrorProvider1.SetError(txtCI2, "Mandatory field not completed")
            blnInError = True
        End If
        If GetItemType2().IsVersionable AndAlso chkVersion2.CheckState = CheckState.Checked AndAlso (txtVersion2.Text = "") Then
            ErrorProvider1.SetError(txtVersion2, "Mandatory field not completed")
            blnInError = True
        End If
        If txtWorksheetName.Text = "" Then
            ErrorProvider1.SetError(txtWorksheetName, "Mandatory field not completed")
            blnInError = True
        End If
        ' Rejects any combo value that the session's type cache does not know.
        If Not gzSession.Cache.CITypes.Exists(cboItemType1.Value) Then
            ErrorProvider1.SetError(cboItemType1, "Invalid Item Type field not completed")
            blnInError = True
        End If
        If Not gzSession.Cache.CITypes.Exists(cboItemType2.Value) Then
            ErrorProvider1.SetError(cboItemType2, "Invalid Item Type field not completed")
            blnInError = True
        End If

        'Report any errors
        If blnInError Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            Return 4
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Close followed by Dispose; any exception is shown in the error display rather than
    ''' propagated.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Close()
            Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Reads the worksheet rows, loads each side's Items into name-keyed collections, and calls
    ''' CreateLink with rzValidLinkKey for each row whose two names are both found. Each row's
    ''' outcome goes to one of four lists used in the summary: created, duplicate, missing on side 1
    ''' or missing on side 2. A row where CreateLink returned 5 to 8 without a duplicate lands in no
    ''' list, though its messages are kept. Returns the failing code on an early abort, otherwise 1.
    ''' </summary>
    Private Function CreateLinks(ByVal rzValidLinkKey As ValidLinkKey, ByRef rzErr As ErrorInfo) As Integer
        Dim dtResults As DataTable = Nothing
        Dim intRC As Integer
        Dim eStemsNotInCimera As New Strings
        Dim eVersionsNotInCimera As New Strings
        Dim estrPreventedFromDuplicate As New Strings
        Dim estrCreated As New Strings

        intRC = QueryExcelDataSource(dtResults, rzErr)
        If intRC > 0 Then
            Return intRC
        End If

        'Get a collection of all the Item Type 1 - CINames keyed on Object ID
        Dim zCINamesCKeyedOnObjID1 As KeyedCollection = Nothing
        ' The third argument is discarded; the fourth receives the collection that is probed below
        ' with names built from each row, and the value it yields is what CreateLink is given.
        intRC = GetAllItemsOfType(cboItemType1.Value, GetBasicObjectType1, Nothing, zCINamesCKeyedOnObjID1, rzErr)
        'Note: “CI/VL already exists — the activity being imported already exists in Cimera. Ignore.” should be OK rather prevent procedure from running
        If intRC > 4 Then
            Return intRC
        End If


        'Get a collection of all the Item Type 2 - CINames keyed on Object ID
        Dim zCINamesCKeyedOnObjID2 As KeyedCollection = Nothing
        intRC = GetAllItemsOfType(cboItemType2.Value, GetBasicObjectType2, Nothing, zCINamesCKeyedOnObjID2, rzErr)
        'Note: “CI/VL already exists — the activity being imported already exists in Cimera. Ignore.” should be OK rather prevent procedure from running
        If intRC > 4 Then
            Return intRC
        End If


        ' The row count is added first so that it heads the report.
        rzErr.AddError(CimeraGUIError.CIG053(dtResults.Rows.Count))

        Dim intRowCounter As Integer
        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ' Maximum equals the row count and each row steps the bar once, so it is full on the last
        ' row.
        ProgressBar1.Maximum = dtResults.Rows.Count
        ProgressBar1.Step = 1

        ProgressBar1.Appearance.ForeColor = Color.Black


        For Each drRow As DataRow In dtResults.Rows
            'Update the progress bar on the status bar
            intRowCounter += 1
            staStatusBar.Panels(0).Text = "Processing row " & intRowCounter.ToString & " of " & dtResults.Rows.Count
            ProgressBar1.PerformStep()
            ' Lets the status text and progress bar repaint during a long loop; the caller has
            ' disabled OK and Cancel so the import cannot be started again while it runs.
            Application.DoEvents()


            Dim strCINameStem1 As String = ""
            Dim strCINameStem2 As String = ""
            Dim strCIName1 As String = ""
            ' Null cells are read as empty strings rather than being converted directly.
            If Not IsDBNull(drRow.Item(mcstrCIName1)) Then strCIName1 = drRow.Item(mcstrCIName1)
            Dim strCIName2 As String = ""
            If Not IsDBNull(drRow.Item(mcstrCIName2)) Then strCIName2 = drRow.Item(mcstrCIName2)
            ' For a version side the lookup key is stem, hyphen, version, matching how
            ' GetAllItemsOfType builds version keys: Item1 Widget with Ver1 2 gives Widget-2, and
            ' a null version gives Widget-.
            If GetBasicObjectType1() = ge_BasicObjectType.CIVersion Then
                strCIName1 = strCIName1 & "-"
                If Not IsDBNull(drRow.Item(mcstrVer1)) Then strCIName1 = strCIName1 & drRow.Item(mcstrVer1)
            End If
            If GetBasicObjectType2() = ge_BasicObjectType.CIVersion Then
                strCIName2 = strCIName2 & "-"
                If Not IsDBNull(drRow.Item(mcstrVer2)) Then strCIName2 = strCIName2 & drRow.Item(mcstrVer2)
            End If


            ' Misses are recorded by side, whatever each side's kind: side 1 misses go to
            ' eStemsNotInCimera and side 2 misses to eVersionsNotInCimera.
            If zCINamesCKeyedOnObjID1.Exists(strCIName1) Then
                strCINameStem1 = zCINamesCKeyedOnObjID1.Item(strCIName1)
            Else
                eStemsNotInCimera.Add(strCIName1)
            End If

            If zCINamesCKeyedOnObjID2.Exists(strCIName2) Then
                strCINameStem2 = zCINamesCKeyedOnObjID2.Item(strCIName2)
            Else
                eVersionsNotInCimera.Add(strCIName2)
            End If

            'Add Relationships
            Dim zContains As Boolean
            ' A link is attempted only when both sides resolved; a row with either side missing
            ' has already been listed and is skipped.
            If strCINameStem1 <> "" AndAlso strCINameStem2 <> "" Then

                Dim zErr As New ErrorInfo
                intRC = CreateLink(strCINameStem1, strCINameStem2, rzValidLinkKey, True, zContains, zErr)

                rzErr.AddError(zErr)

                ' A code above 8 ends the whole import at this row, and links made for earlier
                ' rows remain. A duplicate is signalled through zContains, and any code of 4 or
                ' less counts as created.
                If intRC > 8 Then
                    Return intRC

                ElseIf zContains Then
                    rzErr.AddError(CimeraGUIError.CIG050(strCIName1, strCINameStem1, strCIName2, strCINameStem2))
                    estrPreventedFromDuplicate.Add(strCIName1 & " - " & strCIName2)

                ElseIf intRC <= 4 Then
                    'CI/VL Created
                    rzErr.AddError(CimeraGUIError.CIG051(strCIName1, strCINameStem1, strCIName2, strCINameStem2))
                    estrCreated.Add(strCIName1 & " - " & strCIName2)
                End If
            End If


        Next

        ' The summary is added only when some row did not produce a link. For example, 10 rows
        ' with 7 created, 2 duplicates and 1 missing Item give a CIG049 listing all four groups,
        ' while 10 of 10 created skip it.
        If dtResults.Rows.Count <> estrCreated.Count Then
            Dim strResults As String = ""
            strResults = strResults & estrCreated.Count & " Links created successfully" & vbNewLine & estrCreated.ToStringCRLF() & vbNewLine & vbNewLine
            strResults = strResults & estrPreventedFromDuplicate.Count & " Links could not be created because they would create a duplicate" & vbNewLine & estrPreventedFromDuplicate.ToStringCRLF() & vbNewLine & vbNewLine
            strResults = strResults & eStemsNotInCimera.Count & " Items of Item Type " & cboItemType1.Value & " do not exist in Cimera and cannot be Related" & vbNewLine & eStemsNotInCimera.ToStringCRLF() & vbNewLine & vbNewLine
            strResults = strResults & eVersionsNotInCimera.Count & " Items of Item Type " & cboItemType2.Value & " do not exist in Cimera and cannot be Related" & vbNewLine & eVersionsNotInCimera.ToStringCRLF() & vbNewLine
            rzErr.AddError(CimeraGUIError.CIG049(strResults))
        End If

        rzErr.AddError(CimeraGUIError.CIG052())

        ProgressBar1.Visible = False
        staStatusBar.Panels(0).Text = dtResults.Rows.Count & " rows processed"

        ' Always 1 on completion, so cmdOK_Click displays rzErr together with the CIG050 to CIG053
        ' messages.
        Return 1

    End Function

    ''' <summary>
    ''' Queries every Item of the given type and returns two new collections filled from the same
    ''' objects with the key and value arguments swapped. The third is indexed below with a
    ''' version's CIStem; the fourth is probed with names in CreateLinks.
    ''' </summary>
    Private Function GetAllItemsOfType(ByVal rstrItemTypeID As String, ByVal reBasicObjectType As ge_BasicObjectType, ByRef rzCINamesKeyedOnObjID As KeyedCollection, ByRef rzObjIDsKeyedOnCIName As KeyedCollection, ByRef rzErr As ErrorInfo) As Integer
        Dim zCINamesCKeyedOnObjID1 As KeyedCollection = Nothing
        Dim intRC As Integer

        ' A version's key needs its stem's name, so the stems of the same type are loaded first
        ' through a recursive CIObject call, and only that call's third output is kept.
        If reBasicObjectType = ge_BasicObjectType.CIVersion Then
            'Get a collection of all the Item Type 1 - CINames keyed on Object ID
            intRC = GetAllItemsOfType(rstrItemTypeID, ge_BasicObjectType.CIObject, zCINamesCKeyedOnObjID1, Nothing, rzErr)
            'Note: “CI/VL already exists — the activity being imported already exists in Cimera. Ignore.” should be OK rather prevent procedure from running
            If intRC > 4 Then
                Return intRC
            End If
        End If


        'Collect every Item that is of the Item Type specified
        Dim zCondition As New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.Equals, rstrItemTypeID)
        Dim zQuery As CIQuery = Nothing
        ' Stems are queried with all fields, versions with minimum detail; both use the same Item
        ' Type condition.
        If reBasicObjectType = ge_BasicObjectType.CIObject Then
            zQuery = New CIQuery(CIObject.CIObjectType.Stem, ge_CIDetail.AllFields, ge_CIDetail.None, ge_CIDetail.None, zCondition, False, False, Nothing, False)
        Else
            zQuery = New CIQuery(CIObject.CIObjectType.Version, ge_CIDetail.Minimum, ge_CIDetail.Minimum, ge_CIDetail.Minimum, zCondition, False, False, Nothing, False)
        End If

        Dim zColl As LiveObjects = Nothing
        intRC = gzSession.Query(zQuery, zColl, rzErr)
        ' Codes up to 4 let the loop run, and the same code is returned at the end.
        If intRC > 4 Then
            Return intRC
        End If

        ' Both outputs are replaced with new collections, so anything the caller passed in is
        ' ignored.
        rzCINamesKeyedOnObjID = New KeyedCollection
        rzObjIDsKeyedOnCIName = New KeyedCollection

        For Each zLiveObject As LiveObject In zColl
            If reBasicObjectType = ge_BasicObjectType.CIObject Then
                Dim rzCIStem As CIStem = zLiveObject
                rzCINamesKeyedOnObjID.Add(rzCIStem.CIName, rzCIStem.ObjectID)
                rzObjIDsKeyedOnCIName.Add(rzCIStem.ObjectID, rzCIStem.CIName)
            Else
                Dim rzCIVersion As CIVersion = zLiveObject
                ' The key is stem name, hyphen, version name; for example stem Widget with version
                ' 2 gives Widget-2, the same form CreateLinks builds from the Item and Ver
                ' columns.
                Dim strCINameStem As String = zCINamesCKeyedOnObjID1(rzCIVersion.CIStem) & "-" & rzCIVersion.CIVersionName
                rzCINamesKeyedOnObjID.Add(strCINameStem, rzCIVersion.ObjectID)
                rzObjIDsKeyedOnCIName.Add(rzCIVersion.ObjectID, strCINameStem)
            End If
        Next

        Return intRC
    End Function

    ''' <summary>
    ''' Writes the connection string and generated SQL to a temporary text file so the operator can
    ''' check the query; nothing is run. An invalid screen stops here after ValidateScreen's own
    ''' message.
    ''' </summary>
    Private Sub cmdViewSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewSQL.Click
        Try
            Dim strSQL As String = ""
            Dim strConnectionString As String = ""
            If GetConnectionStringAndSQL(txtFilePath.Text, strConnectionString, strSQL) > 0 Then
                Exit Sub
            End If

            ZalvaRen.Utilities.FileOperations.String_To_Tempfile("Connection String:" & vbNewLine & vbNewLine & strConnectionString & vbNewLine & vbNewLine & "SQL" & vbNewLine & vbNewLine & strSQL & vbNewLine & vbNewLine, "Cimera", "ImportLinksSQL", "txt", True)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Previews the query result without creating links, either in a separate Form_Grid or in
    ''' lvwResults. Validation runs here and again inside GetConnectionStringAndSQL.
    ''' </summary>
    Private Sub cmdRunSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRunSQL.Click
        Try
            Dim intRC As Integer
            Dim zErr As New ErrorInfo

            Dim dtResults As DataTable = Nothing
            intRC = ValidateScreen()
            If intRC > 0 Then Exit Sub

            ' Codes of 4 or less are shown and the preview continues with whatever table came
            ' back.
            intRC = QueryExcelDataSource(dtResults, zErr)
            If intRC > 0 Then
                Form_ErrorDisplay.Display(zErr)
                'Continue if Info only, i.e. 4 or less
                If intRC > 4 Then
                    Exit Sub
                End If
            End If


            ' Columns are cleared as well as rows because each query can return a different set of
            ' columns.
            lvwResults.Items.Clear()
            lvwResults.Columns.Clear()
            grpResults.Text = "Results"

            'If requested Display Results in a separate window
            If chkResultsInSeparateWindow.CheckState = CheckState.Checked Then
                'Open a new Grid for the Results and leave this procedure
                Form_Grid.Display(dtResults, "Results from running Import Link Query", "ImportLinksResults")
            Else

                'Create simple ListView columns to cope with the data
                For Each dcColumn As DataColumn In dtResults.Columns
                    lvwResults.Columns.Add(dcColumn.ColumnName)
                Next


                For Each drRow As DataRow In dtResults.Rows
                    Dim lviData As ListViewItem
                    ' The first column becomes the item text and the others become sub-items;
                    ' nulls are shown as blanks so CStr is never given DBNull.
                    If TypeOf drRow.Item(0) Is System.DBNull Then
                        lviData = New ListViewItem("")
                    Else
                        lviData = New ListViewItem(CStr(drRow.Item(0)))
                    End If

                    For i As Integer = 1 To dtResults.Columns.Count - 1
                        If TypeOf drRow.Item(i) Is System.DBNull Then
                            lviData.SubItems.Add("")
                        Else
                            lviData.SubItems.Add(CStr(drRow.Item(i)))
                        End If
                    Next

                    lvwResults.Items.Add(lviData)
                Next
                lvwResults.ResizeColumnsToFit()

                grpResults.Text = "Results  (Record Count: " & lvwResults.Items.Count & ")"
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG023(ex))

        End Try
    End Sub

    ''' <summary>
    ''' Builds the connection string and SQL, opens the workbook through OLE DB, fills a DataSet and
    ''' returns its first table in rdtResults. Returns 0 on success, 4 if the SQL could not be
    ''' built, and otherwise the code from rzErr.AddError. The Finally closes and disposes the
    ''' connection on every path, early returns included.
    ''' </summary>
    Private Function QueryExcelDataSource(ByRef rdtResults As DataTable, ByRef rzErr As ErrorInfo) As Integer
        Dim blnResults As Boolean
        Dim strFilePath As String = txtFilePath.Text
        Dim dbConnection As OleDb.OleDbConnection = Nothing

        Try

            Dim intRC As Integer
            Dim strConnectionString As String = ""
            Dim strSQL As String = ""
            intRC = GetConnectionStringAndSQL(strFilePath, strConnectionString, strSQL)
            If intRC > 0 Then
                Return 4
            End If

            If Not System.IO.File.Exists(strFilePath) Then
                Return rzErr.AddError(CimeraGUIError.CIG076(strFilePath))
            End If

            Try
                ' The Jet provider exists only on Windows. Elsewhere (Mono) OleDb throws when a connection
                ' is built, and again from its finalizer, which would end the program: none is built.
                If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Throw New PlatformNotSupportedException("OLE DB (Microsoft.Jet.OLEDB.4.0) is available only on Windows")
                dbConnection = New OleDb.OleDbConnection
                dbConnection.ConnectionString = strConnectionString
                dbConnection.Open()
            Catch ex As Exception
                Return rzErr.AddError(CimeraGUIError.CIG160(ExternalDataSource.DataSourceType.OLEDB, strConnectionString, ex))
            End Try


            ' Reached only after Open succeeded, because an open failure returns from the Catch
            ' above.
            Dim oCmd As IDbCommand = dbConnection.CreateCommand
            oCmd.CommandText = strSQL

            Dim oDataAdapter As IDataAdapter = Nothing
            intRC = DBAccessor.GetDataAdapter(oCmd, oDataAdapter, rzErr)
            If intRC > 4 Then
                Return intRC
            End If

            Dim dsData As New DataSet
            Try
                ' Fill failures, such as an unknown column name or bad WHERE text, are reported
                ' together with the SQL and the connection string.
                oDataAdapter.Fill(dsData)
            Catch ex As Exception
                Return rzErr.AddError(CimeraGUIError.CIG265(oCmd.CommandText, strConnectionString, ex))
            End Try

            ' The query returns a single result set, which the adapter fills into table 0.
            rdtResults = dsData.Tables(0)
            Return 0

        Catch ex As Exception
            Return rzErr.AddError(CimeraError.CIM001(ex))
        Finally
            If Not dbConnection Is Nothing Then
                If dbConnection.State <> ConnectionState.Closed Then
                    dbConnection.Close()
                End If
                dbConnection.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns 4 with no output when the screen fails validation, otherwise 0 with both out
    ''' parameters set. rstrExcelFile is used only in the connection string.
    ''' </summary>
    Private Function GetConnectionStringAndSQL(ByVal rstrExcelFile As String, ByRef rstrConnectionString As String, ByRef rstrSQL As String) As Integer
        If ValidateScreen() > 0 Then
            Return 4
        End If

        ' HDR=Yes makes the first worksheet row supply the column names, as the on-screen notes
        ' assume; IMEX=1 asks the driver to read mixed-type columns as text.
        rstrConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & rstrExcelFile & ";Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1"""

        ' The operator's text is inserted unchanged as the column expression and aliased to the
        ' names CreateLinks reads. Example: Name on side 1, a versioned side 2 with [Part No] and
        ' Ver, sheet Sheet2 and no filter give SELECT Name as [Item1]  , [Part No] as [Item2]  ,
        ' Ver as [Ver2] FROM   [Sheet2$].
        Dim strSQL As String = "SELECT " & txtCI1.Text & " as [Item1] "
        If GetBasicObjectType1() = ge_BasicObjectType.CIVersion Then
            strSQL = strSQL & " , " & txtVersion1.Text & " as [Ver1]"
        End If
        strSQL = strSQL & " , " & txtCI2.Text & " as [Item2] "
        If GetBasicObjectType2() = ge_BasicObjectType.CIVersion Then
            strSQL = strSQL & " , " & txtVersion2.Text & " as [Ver2]"
        End If
        ' Jet addresses a whole worksheet by its name followed by a dollar sign inside brackets.
        strSQL = strSQL & " FROM   [" & txtWorksheetName.Text & "$]"

        ' The filter is appended unchanged, so it must be valid Jet SQL over the sheet's own
        ' column names.
        If txtWhere.Text <> "" Then
            strSQL = strSQL & " WHERE   " & txtWhere.Text
        End If

        rstrSQL = strSQL

        Return 0
    End Function

    ''' <summary>
    ''' For a versionable type, shows the Version box and relabels the name field Stem; the version
    ''' field appears only if the box is already ticked. Otherwise all version controls are hidden,
    ''' but the box keeps its state, which GetBasicObjectType1 ignores for non-versionable types.
    ''' </summary>
    Private Sub cboItemType1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemType1.ValueChanged
        Try
            If GetItemType1.IsVersionable Then
                chkVersion1.Visible = True
                lblItem1.Text = "Stem"
                If chkVersion1.CheckState = CheckState.Checked Then
                    lblVersion1.Visible = True
                    txtVersion1.Visible = True
                End If
            Else
                lblItem1.Text = "Item"
                chkVersion1.Visible = False
                lblVersion1.Visible = False
                txtVersion1.Visible = False
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Same behaviour as the side 1 handler, for side 2.
    ''' </summary>
    Private Sub cboItemType2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemType2.ValueChanged
        Try
            If GetItemType2.IsVersionable Then
                chkVersion2.Visible = True
                lblItem2.Text = "Stem"
                If chkVersion2.CheckState = CheckState.Checked Then
                    lblVersion2.Visible = True
                    txtVersion2.Visible = True
                End If

            Else
                lblItem2.Text = "Item"
                chkVersion2.Visible = False
                lblVersion2.Visible = False
                txtVersion2.Visible = False
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the version field to match the box; the box itself is visible only for
    ''' versionable types.
    ''' </summary>
    Private Sub chkVersion1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVersion1.CheckedChanged
        Try
            If chkVersion1.CheckState = CheckState.Checked Then
                lblVersion1.Visible = True
                txtVersion1.Visible = True
            Else
                lblVersion1.Visible = False
                txtVersion1.Visible = False
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub chkVersion2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVersion2.CheckedChanged
        Try
            If chkVersion2.CheckState = CheckState.Checked Then
                lblVersion2.Visible = True
                txtVersion2.Visible = True
            Else
                lblVersion2.Visible = False
                txtVersion2.Visible = False
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    'Utility Functions

    Private Function GetItemType1() As ItemType
        ' Looks up the selected type in the session cache by the combo's value, which is the
        ' ObjectID stored in Initialise.
        Return gzSession.Cache.CITypes.Item(CStr(cboItemType1.Value))
    End Function
    Private Function GetItemType2() As ItemType
        Return gzSession.Cache.CITypes.Item(CStr(cboItemType2.Value))
    End Function

    ''' <summary>
    ''' Returns CIVersion only when the type is versionable and Version is ticked. SQL building, the
    ''' name keys in CreateLinks and the Valid Link list all branch on this result, which keeps them
    ''' consistent.
    ''' </summary>
    Private Function GetBasicObjectType1() As ge_BasicObjectType
        If GetItemType1.IsVersionable AndAlso chkVersion1.CheckState = CheckState.Checked Then
            Return ge_BasicObjectType.CIVersion
        Else
            Return ge_BasicObjectType.CIObject
        End If
    End Function
    Private Function GetBasicObjectType2() As ge_BasicObjectType
        If GetItemType2.IsVersionable AndAlso chkVersion2.CheckState = CheckState.Checked Then
            Return ge_BasicObjectType.CIVersion
        Else
            Return ge_BasicObjectType.CIObject
        End If
    End Function

End Class
