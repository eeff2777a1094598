' Maintains one external data source definition in a non-modal dialog. The shared Display method
' loads the record from the session, except when adding, then builds the form through Initialise,
' shows it and sets focus according to the mode. Initialise fills the three drop-downs and either
' copies the record into the controls or blanks them. It then relabels or locks controls for the
' mode and stores the mode and original record in the two fields last. cmdOK_Click reads the
' controls back, validates them, builds a new ExternalDataSource and sends it to the session to
' create or update it. The test, template, run and SQL buttons help the user build and try the
' connection string and query without saving. Every session call here follows one convention: a
' return above 0 shows the ErrorInfo, and only a return above 4 stops the action.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Text
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

Imports ZalvaRen.GUIUtilities

Public Class Form_ExternalDataSource
    Inherits CimeraForm

    ''' <summary>
    ''' Record loaded by Display and kept by Initialise; it is Nothing in add mode. Update mode
    ''' takes its object ID and update level from it and compares the edited record against it to
    ''' detect changes.
    ''' </summary>
    Private mzDataSource     As ExternalDataSource
    ''' <summary>
    ''' Mode the form was opened in. It is set only at the end of Initialise, so ValueChanged
    ''' handlers fired while Initialise fills the controls run before it holds the requested mode.
    ''' </summary>
    Private meMode           As Mode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Drives what Initialise fills and locks and which session call cmdOK_Click makes; eDisplay
    ''' hides the OK button, so cmdOK_Click is only reached in eAdd or eUpdate.
    ''' </summary>
    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum

    ''' <summary>
    ''' For eDisplay and eUpdate it fetches the record by object ID; for eAdd it passes Nothing. A
    ''' fetch return of 1 to 4 shows the error but still opens the form. A return above 4 returns
    ''' Nothing without showing the form, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function Display(ByVal rstrEdsObjID As String, _
                                   ByVal reMode As Mode) As Form_ExternalDataSource
        Dim frm          As Form_ExternalDataSource
        Dim zDataSource  As ExternalDataSource
        Dim rzError      As ErrorInfo
        Dim iReturn      As Integer

        frm = New Form_ExternalDataSource
        zDataSource = Nothing

        If Not (reMode = Mode.eAdd) Then
            rzError = New ErrorInfo
            iReturn = gzSession.GetExternalDataSource(rstrEdsObjID, zDataSource, rzError)
            If iReturn > 0 Then
                Form_ErrorDisplay.Display(rzError)
            End If
            ' Returns of 1 to 4 were already shown above and fall through. For example, a return
            ' of 3 displays the error and then still opens the form with whatever zDataSource
            ' holds.
            If iReturn > 4 Then
                Return Nothing
            End If
        End If

        frm.Initialise(zDataSource, reMode)
        ' Focus is set after Show because a control on a hidden form cannot take focus. Display
        ' mode focuses the Close button because every edit control is read-only there.
        frm.Show()

        Select Case reMode
            Case Mode.eDisplay
                frm.cmdCancel.Focus()
            Case Mode.eUpdate
                frm.txtName.Focus()
            Case Mode.eAdd
                frm.txtName.Focus()
        End Select

        Return frm
    End Function

    ''' <summary>
    ''' Fills the lookup lists first because the record's values are then selected from them by
    ''' value, and sets meMode and mzDataSource only at its end. rzDataSource may be Nothing only in
    ''' eAdd mode, since the other modes read it directly.
    ''' </summary>
    Public Sub Initialise(ByRef rzDataSource As ExternalDataSource, _
                          ByVal reMode As Mode)
        Dim rzCIType As ItemType
        Dim iNoOfItemTypes As Integer
        Dim i As Integer
        Dim rlstTimeZones As List(Of CimeraTimeZoneInfo)
        Dim rstrMsg As String

        ' Initialise the Visual Style
        LoadLocationAndSize()

        ' Fill Connection Type DD
        cboDataSrcType.Items.Clear()
        ' The item values 0, 1 and 2 are stored as the combo value and cast to and from
        ' ExternalDataSource.DataSourceType. cmdTemplate_Click switches on the same integers, so
        ' the order and numbers must match that enum.
        cboDataSrcType.Items.Add(0, "ODBC")
        cboDataSrcType.Items.Add(1, "OLE DB")
        cboDataSrcType.Items.Add(2, "SQL Server")

        ' Fill Item Type DD with all User definable item types
        cboItemType.Items.Clear()
        ' CITypes is indexed from 1 here. Only types of the Creatable category are offered, with
        ' the object ID as value and the name as display text.
        iNoOfItemTypes = gzSession.Cache.CITypes.Count
        For i = 1 To iNoOfItemTypes
            rzCIType = gzSession.Cache.CITypes(i)
            If rzCIType.Category = ItemType.CategoryType.Creatable Then
                cboItemType.Items.Add(rzCIType.ObjectID, rzCIType.Name)
            End If
        Next i

        ' Fill Time Zone DD with all allowed time zones
        cboTimeZone.Items.Clear()
        ' Each item keeps the whole CimeraTimeZoneInfo as its data value so the selected zone's
        ' Index can be read back. The display text comes from the system zone found by
        ' WindowsName, and FindSystemTimeZoneById throws if that ID is not known on this machine,
        ' which ends Initialise with the exception.
        rlstTimeZones = CimeraTimeZone.GetAllTimeZones
        For Each rzTimeZone As CimeraTimeZoneInfo In rlstTimeZones
            ' Display name is converted standard name
            cboTimeZone.Items.Add(rzTimeZone, TimeZoneInfo.FindSystemTimeZoneById(rzTimeZone.WindowsName).ToString)
        Next

        Select Case reMode
            Case Mode.eUpdate, Mode.eDisplay
                ' Copy Data to form
                txtObjID.Text = rzDataSource.ObjectID
                txtName.Text = rzDataSource.Name
                txtDesc.Text = rzDataSource.Description
                ' Last Run Date
                If rzDataSource.LastSuccessfulRunUTC = Nothing Then
                    DateTimeLastRun.Value = Nothing
                Else
                    DateTimeLastRun.Value = rzDataSource.LastSuccessfulRunUTC
                End If
                ' Data Source Type and Options
                cboDataSrcType.Value = CType(rzDataSource.Type, Integer)

                txtConnString.Text = rzDataSource.ConnectionString
                ' Time Zone
                For Each rzItem As Infragistics.Win.ValueListItem In cboTimeZone.Items
                    If CType(rzItem.DataValue, CimeraTimeZoneInfo).Index = rzDataSource.TimeZoneIndex Then
                        cboTimeZone.SelectedItem = rzItem
                    End If
                Next
                ' SQL
                txtSQL.Text = rzDataSource.SQL

                ' NB We want only User defined Item Types
                cboItemType.Value = rzDataSource.ItemType
                ' if the person running this was not an administrator then the item type will not be listed.
                ' This situation should never happen but just in case..
                If cboItemType.Value Is Nothing Then
                    ' Add the Item Type and set it as the selected value
                    cboItemType.Items.Add(rzDataSource.ItemType, rzDataSource.ItemType)
                    ' The code relies on Value reading Nothing when the stored type is not among
                    ' the listed creatable types. Adding it with the type ID as both value and
                    ' text lets it still show and be saved unchanged.
                    cboItemType.Value = rzDataSource.ItemType
                End If

                ' Options is a flag set and only the eCreateNew bit is shown here. For example,
                ' options holding that bit check the box; any other combination clears it.
                chkAddNew.Checked = (rzDataSource.Options And ExternalDataSource.ReconcileOptions.eCreateNew) > 0
            Case Mode.eAdd
                txtObjID.Text = ""
                txtName.Text = ""
                txtDesc.Text = ""
                DateTimeLastRun.Value = Nothing
                txtConnString.Text = ""
                txtSQL.Text = ""
                ' New data sources default to creating new items during reconciliation.
                chkAddNew.Checked = True
                ' Time Zone
                For Each rzItem As Infragistics.Win.ValueListItem In cboTimeZone.Items
                    ' The default zone is the entry whose WindowsName is the local zone's ID (on
                    ' Windows its standard name). When none matches, no zone is preselected and the
                    ' user has to pick one before saving or running.
                    If CType(rzItem.DataValue, CimeraTimeZoneInfo).WindowsName = TimeZoneInfo.Local.Id Then
                        cboTimeZone.SelectedItem = rzItem
                    End If
                Next

        End Select

        ' This second pass over the mode runs after the data is loaded. It sets the caption and
        ' button texts and, for display, makes every input read-only.
        Select Case reMode
            Case Mode.eAdd
                Me.Text = "Create External Data Source"
                cmdOK.Text = "Cre&ate"
            Case Mode.eDisplay
                Me.Text = rzDataSource.Name & " - Display External Data Source "

                txtName.ReadOnly = True
                txtDesc.ReadOnly = True
                DateTimeLastRun.ReadOnly = True
                txtConnString.ReadOnly = True
                cboTimeZone.ReadOnly = True
                txtSQL.ReadOnly = True
                cboDataSrcType.ReadOnly = True
                cboItemType.ReadOnly = True
                ' NB We want only User defined Item Types
                If cboItemType.Value Is Nothing Then
                    ' Add the Item Type and set it as the selected value
                    cboItemType.Items.Add(rzDataSource.ItemType, rzDataSource.ItemType)
                    ' Repeats the item type fallback from the loading step. After that step the
                    ' value is normally already set, so this only adds the type if it is still
                    ' missing.
                    cboItemType.Value = rzDataSource.ItemType
                End If
                chkAddNew.ReadOnly = True

                ' Must follow the data load, because setting the source type there enabled this
                ' button through its ValueChanged handler.
                cmdTemplate.Enabled = False
                ' With OK hidden, cmdOK_Click cannot run in display mode, so it only deals with
                ' eAdd and eUpdate.
                cmdOK.Visible = False

                cmdCancel.Text = "&Close"

            Case Mode.eUpdate
                Me.Text = rzDataSource.Name & " - Update External Data Source "
                cmdOK.Text = "&Update"

        End Select

        ' The note tells the user that paths are resolved as seen from the server the session
        ' uses; an empty ServerName is reported as the local machine.
        rstrMsg = "Note: Any paths need to be specified as if accessing from the Cimera Server  "
        If gzSession.ServerName = "" Then
            rstrMsg &= "(currently the local machine). "
        Else
            rstrMsg &= "(currently """ & gzSession.ServerName & """). "
        End If

        rstrMsg &= "External file paths should be specified in UNC format."
        lblConnStringNotes.Text = rstrMsg

        ' Sets the test button from the loaded values, in case no ValueChanged event has already
        ' done so.
        SetTestConnectionButton()

        grpResults.Text = ""
        ' The fields are assigned last; handlers triggered while the controls were being filled
        ' ran before this point.
        meMode = reMode
        mzDataSource = rzDataSource
    End Sub

    ''' <summary>
    ''' Flags each missing mandatory field with ErrorProvider1 so the user sees all problems at
    ''' once, then builds a fresh ExternalDataSource for the session to create or update. The form
    ''' closes and is disposed on success, or on a return of 1 to 4 after the error is shown. A
    ''' return above 4 leaves the form open so the user can correct the input and retry.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim rstrName As String
        Dim rstrDesc As String
        Dim rstrSQL As String
        Dim reEDSType As ExternalDataSource.DataSourceType
        Dim rstrConnString As String
        Dim riTimeZoneIndex As Integer
        Dim rstrItemType As String
        Dim reOptions As ExternalDataSource.ReconcileOptions
        Dim rdtLastRunUTC As CimeraDateTime
        Dim bErrorsFound As Boolean
        Dim rzDataSource As ExternalDataSource
        Dim rzError As ErrorInfo
        Dim iReturn As Integer

        Try
            rstrName = ""
            rstrDesc = ""
            rstrItemType = ""
            rstrConnString = ""
            rstrSQL = ""
            ' Get the data from the form
            rstrName = txtName.Text.Trim
            rstrDesc = txtDesc.Text.Trim
            ' An empty last-run date becomes a UTC CimeraDateTime built from Nothing; see
            ' GetLastRunUTC.
            rdtLastRunUTC = GetLastRunUTC()
            ' A missing selection gives Nothing, which Visual Basic string comparison treats as
            ' equal to "" in the check below, so it is flagged as mandatory.
            rstrItemType = cboItemType.Value
            ' When the box is unchecked, reOptions stays at its default of zero, meaning no
            ' reconcile options.
            If chkAddNew.Checked Then
                reOptions = ExternalDataSource.ReconcileOptions.eCreateNew
            End If
            rstrConnString = txtConnString.Text.Trim
            ' GetTimeZoneIndex reads SelectedItem, so with no zone chosen this throws and the
            ' Catch below shows the error instead of saving.
            riTimeZoneIndex = GetTimeZoneIndex()
            rstrSQL = txtSQL.Text.Trim

            ' Clears markers from an earlier attempt before validating again.
            ErrorProvider1.Clear()

            ' Validate the data
            bErrorsFound = False
            ' Name
            If rstrName = "" Then
                ErrorProvider1.SetError(txtName, "Mandatory field not completed")
                bErrorsFound = True
            End If
            ' Item Type
            If rstrItemType = "" Then
                ErrorProvider1.SetError(cboItemType, "Mandatory field not completed")
                bErrorsFound = True
            End If
            ' Data Source Type
            If cboDataSrcType.Value Is Nothing Then
                ErrorProvider1.SetError(cboDataSrcType, "Mandatory field not completed")
                bErrorsFound = True
            Else
                ' The combo value is the integer 0 to 2 set in Initialise, converted implicitly to
                ' the enum.
                reEDSType = cboDataSrcType.Value
            End If
            ' Connection String
            If rstrConnString = "" Then
                ErrorProvider1.SetError(txtConnString, "Mandatory field not completed")
                bErrorsFound = True
            End If
            ' SQL
            If rstrSQL = "" Then
                ErrorProvider1.SetError(txtSQL, "Mandatory field not completed")
                bErrorsFound = True
            End If
            ' All checks run before this test so that every failing field gets its marker in one
            ' pass.
            If bErrorsFound Then
                MsgBox("Some supplied information is in error. Please correct and resubmit")
                Exit Sub
            End If

            If meMode = Mode.eAdd Then
                ' Only in add mode is the object ID left empty and the update level zero; update
                ' mode takes both from mzDataSource.
                rzDataSource = New ExternalDataSource("", _
                                                       rstrName, _
                                                       rstrDesc, _
                                                       reEDSType, _
                                                       rstrConnString, _
                                                       rstrSQL, _
                                                       rstrItemType, _
                                                       reOptions, _
                                                       rdtLastRunUTC.ToDateAndTime(CimeraDateTime.TimeZoneMode.Utc), _
                                                       riTimeZoneIndex, _
                                                       0)
            Else
                rzDataSource = New ExternalDataSource(mzDataSource.ObjectID, _
                                                       rstrName, _
                                                       rstrDesc, _
                                                       reEDSType, _
                                                       rstrConnString, _
                                                       rstrSQL, _
                                                       rstrItemType, _
                                                       reOptions, _
                                                       rdtLastRunUTC.ToDateAndTime(CimeraDateTime.TimeZoneMode.Utc), _
                                                       riTimeZoneIndex, _
                                                       mzDataSource.UpdateLevel)

                ' IsChanged compares against the loaded record. An update with nothing edited
                ' stops here, with no session call, and the form stays open.
                If Not (rzDataSource.IsChanged(mzDataSource)) Then
                    MsgBox("No changes made!")
                    Exit Sub
                End If
            End If

            rzError = New ErrorInfo
            Select Case meMode
                Case Mode.eAdd
                    iReturn = gzSession.CreateExternalDataSource(rzDataSource, Nothing, rzError)
                Case Mode.eUpdate
                    iReturn = gzSession.UpdateExternalDataSource(rzDataSource, Nothing, rzError)
            End Select
            ' Follows the same convention as Display. For example, a return of 2 shows the error
            ' and still closes the form, while 5 shows it and keeps the form open.
            If iReturn > 0 Then
                Form_ErrorDisplay.Display(rzError)
                If iReturn > 4 Then
                    Exit Sub
                End If
            End If
            Me.Close()
            Me.Dispose()
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Reads the index from the CimeraTimeZoneInfo stored as the selected item's data value. With
    ''' no selection, SelectedItem is Nothing and the call throws, which each caller's Catch block
    ''' reports.
    ''' </summary>
    Private Function GetTimeZoneIndex() As Integer
        Return CType(cboTimeZone.SelectedItem.DataValue, CimeraTimeZoneInfo).Index
    End Function

    ''' <summary>
    ''' Turns the optional last-run date into a CimeraDateTime marked as UTC; an empty control gives
    ''' one built from Nothing. It is used both when saving and when running the query, so both see
    ''' the same value.
    ''' </summary>
    Private Function GetLastRunUTC() As CimeraDateTime
        If DateTimeLastRun.Value Is Nothing Then
            Return New CimeraDateTime(Nothing, CimeraDateTime.TimeZoneMode.Utc)
        Else
            Return New CimeraDateTime(CType(DateTimeLastRun.Value, Date), CimeraDateTime.TimeZoneMode.Utc)
        End If
    End Function

    ''' <summary>
    ''' Closes and releases the form without saving, so any edits are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object,
                                ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
            Me.Dispose()
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the test button in step with the connection string, whether the user types it or a
    ''' template fills it.
    ''' </summary>
    Private Sub txtConnString_ValueChanged(ByVal sender As System.Object, _
                  ByVal e As System.EventArgs) Handles txtConnString.ValueChanged
        Try
            SetTestConnectionButton()
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    Private Sub cboDataSrcType_ValueChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles cboDataSrcType.ValueChanged
        Try
            SetTestConnectionButton()
            ' Templates depend on the source type, so the button is only usable once a type is
            ' chosen.
            cmdTemplate.Enabled = Not (cboDataSrcType.Value Is Nothing)
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Testing needs both a connection string and a source type; the SQL text is not required for a
    ''' connection test.
    ''' </summary>
    Public Sub SetTestConnectionButton()
        cmdTestConn.Enabled = (txtConnString.Text <> "") AndAlso _
                              (Not (cboDataSrcType.Value Is Nothing))
    End Sub

    ''' <summary>
    ''' Applies the same rule as SetTestConnectionButton, with the extra condition that the SQL text
    ''' is not empty.
    ''' </summary>
    Public Sub SetTestSQLButton()
        cmdTestConn.Enabled = (txtConnString.Text <> "") AndAlso _
                              (Not (cboDataSrcType.Value Is Nothing)) AndAlso _
                              (txtSQL.Text <> "")
    End Sub

    ''' <summary>
    ''' Asks the session to try the connection with the chosen type and the trimmed string. Only a
    ''' non-zero return shows the error information, so this handler gives no message on success.
    ''' </summary>
    Private Sub cmdTestConn_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdTestConn.Click
        Dim rzError As ErrorInfo
        Dim reDSType As ExternalDataSource.DataSourceType

        Try
            rzError = New ErrorInfo
            ' The button is only enabled once a type is chosen, so the value converts to 0, 1 or
            ' 2.
            reDSType = CType(cboDataSrcType.Value, Integer)
            If gzSession.TestExternalDataSourceConnection(reDSType, _
                                                          txtConnString.Text.Trim, _
                                                          rzError) > 0 Then
                Form_ErrorDisplay.Display(rzError)
            End If
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the pop-up menu for the current source type on every click. Each item keeps its
    ''' template string in Tag, which mnuTemplate_Click copies into the connection string.
    ''' Angle-bracketed parts are placeholders the user must replace.
    ''' </summary>
    Private Sub cmdTemplate_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdTemplate.Click
        Dim rzMenuItem As ToolStripMenuItem
        Dim riDSType As Integer

        Try
            ' Removes the items from the previous click so that templates for a different type do
            ' not pile up.
            TemplateContextMenu.Items.ClearAndDispose()

            riDSType = CType(cboDataSrcType.Value, Integer)
            ' The cases match the item values set in Initialise. For example, choosing OLE DB
            ' stores 1 and offers five OLE DB templates, while SQL Server (2) offers one.
            Select Case riDSType
                Case 0
                    ' ODBC
                    rzMenuItem = New ToolStripMenuItem("Comma Separated Values (CSV or TXT)", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Driver={Microsoft Text Driver (*.txt; *.csv)};DBQ=<directory containing file, relative to the Cimera Server e.g.c:\>;"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Excel", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Driver={Microsoft Excel Driver (*.xls)};DBQ=<path to spreadsheet(relative to the Cimera Server)>.xls;"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Access/JET", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Driver={Microsoft Access Driver (*.mdb)};DBQ=<path to mdb(relative to the Cimera Server)>.mdb;"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("SQL Server", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Driver={SQL Server};Server=<ServerName>;Trusted_Connection=yes;Database=<DBName>;"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Oracle", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Driver={Microsoft ODBC for Oracle};Server=<OracleServer>;Persist Security Info=False;Trusted_Connection=yes"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("DSN", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "DSN=<DSNName>"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                Case 1
                    ' OLE DB
                    rzMenuItem = New ToolStripMenuItem("Comma Separated Values (CSV or TXT)", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=<directory containing file, relative to the Cimera Server e.g.c:\>;Extended Properties=""text;HDR=Yes;FMT=Delimited"""
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Excel", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=<path to spreadsheet(relative to the Cimera Server)>.xls;Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1"""
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Access/JET", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=<path to mdb>.mdb"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("SQL Server", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Provider=SQLOLEDB;Data Source=<ServerName>;Initial Catalog=<DBName>;Integrated Security=SSPI"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                    rzMenuItem = New ToolStripMenuItem("Oracle", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Provider=MSDAORA; Data Source=<OracleServer>;Persist Security Info=False;Integrated Security=yes"
                    TemplateContextMenu.Items.Add(rzMenuItem)

                Case 2
                    ' SQL Server
                    rzMenuItem = New ToolStripMenuItem("SQL Server", Nothing, AddressOf mnuTemplate_Click)
                    rzMenuItem.Tag = "Persist Security Info=False;Integrated Security=SSPI;database=<DBName>;server=<ServerName>;Connect Timeout=30"
                    TemplateContextMenu.Items.Add(rzMenuItem)
            End Select

            ' Pops the menu up 10 pixels right of and below the button's top-left corner.
            TemplateContextMenu.Show(cmdTemplate, New Point(10, 10))

        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' A single handler serves every template item. Setting the text raises
    ''' txtConnString_ValueChanged, which refreshes the test button.
    ''' </summary>
    Private Sub mnuTemplate_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs)
        Try
            txtConnString.Text = CType(sender, ToolStripMenuItem).Tag
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Runs the query through the session with the same type, connection string, SQL, last-run date
    ''' and zone that would be saved. It shows the first table returned either in a separate grid
    ''' window or in the list view. A return above 4 ends here; a return of 1 to 4 shows the error
    ''' and still goes on to read the dataset.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles cmdRun.Click
        Dim rzError As ErrorInfo
        Dim rzDataset As DataSet
        Dim rzTable As DataTable
        Dim rzColumn As DataColumn
        Dim i As Integer
        Dim riReturn As Integer

        Try
            rzError = New ErrorInfo
            rzDataset = Nothing

            ' Unlike the connection string, the SQL text is passed untrimmed.
            riReturn = gzSession.TestExternalDataSource(CType(cboDataSrcType.Value, Integer), _
                                                        txtConnString.Text.Trim, _
                                                        txtSQL.Text, _
                                                        GetLastRunUTC(), _
                                                        GetTimeZoneIndex, _
                                                        rzDataset, _
                                                        rzError)
            If riReturn > 0 Then
                Form_ErrorDisplay.Display(rzError)
            End If
            If riReturn > 4 Then
                Exit Sub
            End If

            ' Clear the ListView and its headers 
            lvwResults.Items.Clear()
            ' The list view is emptied even when results go to a separate window, so old results
            ' never stay beside new ones.
            lvwResults.Columns.Clear()
            grpResults.Text = "Results"

            ' Only the first table of the returned dataset is shown.
            rzTable = rzDataset.Tables(0)
            ' Fill in data
            If chkResultsInSeparateWindow.CheckState = CheckState.Checked Then
                ' Results to be displayed in the data grid
                Form_Grid.Display(rzTable, _
                                  "Results from running EDS : " & txtName.Text, _
                                  "EDSQueryResults")
            Else
                ' Adds one list column per table column, named after it, so the list columns line
                ' up with row values by position.
                For Each rzColumn In rzTable.Columns
                    lvwResults.Columns.Add(rzColumn.ColumnName)
                Next

                ' DBNull cells become empty strings and other values are converted with CStr. For
                ' example, a row (5, DBNull, "x") shows "5" as the item text and "" and "x" as
                ' sub-items.
                For Each rzRow As DataRow In rzTable.Rows
                    Dim rlviNewItem As System.Windows.Forms.ListViewItem

                    ' Create a new list item in the ListView, and set the text of the list item to the first column.
                    If TypeOf rzRow.Item(0) Is DBNull Then
                        rlviNewItem = New System.Windows.Forms.ListViewItem("")
                    Else
                        rlviNewItem = New System.Windows.Forms.ListViewItem(CStr(rzRow.Item(0)))
                    End If

                    ' Set up each sub item. Note that the column count begins at 0
                    ' but that first column is handled during the creation of the list item.
                    For i = 1 To rzTable.Columns.Count - 1
                        If TypeOf rzRow.Item(i) Is DBNull Then
                            rlviNewItem.SubItems.Add("")
                        Else
                            rlviNewItem.SubItems.Add((CStr(rzRow.Item(i))))
                        End If
                    Next i

                    ' Add the newly created List Item to the List View.
                    lvwResults.Items.Add(rlviNewItem)
                Next

                lvwResults.ResizeColumnsToFit()

                ' For example, three rows give "Results  (Record Count: 3)".
                grpResults.Text = "Results  (Record Count: " & lvwResults.Items.Count & ")"
            End If
        Catch er_err As Exception
            ' Failures here are reported with the CIG023 GUI error rather than the CIM001 error
            ' used by the other handlers.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG023(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current SQL text to a temporary text file under the Cimera\EDS folder through the
    ''' shared file utility.
    ''' </summary>
    Private Sub cmdSQLView_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles cmdSQLView.Click
        Try
            ZalvaRen.Utilities.FileOperations.String_To_Tempfile(txtSQL.Text, _
                                                          "Cimera\EDS", _
                                                          "SQL", _
                                                          "txt", _
                                                          True)
        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub

    ''' <summary>
    ''' Builds a starting SELECT template for the chosen item type: a commented line per section,
    ''' then a "Col as [ID]" line per field or valid link shown in that section. Placeholder FROM
    ''' and WHERE clauses and usage notes follow, and the result is written to a temporary file as
    ''' cmdSQLView_Click does. Each alias in brackets is the field or link ID, as in the notes'
    ''' examples.
    ''' </summary>
    Private Sub cmdSQLGenerateSelect_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles cmdSQLGenerateSelect.Click
        Dim rzItemType As ItemType
        Dim rstrItemType As String
        Dim rstrSQL As StringBuilder
        Dim rzSection As FormSection
        Dim rzItem As FormDisplayItem
        Dim rzFld As FieldDef

        Try
            rstrItemType = cboItemType.Value
            ' cboItemType.Value is Nothing when no type is picked, and comparing Nothing with ""
            ' is True in Visual Basic, so this test also catches that case.
            If rstrItemType = "" Then
                MsgBox("You must select an Item Type before generating SQL")
                Exit Sub
            End If

            ' Here CITypes is looked up by object ID, whereas Initialise indexed it by position.
            rzItemType = gzSession.Cache.CITypes(rstrItemType)

            rstrSQL = New StringBuilder
            rstrSQL.AppendLine("SELECT")
            For Each rzSection In rzItemType.CISections
                ' Section headers are indented 40 spaces so that their "--" lines up with the
                ' field comments.
                rstrSQL.AppendLine("".PadRight(40) & String.Format("-- Section {0}", rzSection.Name))
                For Each rzItem In rzItemType.CIDisplayItems.GetSubset_InSection(rzSection.ID, eFDIFilterCriteria.All)
                    If rzItem.DisplaysAField Then
                        ' These four system fields are left out of the template.
                        Select Case rzItem.ObjectID
                            Case "FLD:A$CIOBJID", _
                                 "FLD:O$CITYPE", _
                                 "FLD:A$CICREATED", _
                                 "FLD:A$CIUPDATED"
                                ' Ignore these
                            Case Else
                                rzFld = rzItemType.CIFields(rzItem.ObjectID)
                                Select Case rzFld.Type
                                    ' Attachment and large text fields get no template line.
                                    Case FieldDef.FieldType.FileAttachments, _
                                         FieldDef.FieldType.LargeText
                                        ' Ignore
                                    Case Else
                                        Dim rstrLabel As String
                                        rstrLabel = rzItem.LabelText
                                        ' Label text is used alone when it equals the field name;
                                        ' otherwise the name follows in brackets. For example,
                                        ' label Owner on field ownerName gives "Owner
                                        ' (ownerName)".
                                        If Not (rzItem.LabelText = rzFld.Name) Then
                                            rstrLabel &= String.Format(" ({0})", rzFld.Name)
                                        End If

                                        ' PadRight(40) pads the alias part to 40 characters so the
                                        ' comments form a column. A longer alias is not cut; it
                                        ' just pushes its comment further right.
                                        rstrSQL.AppendLine(String.Format("Col as [{0}], ", rzFld.ID).PadRight(40) &
                                                           String.Format("-- Field: {0}", rstrLabel))

                                End Select
                        End Select
                    ElseIf rzItem.DisplaysAValidLink Then
                        ' Links use the display item's own object ID as the alias and its label as
                        ' the comment.
                        rstrSQL.AppendLine(String.Format("Col as [{0}], ", rzItem.ObjectID).PadRight(40) & _
                                                         String.Format("-- Link: {0}", rzItem.LabelText))
                    End If
                Next
            Next

            rstrSQL.AppendLine("")
            ' The FROM and WHERE lines are placeholders for the user to replace with the real
            ' source and conditions.
            rstrSQL.AppendLine("FROM  [Sheet1$] / MyTableName etc")
            rstrSQL.AppendLine("WHERE Col1 = 'ABC'")
            rstrSQL.AppendLine("AND   Col2 <> ''")
            rstrSQL.AppendLine("")
            rstrSQL.AppendLine("/* Notes:")
            rstrSQL.AppendLine("   ******")
            rstrSQL.AppendLine("   To concatenate fields use '&'.  Insert literals by enclosing them in single quotes.")
            rstrSQL.AppendLine("   e.g.  myCol1 & ' - ' & Col2 & ' (' & Col3 & ')' as [FLD:Amyfield]")
            rstrSQL.AppendLine("      'My Group Name' as [FLD:O$CIOWNER]")
            rstrSQL.AppendLine("      GRP:123         as [FLD:O$CIOWNER]")
            rstrSQL.AppendLine("")
            rstrSQL.AppendLine("   To restrict the rows selected use a standard WHERE clause.")
            rstrSQL.AppendLine("   e.g.  WHERE Col7 <> ''")
            rstrSQL.AppendLine("*/")

            ZalvaRen.Utilities.FileOperations.String_To_Tempfile(rstrSQL.ToString, _
                                                          "Cimera\EDS", _
                                                          "SQL", _
                                                          "txt", _
                                                          True)

        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub


    ''' <summary>
    ''' Handles both Resize and Layout so that the widths are right from the first layout on. Each
    ''' stretched control becomes as wide as the form, minus the connection string box's left edge
    ''' and a 30-pixel margin. For example, an 800-pixel form with the box at 150 gives 800 − 150 −
    ''' 30 = 620.
    ''' </summary>
    Private Sub Form_ExternalDataSource_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Layout
        Dim iWidth As Integer

        Try
            iWidth = Me.Width - txtConnString.Left - 30

            txtConnString.Width = iWidth
            txtName.Width = iWidth
            txtDesc.Width = iWidth
            cboTimeZone.Width = iWidth
            lblConnStringNotes.Width = iWidth

        Catch er_err As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(er_err))
        End Try
    End Sub
End Class
