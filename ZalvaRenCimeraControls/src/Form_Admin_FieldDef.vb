' Runs a modal dialog that shows, edits or creates one FieldDef, depending on the mode passed to
' Initialise. DisplayModal builds the form, calls Initialise to fill the controls from the
' original FieldDef or from defaults, and shows it. After OK it rebuilds a new FieldDef from the
' controls through GetFieldDefFromScreen. The field type drives most of the layout: GetFieldType
' reads the combo only in add mode, and the range and text-length getters, setters and help texts
' all branch on it. In add mode a blank ID is filled from the session's number sequence, skipping
' numbers already used by link, item, version or local fields.
Option Explicit On

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

Partial Public Class Form_Admin_FieldDef
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the controls only; the form is not usable until Initialise has set the mode and the
    ''' FieldDef data.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Declarations"
    ''' <summary>
    ''' eDisplay makes every input read-only, eUpdate locks only the ID and the type, and eAdd
    ''' leaves all inputs editable, including the type combo.
    ''' </summary>
    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum
    ''' <summary>
    ''' Stays Nothing in add mode, so code that reads it first checks that the mode is not eAdd.
    ''' </summary>
    Private mzFieldDefOriginal As FieldDef
    Private meMode As Mode ' eDisplay, eAdd or eUpdate
    ''' <summary>
    ''' Chooses which existing set of fields (item, version or link) cmdOK_Click checks for a clash
    ''' with a typed-in ID.
    ''' </summary>
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
    ''' <summary>
    ''' Fields already defined locally by the caller; a new ID must not match any of them.
    ''' </summary>
    Private mzFieldDefsLocal As FieldDefCollection

    ' for composing help-text for strings
    Private mzHelp As New HelpTextFormatter

#End Region

#Region "Form Interface"

    ''' <summary>
    ''' Initialise returns an error level. Any level above 0 is shown to the user, but only a level
    ''' above 4 stops the dialog from opening. rzFieldDefNew is assigned only when the dialog ends
    ''' with OK; on Cancel or Abort the caller's variable is left unchanged.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As Form_Admin_FieldDef.Mode, _
                                        ByVal reCICIVLink As CimeraCommonFunctions.eItemVersionLink, _
                                        ByVal rzFieldDefsLocal As FieldDefCollection, _
                                        ByVal rzFieldDefOrig As FieldDef, _
                                        ByRef rzFieldDefNew As FieldDef) As DialogResult

        Using zForm As New Form_Admin_FieldDef
            Dim rintRetVal As Integer
            Dim rzErr As New ErrorInfo
            rintRetVal = zForm.Initialise(reMode, reCICIVLink, rzFieldDefsLocal, rzFieldDefOrig, rzErr)
            If rintRetVal > 0 Then
                Form_ErrorDisplay.Display(rzErr)
                If rintRetVal > 4 Then Return DialogResult.Abort
            End If
            Dim reDialogResult As DialogResult = zForm.ShowDialog

            If reDialogResult = DialogResult.OK Then
                ' This second build gives the same ID that cmdOK_Click just validated, because
                ' GetFieldID has already written any number it allocated into txtFieldID_Add.
                rzFieldDefNew = zForm.GetFieldDefFromScreen()
            End If

            Return reDialogResult
        End Using

    End Function

    ''' <summary>
    ''' Sets up the form in a fixed order: mode and data first, then the type combo items, then the
    ''' values, then the layout. When no exception occurs the function never assigns a return value,
    ''' so it returns Integer's default of 0 and DisplayModal treats that as success.
    ''' </summary>
    Public Function Initialise(ByVal reMode As Form_Admin_FieldDef.Mode, _
                          ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                          ByVal rzFieldDefsLocal As FieldDefCollection, _
                          ByVal rzFieldDef As FieldDef, _
                          ByVal rzErr As ErrorInfo) As Integer

        Try

            ' set the screen up according to the mode
            LoadLocationAndSize()       ' could override by passing a preset location/size here

            meMode = reMode
            meItemVersionLink = reItemVersionLink
            mzFieldDefsLocal = rzFieldDefsLocal
            ' In add mode the passed FieldDef is ignored and the original stays Nothing.
            If meMode <> Form_Admin_FieldDef.Mode.eAdd Then mzFieldDefOriginal = rzFieldDef

            lblHeading.Text = "A FieldDef holds the definition of a field, i.e. it's names, the sort of data it holds and any restrictions on the values it can contain."

            Dim rzFieldType As FieldDef.FieldType
            Dim rstrFieldTypeDescription As String
            ' Enum.GetValues gives one entry per enum name, so names that share a value appear
            ' more than once; Distinct keeps each value once so the combo has no duplicate rows.
            ' The reserved internal types are then excluded.
            For Each rzFieldType In [Enum].GetValues(GetType(FieldDef.FieldType)).Cast(Of FieldDef.FieldType).Distinct
                If rzFieldType <> FieldDef.FieldType.eFieldUniqueRef And _
                   rzFieldType <> FieldDef.FieldType.eUnknown And _
                   rzFieldType <> FieldDef.FieldType.eChoiceListItem And _
                   rzFieldType <> FieldDef.FieldType.eChoiceListRef Then
                    ' Several names stand for one type, so the label is the type's description.
                    rstrFieldTypeDescription = FieldDef.GetDescription(rzFieldType)
                    cboFieldType.Items.Add(rzFieldType, rstrFieldTypeDescription)
                End If
            Next

            ' PopulateFieldType must run before PopulateRangeLow and SetTextLength. In add mode
            ' both read the type back from the combo's selected item, and that item only exists
            ' once the combo items are loaded and a value is set.
            Select Case meMode
                Case Mode.eDisplay, Mode.eUpdate
                    txtFieldID_Update.Text = mzFieldDefOriginal.ID
                    txtName.Text = mzFieldDefOriginal.Name
                    txtDescription.Text = mzFieldDefOriginal.Description
                    PopulateFieldType(mzFieldDefOriginal.Type)
                    PopulateAudit(mzFieldDefOriginal.IsAudited)
                    PopulateIsAggregate(mzFieldDefOriginal.IsAggregate)
                    PopulateStoreInReportingDb(mzFieldDefOriginal.StoreInReportingDb)
                    PopulateRangeLow(mzFieldDefOriginal.RangeLow)
                    ' Range high is copied as it is; only range low can be a comma list that needs
                    ' splitting onto separate lines.
                    txtRangeHigh.Text = mzFieldDefOriginal.RangeHigh
                    SetTextLength(mzFieldDefOriginal.TextLength)
                    txtComments.Text = mzFieldDefOriginal.Comments

                Case Mode.eAdd
                    ' The literal box shows the fixed prefix pattern, and txtFieldID_Add holds
                    ' only the part after the prefix. GetFieldID puts "FLD:" and the type's format
                    ' character in front of it.
                    txtFieldID_Add_Literal.Text = "FLD:[format]"
                    txtFieldID_Add.Text = ""
                    txtName.Text = ""
                    txtDescription.Text = ""
                    ' New fields start as AlphaNumeric, audited, not aggregate, stored in the
                    ' reporting DB, with no ranges and a text length of 0.
                    PopulateFieldType(FieldDef.FieldType.AlphaNumeric)
                    PopulateAudit(True)
                    PopulateIsAggregate(False)
                    PopulateStoreInReportingDb(True)
                    PopulateRangeLow("")
                    txtRangeHigh.Text = ""
                    SetTextLength(0)
                    txtComments.Text = ""

            End Select

            ' Enable and disable parts of the screen
            EnableAndDisableBitsOfTheScreen()

            ' set up title etc
            Select Case meMode
                Case Mode.eDisplay
                    Me.Text = "Display Field Definition"
                Case Mode.eAdd
                    Me.Text = "Create New Field Definition"
                Case Mode.eUpdate
                    Me.Text = "Update Field Definition"
            End Select

            ' undo stuff from designer
            cmdOK.Visible = True

            ' set up specific cases
            Select Case meMode
                ' In display mode the combo is hidden and the read-only description box is moved
                ' into its place. The option sets are only recoloured; their values are held by
                ' the ValueChanged handlers further down.
                Case Mode.eDisplay
                    cmdOK.Visible = False
                    cmdCancel.Text = "&Close"
                    cboFieldType.Visible = False
                    txtFieldType.Location = cboFieldType.Location
                    txtFieldID_Add_Literal.Visible = False
                    txtFieldID_Add.Visible = False
                    txtFieldID_Update.Location = txtFieldID_Add_Literal.Location
                    txtFieldID_Update.ReadOnly = True
                    txtName.ReadOnly = True
                    txtName.BackColor = Color.WhiteSmoke
                    txtDescription.ReadOnly = True
                    txtDescription.BackColor = Color.WhiteSmoke
                    cboFieldType.ReadOnly = True
                    cboFieldType.BackColor = Color.WhiteSmoke
                    optAudit.Appearance.BackColor = Color.WhiteSmoke
                    optIsAggregate.Appearance.BackColor = Color.WhiteSmoke
                    optStoreInReportingDb.Appearance.BackColor = Color.WhiteSmoke
                    txtRangeLow.ReadOnly = True
                    txtRangeLow.BackColor = Color.WhiteSmoke
                    txtRangeHigh.ReadOnly = True
                    txtRangeHigh.BackColor = Color.WhiteSmoke
                    txtTextLength.ReadOnly = True
                    txtTextLength.BackColor = Color.WhiteSmoke
                    txtComments.ReadOnly = True
                    txtComments.BackColor = Color.WhiteSmoke

                ' In update mode the type cannot be changed, because the combo is swapped for the
                ' read-only description box. All other inputs stay editable.
                Case Mode.eUpdate
                    cmdOK.Text = "&Update"
                    cmdCancel.Text = "&Cancel"
                    cboFieldType.Visible = False
                    txtFieldType.Location = cboFieldType.Location
                    txtFieldID_Add_Literal.Visible = False
                    txtFieldID_Add.Visible = False
                    txtFieldID_Update.Location = txtFieldID_Add_Literal.Location
                    txtFieldID_Update.ReadOnly = True
                    txtFieldID_Update.BackColor = Color.WhiteSmoke

                ' In add mode only txtFieldID_Add is editable for the ID. Leaving it blank makes
                ' GetFieldID allocate a number.
                Case Mode.eAdd
                    cmdOK.Text = "Cre&ate"
                    cmdCancel.Text = "&Cancel"
                    txtFieldType.Visible = False
                    lblFieldDefID.Text = "ID (optional)"
                    txtFieldID_Update.Visible = False

            End Select

            ' show the help system is ready
            ucWebBrowser_HelpText.DisplayHTML("")
            ' give Accept button focus
            cmdOK.Focus()

            ' register as an UpdateHandler
            gzUpdateHandlers.Add(Me)

        Catch ex As Exception
            ' Any exception ends setup early, and the error level from AddError is returned so
            ' that DisplayModal can decide whether to open the form at all.
            Return rzErr.AddError(CimeraError.CIM001(ex))

        End Try

    End Function

    Private Sub PopulateFieldDefID(ByVal rstrFieldDefID As String)

    End Sub

    ''' <summary>
    ''' In update mode it returns the original ID unchanged. In add mode it builds "FLD:" plus the
    ''' format character for the current type, followed by either the typed suffix or a newly
    ''' allocated number.
    ''' </summary>
    Private Function GetFieldID() As String
        Dim rintFieldDefID As Integer
        Dim rstrFieldID As String
        If meMode = Form_Admin_FieldDef.Mode.eUpdate Then
            Return mzFieldDefOriginal.ID
        ElseIf meMode = Form_Admin_FieldDef.Mode.eAdd Then
            ' If the ID was entered on the screen (not a literal part of it) then 
            ' Check it's unique and use it if so.
            ' If the ID was not entered then find one that is unique
            rstrFieldID = "FLD:" & FieldDef.GetFieldFormatCharFromFieldType(GetFieldType())
            ' A typed suffix is used as it is here; cmdOK_Click checks it for clashes afterwards.
            If txtFieldID_Add.Text <> "" Then
                rstrFieldID = rstrFieldID & txtFieldID_Add.Text
            Else
                ' Takes numbers from the "FLD" sequence until it gets one that no existing field
                ' uses. For example, if the sequence returns 17 and the type's format character is
                ' c, the candidate is "FLD:c17"; if a link already uses it, the loop asks for the
                ' next number.
                Do

                    Dim rzErr As New ErrorInfo
                    Dim rintRetVal As Integer

                    ' the fieldDefId and the ItemTypeId use the same sequence, so 
                    ' name are not duplicated.
                    ' However Link reasons are not in the sequence, therefore we check for both
                    rintFieldDefID = 0
                    rintRetVal = gzSession.GetNextAvailableNumber("FLD", rintFieldDefID, rzErr)
                    ' On a serious error the loop exits and the function returns just the prefix,
                    ' with no number after it.
                    If rintRetVal > 4 Then
                        Form_ErrorDisplay.Display(rzErr)
                        Exit Do         ' technically we should never return
                    End If

                    ' we have an unallocated id, but does this exist as a Link FieldDefId 
                    ' or an Item Field def id - if so continue looping
                    txtFieldID_Add.Text = rintFieldDefID.ToString
                    Dim rstrCandidateID As String = rstrFieldID & rintFieldDefID.ToString
                    ' A candidate is accepted only if no item field, version field, link field or
                    ' local field already uses it; any hit draws another number.
                    If gzSession.Cache.Links.GetLinkUsingFieldDefId(rstrCandidateID, New KeyList) IsNot Nothing Then
                        Continue Do ' already exists as a Link Field Def Id
                    End If
                    If gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rstrCandidateID, New KeyList) IsNot Nothing Then
                        Continue Do ' already exists as a Item Field Def Id
                    End If
                    If gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rstrCandidateID, New KeyList) IsNot Nothing Then
                        Continue Do ' already exists as a Item Version Field Def Id
                    End If
                    If mzFieldDefsLocal.Exists(rstrCandidateID) Then
                        Continue Do
                    End If
                    ' ID is not in use so use it
                    rstrFieldID = rstrCandidateID
                    Exit Do
                Loop
            End If
            Return rstrFieldID

        End If
    End Function

    ''' <summary>
    ''' The flag stops cboFieldType_ValueChanged from resetting the layout and filling in range
    ''' defaults while the code, not the user, sets the value. The read-only description box is kept
    ''' in step with the combo.
    ''' </summary>
    Private Sub PopulateFieldType(ByVal rzFieldType As FieldDef.FieldType)

        ' set flag so we don't capture a change event
        mblnInternalChange_NoEvent = True

        ' set value
        cboFieldType.Value = rzFieldType
        txtFieldType.Text = FieldDef.GetDescription(rzFieldType)

        ' clear flag
        mblnInternalChange_NoEvent = False

    End Sub

    ''' <summary>
    ''' Add mode is the only mode where the combo can differ from the original type. The other modes
    ''' return the stored type, because the combo is hidden there.
    ''' </summary>
    Private Function GetFieldType() As FieldDef.FieldType
        If meMode = Mode.eAdd Then
            ' Reads the enum value stored with the item when the combo was loaded in Initialise;
            ' this assumes an item is selected.
            Return CInt(cboFieldType.SelectedItem.DataValue)
        Else
            Return mzFieldDefOriginal.Type
        End If
    End Function

    ''' <summary>
    ''' The option set stores "1" for true and "0" for false. GetAudit reads the same strings back.
    ''' </summary>
    Private Sub PopulateAudit(ByVal rblnAudit As Boolean)
        If rblnAudit Then
            optAudit.Value = "1"
        Else
            optAudit.Value = "0"
        End If
    End Sub

    Private Function GetAudit() As Boolean
        If CStr(optAudit.Value) = "0" Then
            Return False
        ElseIf CStr(optAudit.Value) = "1" Then
            Return True
        End If
    End Function

    Private Sub PopulateIsAggregate(ByVal rblnIsAggregate As Boolean)
        If rblnIsAggregate Then
            optIsAggregate.Value = "1"
        Else
            optIsAggregate.Value = "0"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same "1"/"0" encoding as PopulateIsAggregate.
    ''' </summary>
    Private Function GetIsAggregate() As Boolean
        If CStr(optIsAggregate.Value) = "0" Then
            Return False
        ElseIf CStr(optIsAggregate.Value) = "1" Then
            Return True
        End If
    End Function

    Private Sub PopulateStoreInReportingDb(ByVal rblnStoreInReportingDb As Boolean)
        If rblnStoreInReportingDb Then
            optStoreInReportingDb.Value = "1"
        Else
            optStoreInReportingDb.Value = "0"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same "1"/"0" encoding as PopulateStoreInReportingDb.
    ''' </summary>
    Private Function GetStoreInReportingDb() As Boolean
        If CStr(optStoreInReportingDb.Value) = "0" Then
            Return False
        ElseIf CStr(optStoreInReportingDb.Value) = "1" Then
            Return True
        End If
    End Function


    ''' <summary>
    ''' For valid-values types the stored comma list is shown one value per line. For example,
    ''' "Red,Green" is shown as Red and Green on separate lines. Other types show the text
    ''' unchanged.
    ''' </summary>
    Private Function PopulateRangeLow(ByVal rstrRangeLow As String) As String
        If FieldDef.IsRangeLowAValidValuesList(GetFieldType()) Then
            txtRangeLow.Text = rstrRangeLow.Replace(",", vbCrLf)
        Else
            txtRangeLow.Text = rstrRangeLow
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string when range low does not apply to the type. For list types, line
    ''' breaks are turned back into commas (two lines "Red" and "Green" become "Red,Green") and then
    ''' passed through the Strings class. Other types keep the text trimmed of spaces.
    ''' </summary>
    Private Function GetRangeLow() As String
        If FieldDef.IsRangeLowRelevant(GetFieldType()) Then
            If FieldDef.IsRangeLowAValidValuesList(GetFieldType()) Then
                Dim rzStrings As New ZalvaRen.Cimera.Common.Strings(txtRangeLow.Text.Replace(vbCrLf, ","))
                Return rzStrings.ToString
            Else
                Return txtRangeLow.Text.Trim(" "c)
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns an empty string when range high does not apply to the type, so leftover text from a
    ''' previous type is not saved.
    ''' </summary>
    Private Function GetRangeHigh() As String
        If FieldDef.IsRangeHighRelevant(GetFieldType()) Then
            Return txtRangeHigh.Text.Trim(" "c)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' A stored length of 0 or less is shown as 0. When the type has no text length, the box is
    ''' cleared.
    ''' </summary>
    Private Sub SetTextLength(ByVal rintTextLength As Integer)
        If FieldDef.IsTextLengthRelevant(GetFieldType()) Then
            If rintTextLength > 0 Then
                txtTextLength.Value = rintTextLength
            Else
                txtTextLength.Value = 0
            End If
        Else
            txtTextLength.Value = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns -2 both when the type has no text length and when the entered length is 0 or less.
    ''' For example, an entered 0 becomes -2, while 50 stays 50.
    ''' </summary>
    Private Function GetTextLength() As Integer
        If FieldDef.IsTextLengthRelevant(GetFieldType()) Then
            If CInt(txtTextLength.Value) > 0 Then
                Return CInt(txtTextLength.Value)
            End If
        End If
        Return -2
    End Function

    Private Function GetComment() As String
        Return txtComments.Text.Trim(" "c)
    End Function

    ''' <summary>
    ''' Builds the FieldDef first, because the ID check and the range checks run on the built
    ''' object. In add mode with a blank ID, this build also allocates the number and writes it to
    ''' the screen.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim rzFieldDef As FieldDef
        Dim rblnError As Boolean
        Dim rstrMsg As String

        rzFieldDef = GetFieldDefFromScreen()

        ' Clears the error markers left by an earlier attempt before checking again.
        ErrorProvider1.SetError(txtFieldID_Add, "")
        ErrorProvider1.SetError(txtRangeLow, "")
        ErrorProvider1.SetError(txtRangeHigh, "")

        rblnError = False

        ' The ID check covers only the set of fields chosen by meItemVersionLink, plus the local
        ' fields. Automatic allocation in GetFieldID checks all three sets.
        If meMode = Mode.eAdd Then
            ' when adding, check that the id is not already in use (only possible if supplied id was entered)
            Select Case meItemVersionLink
                Case CimeraCommonFunctions.eItemVersionLink.Item
                    Dim rzItemType As ItemType
                    rzItemType = gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rzFieldDef.ID, New KeyList)
                    If rzItemType IsNot Nothing Then
                        ErrorProvider1.SetError(txtFieldID_Add, _
                                "FieldID is already being used by an Item Field on Type """ & _
                                rzItemType.Name & _
                                """. ID must be unique across all Items")
                        rblnError = True
                    End If
                Case CimeraCommonFunctions.eItemVersionLink.Version
                    Dim rzItemType As ItemType
                    rzItemType = gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rzFieldDef.ID, New KeyList)
                    If rzItemType IsNot Nothing Then
                        ErrorProvider1.SetError(txtFieldID_Add, _
                                "FieldID is already being used by a Version Field on Type """ & _
                                rzItemType.Name & _
                                """. ID must be unique across all Versions")
                        rblnError = True
                    End If
                Case CimeraCommonFunctions.eItemVersionLink.Link
                    Dim rzLink As Link
                    rzLink = gzSession.Cache.Links.GetLinkUsingFieldDefId(rzFieldDef.ID, New KeyList)
                    If rzLink IsNot Nothing Then
                        ErrorProvider1.SetError(txtFieldID_Add, _
                                "FieldID is already being used by a Link Field on Type """ & _
                                rzLink.Name & _
                                """. ID must be unique across all Links")
                        rblnError = True
                    End If
            End Select

            If mzFieldDefsLocal.Exists(rzFieldDef.ID) Then
                ErrorProvider1.SetError(txtFieldID_Add, _
                                        "FieldID is already being used by another local Field")
                rblnError = True
            End If

        End If

        If rzFieldDef.Name = "" Then
            ' name must be supplied
            ErrorProvider1.SetError(txtName, _
                                    "Field name must be specified")
            rblnError = True
        End If

        ' validate the ranges
        rstrMsg = rzFieldDef.ValidateRangeLow()
        If rstrMsg <> "" Then
            ErrorProvider1.SetError(txtRangeLow, _
                                    "Invalid Range Low : " & rstrMsg)
            rblnError = True
        End If

        rstrMsg = rzFieldDef.ValidateRangeHigh()
        If rstrMsg <> "" Then
            ErrorProvider1.SetError(txtRangeHigh, _
                                    "Invalid Range High : " & rstrMsg)
            rblnError = True
        End If
        If Not rzFieldDef.ValidateRangeLowAndHigh() Then
            ' check the combination
            ErrorProvider1.SetError(txtRangeHigh, _
                                    "Range High must be greater than or equal to Range Low")
            rblnError = True
        End If

        ' Setting DialogResult to None keeps the modal form open so the user can correct the
        ' input. OK closes it and hands control back to DisplayModal.
        If rblnError Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            DialogResult = DialogResult.None       ' don't close Form
        Else
            DialogResult = DialogResult.OK   ' close Form
        End If

    End Sub

    ''' <summary>
    ''' Closes without setting OK, so DisplayModal does not read a FieldDef back.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

#End Region

#Region "Build FieldDef object"

    ''' <summary>
    ''' Reads each control through its getter, so values that do not apply to the type come back as
    ''' empty strings or -2 rather than whatever was left on screen.
    ''' </summary>
    Private Function GetFieldDefFromScreen() As FieldDef
        Dim rstrFieldID As String

        rstrFieldID = GetFieldID()
        Return New FieldDef(rstrFieldID, _
                               GetFieldType(), _
                               txtName.Text.Trim(" "c), _
                               txtDescription.Text.Trim(" "c), _
                               GetAudit(), _
                               GetIsAggregate(), _
                               GetStoreInReportingDb(), _
                               GetRangeLow(), _
                               GetRangeHigh(), _
                               GetTextLength(), _
                               GetComment())

    End Function

#End Region

#Region "EnableAndDisable"

    ''' <summary>
    ''' Recomputes the layout from the current type each time it is called. That is why the range
    ''' box is reset to its single-line size before list types enlarge it.
    ''' </summary>
    Private Sub EnableAndDisableBitsOfTheScreen()

        ' default stuff
        txtRangeLow.Height = 23
        txtRangeLow.Width = 160

        ' If neither range applies, both range inputs are disabled but kept visible. If either
        ' applies, both are shown and enabled before the type-specific labels are set.
        If FieldDef.IsRangeLowRelevant(GetFieldType()) _
         OrElse FieldDef.IsRangeHighRelevant(GetFieldType()) Then
            lblRangeLow.Enabled = True
            txtRangeLow.Enabled = True
            lblRangeHigh.Visible = True
            txtRangeHigh.Visible = True
            lblRangeHigh.Enabled = True
            txtRangeHigh.Enabled = True
            txtRangeLow.Multiline = False
            Select Case GetFieldType()
                Case FieldDef.FieldType.Date, _
                     FieldDef.FieldType.DateTime
                    lblRangeLow.Text = "Earliest date"
                    lblRangeHigh.Text = "Latest date"
                Case FieldDef.FieldType.Time
                    lblRangeLow.Text = "Earliest time"
                    lblRangeHigh.Text = "Latest time"
                ' List types use range low as a multi-line list of valid values and hide range
                ' high. BooleanOR gets a shorter box than a selection list.
                Case FieldDef.FieldType.StandardSelectionList, _
                     FieldDef.FieldType.BooleanOR
                    lblRangeLow.Text = "Valid Values"
                    txtRangeLow.Multiline = True
                    txtRangeLow.Height = 39
                    txtRangeLow.Width = 264
                    lblRangeHigh.Visible = False
                    txtRangeHigh.Visible = False
                    If GetFieldType() = FieldDef.FieldType.BooleanOR Then
                        txtRangeLow.Height = 39
                    Else
                        txtRangeLow.Height = 70
                        lblRangeHigh.Visible = False
                        txtRangeHigh.Visible = False
                    End If
                Case FieldDef.FieldType.Numeric, _
                     FieldDef.FieldType.Currency
                    lblRangeLow.Text = "Lowest Value"
                    lblRangeHigh.Text = "Highest Value"
                Case FieldDef.FieldType.eBinary, _
                     FieldDef.FieldType.eHex
                    lblRangeLow.Text = "Lowest Value"
                    lblRangeHigh.Text = "Highest Value"
                ' Other types with ranges keep whatever labels an earlier call set.
                Case Else
                    ' Not Handled just now
            End Select
        Else
            lblRangeLow.Enabled = False
            txtRangeLow.Enabled = False
            lblRangeHigh.Enabled = False
            txtRangeHigh.Enabled = False
        End If

        ' The text length box is hidden entirely when the type has no text length, unlike the
        ' range boxes, which are only disabled.
        If FieldDef.IsTextLengthRelevant(GetFieldType()) Then
            lblTextLength.Visible = True
            txtTextLength.Visible = True
        Else
            lblTextLength.Visible = False
            txtTextLength.Visible = False
        End If

    End Sub

    ' fieldtype is optional (if add then it can be changed) and must be set after the dialog has been populated.
    ' When the fieldtype is changed then the other fields need to be changed appropriately.
    ' Therefore the 'enable and disable' stuff is done when a 'valuechanged' event happens
    Dim mblnInternalChange_NoEvent As Boolean = False
    ''' <summary>
    ''' Runs only for changes made by the user in add mode, the only mode where the combo is
    ''' visible. Changes made by PopulateFieldType are skipped because of the flag.
    ''' </summary>
    Private Sub cboFieldType_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFieldType.ValueChanged

        Dim rzFieldType As FieldDef.FieldType

        If mblnInternalChange_NoEvent Then Exit Sub

        ' when cboFieldType is changed then enable and disable stuff appropriately
        EnableAndDisableBitsOfTheScreen()

        ' and revert other stuff to defaults
        rzFieldType = GetFieldType()

        Select Case rzFieldType
            Case FieldDef.FieldType.Numeric
                ' Blank range boxes get defaults of 0 and 999 for Numeric only; values the user
                ' has already typed are kept.
                If txtRangeLow.Text = "" Then txtRangeLow.Text = "0"
                If txtRangeHigh.Text = "" Then txtRangeHigh.Text = "999"
        End Select

    End Sub

    ''' <summary>
    ''' The option set is not read-only in display mode, so any change is undone by restoring the
    ''' original value. The three option handlers work the same way.
    ''' </summary>
    Private Sub optAudit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAudit.ValueChanged
        If meMode = Mode.eDisplay Then
            PopulateAudit(mzFieldDefOriginal.IsAudited)
        End If
    End Sub

    Private Sub optIsAggregate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIsAggregate.ValueChanged
        If meMode = Mode.eDisplay Then
            PopulateIsAggregate(mzFieldDefOriginal.IsAggregate)
        End If
    End Sub

    Private Sub optStoreInReportingDb_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStoreInReportingDb.ValueChanged
        If meMode = Mode.eDisplay Then
            PopulateStoreInReportingDb(mzFieldDefOriginal.StoreInReportingDb)
        End If
    End Sub

#End Region

#Region "Populate_HelpText"

    ''' <summary>
    ''' Each help handler reacts both to focus entering a control and to the mouse hovering over it
    ''' or its label, and the text is rebuilt every time.
    ''' </summary>
    Private Sub SetHelpText_FieldID(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                Handles txtFieldID_Update.Enter, _
                                                        lblFieldDefID.MouseHover, _
                                                        lblFieldDefID.Enter, _
                                                        txtFieldID_Add.MouseHover, _
                                                        txtFieldID_Add.Enter, _
                                                        txtFieldID_Add_Literal.Enter, _
                                                        txtFieldID_Add_Literal.MouseHover, _
                                                        txtFieldID_Update.MouseHover
        PopulateHelpText(GetHelpText_FieldID)
    End Sub

    Private Sub SetHelpText_FieldName(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles txtName.Enter, _
                            lblName.MouseHover, _
                            txtName.MouseEnter
        PopulateHelpText(GetHelpText_FieldName)
    End Sub

    Private Sub SetHelpText_Description(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles txtDescription.Enter, _
                            lblDescription.MouseHover, _
                            txtDescription.MouseEnter
        PopulateHelpText(GetHelpText_Description)
    End Sub

    Private Sub SetHelpText_FieldType(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                     Handles txtFieldType.Enter, _
                                             lblFieldType.MouseHover, _
                                             cboFieldType.Enter, _
                                             txtFieldType.MouseHover, _
                                             cboFieldType.MouseHover
        PopulateHelpText(GetHelpText_FieldType)
    End Sub

    Private Sub SetHelpText_Audit(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                     Handles optAudit.Enter, _
                             lblAudit.MouseHover, _
                             optAudit.MouseHover
        PopulateHelpText(GetHelpText_Audit)
    End Sub

    Private Sub SetHelpText_IsAggregate(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles optIsAggregate.Enter, _
                            lblIsAggregate.MouseHover, _
                            optIsAggregate.MouseHover
        PopulateHelpText(GetHelpText_IsAggregate)
    End Sub

    Private Sub SetHelpText_StoreInReportingDb(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles optStoreInReportingDb.Enter, _
                            lblStoreInReportingDb.MouseHover, _
                            optStoreInReportingDb.MouseHover
        PopulateHelpText(GetHelpText_StoreInReportingDb)
    End Sub

    Private Sub SetHelpText_Range(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles txtRangeLow.Enter, _
                                    lblRangeLow.MouseHover, _
                                    txtRangeHigh.Enter, _
                                    lblRangeHigh.MouseHover, _
                                    txtRangeLow.MouseHover, _
                                    txtRangeHigh.MouseHover
        PopulateHelpText(GetHelpText_Range)
    End Sub

    Private Sub SetHelpText_TextLength(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles txtTextLength.Enter, _
                            lblTextLength.MouseHover, _
                            txtTextLength.MouseHover
        PopulateHelpText(GetHelpText_TextLength)
    End Sub

    Private Sub SetHelpText_Comments(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles txtComments.Enter, _
                                    lblComments.MouseHover, _
                                    txtComments.MouseHover
        PopulateHelpText(GetHelpText_Comments)
    End Sub

    ''' <summary>
    ''' Replaces the whole content of the help browser; passing an empty string clears it.
    ''' </summary>
    Private Sub PopulateHelpText(ByVal rstrText As String)
        ucWebBrowser_HelpText.DisplayHTML(rstrText)
    End Sub

    Private Function GetHelpText_FieldID() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Field ID")
        mzHelp.AddText("Immutable id of this Field. This can be set when a field is created to make it meaningful but it cannot be changed later. If the ID is left blank on Field creation then Cimera will assign it a unique ID.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_FieldName() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Field Name")
        mzHelp.AddText("The presented name of the Field. It is only referenced internally by the Process Modeller. It can be changed but must always be unique across all Fields.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_Description() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Description")
        mzHelp.AddText("An optional description of the Field")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_FieldType() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Field Type")
        mzHelp.AddText("The Field Type defines what type of data this field can contain.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_Audit() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Audit")
        mzHelp.AddText("Should changes to this field be recorded in the History when creating/updating/deleting.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_IsAggregate() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Aggregate Field")
        mzHelp.AddText("An aggregate field is maintained by some process other than the normal manual updating by users, for example by a plug-in or an exit.")
        mzHelp.NewLine()
        mzHelp.AddText("If a field is defined as Aggregate then the GUI will set it as Read-Only but the backend will still allow changes to it")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_StoreInReportingDb() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Store in Reporting DB")
        mzHelp.AddText("Should this field be stored in the Reporting Database (if one is active)? Fields containing sensitive information may need to be excluded as any user who can access the Reporting Database can access all data.")
        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Returns an empty string when neither range applies. Otherwise the text depends on the type,
    ''' and types without their own case get a "not applicable" line.
    ''' </summary>
    Private Function GetHelpText_Range() As String
        mzHelp.Initialise()

        If Not FieldDef.IsRangeLowRelevant(GetFieldType()) _
            AndAlso Not FieldDef.IsRangeHighRelevant(GetFieldType()) Then
            Return ""
        End If
        mzHelp.AddHead("Range Low and Range High")
        Dim rstrHelpTextGEneric As String _
                = "These are the highest and the lowest values that this field can contain. A blank value means no limitation."
        Select Case GetFieldType()
            Case FieldDef.FieldType.Date, _
                 FieldDef.FieldType.DateTime
                mzHelp.AddText(rstrHelpTextGEneric)
                mzHelp.AddText("Date format is #EXdd/mm/yyyy#/EX.")

            Case FieldDef.FieldType.Time
                mzHelp.AddText(rstrHelpTextGEneric)
                mzHelp.AddText("Time format is #EXhh:mm#/EX or #EXhh:mm:ss#/EX")

            Case FieldDef.FieldType.StandardSelectionList, _
                 FieldDef.FieldType.BooleanOR

                ' Resets the formatter to drop the generic heading already added, because list
                ' types use range low as valid values instead.
                mzHelp.Initialise()
                mzHelp.AddHead("Valid Values")
                mzHelp.AddText("A list of valid values that the field can contain. The list can be 'restricted' so that only the specified values can be entered, or 'unrestricted' in which case these are just suggestions.")
                mzHelp.AddText("Enter each value on a new line, or separated by commas.")

            Case FieldDef.FieldType.Numeric, _
                 FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                mzHelp.AddText(rstrHelpTextGEneric)
                mzHelp.AddText("")
                mzHelp.AddText("Note: for the digits to display correctly, even for a small value, it is necessary that the control is wide enough to display a value with the maximum number of digits.")

            Case FieldDef.FieldType.eBinary, _
                 FieldDef.FieldType.eHex
                mzHelp.AddText(rstrHelpTextGEneric)
                mzHelp.AddText("Binary and Hex min/max values as specified as integers")

            Case Else
                mzHelp.AddText("Not applicable for fields of Type " & FieldDef.GetDescription(GetFieldType()))

        End Select


        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Returns an empty string for types without a text length, which clears the help area.
    ''' </summary>
    Private Function GetHelpText_TextLength() As String
        mzHelp.Initialise()

        If FieldDef.IsTextLengthRelevant(GetFieldType) Then
            mzHelp.AddHead("Text Length")
            mzHelp.AddText("For fields that hold text, this is the maximum number of characters allowed in the text.  If text length is #EX<= 0#/EX then there is no limit")
            Return mzHelp.HTMLToString()
        Else
            Return ""
        End If

    End Function

    Private Function GetHelpText_Comments() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Comments")
        mzHelp.AddText("Free format comments")
        Return mzHelp.HTMLToString()
    End Function

#End Region

#Region "IUpdateHandler Interface"


    ''' <summary>
    ''' Required because Initialise registers the form as an update handler; it does nothing with
    ''' the notifications it receives.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' this window doesn't actually respond to changes in the FieldDef
    End Sub

#End Region

End Class
