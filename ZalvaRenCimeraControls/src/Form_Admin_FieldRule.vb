Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits the rule of one field of an item type, version or link: its default, read-only and
''' mandatory conditions, calculation, validations, conditional values and colour thresholds.
''' A rule on an inherited field is an override, whose settings may each inherit ("#I").
''' </summary>
Public Class Form_Admin_FieldRule
    Inherits CimeraForm

    ''' <summary>
    ''' Conditional values and thresholds are held as entries separated by this character.
    ''' </summary>
    Private Shared ReadOnly mcstrDelimiter As String = ChrW(3)

    Private meMode As Mode
    ''' <summary>
    ''' After Initialise these four collections are never Nothing, because a Nothing argument
    ''' becomes an empty collection.
    ''' </summary>
    Private mzFieldDefsInherited As FieldDefCollection
    Private mzFieldDefsLocal As FieldDefCollection
    Private mzFieldRulesInherited As FieldRuleCollection
    Private mzFieldRules As FieldRuleCollection

    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum

    ''' <summary>
    ''' rzFieldRules are the rules already held, which an added rule may not repeat. rzOriginal is
    ''' Nothing in eAdd mode. On OK rzNew holds the rule from the screen.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As Mode,
                                        ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink,
                                        ByVal rstrHostObjectID As String,
                                        ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal,
                                        ByVal rzFieldDefsInherited As FieldDefCollection,
                                        ByVal rzFieldDefsLocal As FieldDefCollection,
                                        ByVal rzFieldRulesInherited As FieldRuleCollection,
                                        ByVal rzFieldRules As FieldRuleCollection,
                                        ByVal rzOriginal As FieldRule,
                                        ByRef rzNew As FieldRule) As DialogResult
        Using lFrm As New Form_Admin_FieldRule
            lFrm.Initialise(reMode, reItemVersionLink, rstrHostObjectID, reInheritedOrLocal, rzFieldDefsInherited, rzFieldDefsLocal,
                            rzFieldRulesInherited, rzFieldRules, rzOriginal)
            Dim lzDR As DialogResult = lFrm.ShowDialog()
            ' The rule is read only on OK, and before the Using block disposes the form. On Cancel
            ' or Close, rzNew is left as it was passed.
            If lzDR = DialogResult.OK Then rzNew = lFrm.GetRuleFromScreen()
            Return lzDR
        End Using
    End Function

    Private Sub Initialise(ByVal reMode As Mode, ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, ByVal rstrHostObjectID As String,
                           ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal,
                           ByVal rzFieldDefsInherited As FieldDefCollection, ByVal rzFieldDefsLocal As FieldDefCollection,
                           ByVal rzFieldRulesInherited As FieldRuleCollection, ByVal rzFieldRules As FieldRuleCollection, ByVal rzOriginal As FieldRule)
        LoadLocationAndSize()
        meMode = reMode
        mzFieldDefsInherited = If(rzFieldDefsInherited, New FieldDefCollection)
        mzFieldDefsLocal = If(rzFieldDefsLocal, New FieldDefCollection)
        mzFieldRulesInherited = If(rzFieldRulesInherited, New FieldRuleCollection)
        mzFieldRules = If(rzFieldRules, New FieldRuleCollection)

        ' A new rule may be put on any field that has none yet.
        For Each lzFieldDefs As FieldDefCollection In New FieldDefCollection() {mzFieldDefsLocal, mzFieldDefsInherited}
            For Each lzFieldDef As FieldDef In lzFieldDefs
                If meMode <> Mode.eAdd OrElse Not mzFieldRules.Exists(lzFieldDef.ID) Then cboField.Items.Add(New FieldEntry(lzFieldDef))
            Next
        Next

        If rzOriginal Is Nothing Then
            ' Setting the index raises SelectedIndexChanged, which in eAdd fills the screen with a
            ' new skeleton rule for the first field.
            If cboField.Items.Count > 0 Then cboField.SelectedIndex = 0
        Else
            For Each lzEntry As FieldEntry In cboField.Items
                ' This selection also raises SelectedIndexChanged. Outside eAdd, however, the
                ' handler only sets the inherit label, so ShowRule below is what fills the screen.
                If lzEntry.FieldDef.ID = rzOriginal.FieldID Then cboField.SelectedItem = lzEntry
            Next
            ShowRule(rzOriginal)
        End If
        ' Only a new rule may change its field; an existing rule stays on the field it was made
        ' for.
        cboField.Enabled = (meMode = Mode.eAdd)

        Dim lstrWhere As String = reItemVersionLink.ToString & " " & rstrHostObjectID
        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Create Field Rule (" & lstrWhere & ")"
            Case Mode.eUpdate
                ' Update and display modes read rzOriginal here, so it must not be Nothing in
                ' them.
                Me.Text = "Update Field Rule " & rzOriginal.FieldID & " (" & lstrWhere & ")"
            Case Mode.eDisplay
                Me.Text = "Display Field Rule " & rzOriginal.FieldID & " (" & lstrWhere & ")"
                ' The text boxes become read-only and OK is hidden, so a display dialog can never
                ' return OK.
                For Each lzControl As Control In Me.Controls
                    If TypeOf lzControl Is TextBox Then CType(lzControl, TextBox).ReadOnly = True
                Next
                cmdOK.Visible = False
                cmdCancel.Text = "&Close"
        End Select
    End Sub

    ''' <summary>
    ''' An inherited field that has no local definition takes an override rule.
    ''' </summary>
    Private Function IsOverride() As Boolean
        Dim lzEntry As FieldEntry = CType(cboField.SelectedItem, FieldEntry)
        ' For example, a field present only in the inherited definitions gives True. A field
        ' defined locally gives False, and so does an empty selection.
        Return lzEntry IsNot Nothing AndAlso Not mzFieldDefsLocal.Exists(lzEntry.FieldDef.ID)
    End Function

    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboField.SelectedIndexChanged
        Try
            ' The inherit label follows the selection in every mode, but only eAdd resets the
            ' settings.
            lblInherit.Visible = IsOverride()
            If meMode <> Mode.eAdd Then Exit Sub
            Dim lstrFieldID As String = CType(cboField.SelectedItem, FieldEntry).FieldDef.ID
            ' Choosing another field in eAdd discards anything typed for the previous field.
            ShowRule(If(IsOverride(), FieldRule.NewOverrideSkeleton(lstrFieldID), FieldRule.NewSkeleton(lstrFieldID)))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub ShowRule(ByVal rzRule As FieldRule)
        txtDefaultValue.Text = rzRule.DefaultValue
        txtReadOnly.Text = rzRule.ReadOnlyExpressionString
        txtMandatory.Text = rzRule.MandatoryExpressionString
        txtCalculation.Text = rzRule.CalculationFormula
        txtSimpleValidation.Text = rzRule.SimpleValidation
        txtSimpleValidationMessage.Text = rzRule.SimpleValidationMessageString
        txtCrossFieldValidation.Text = rzRule.CrossFieldValidation
        txtCrossFieldValidationMessage.Text = rzRule.CrossFieldValidationMessageString
        ' Each stored entry goes on a line of its own, and LinesToEntries joins the lines back.
        txtConditionalValues.Text = rzRule.ConditionalValues.ToString.Replace(mcstrDelimiter, vbCrLf)
        txtThresholds.Text = rzRule.Thresholds.ToString.Replace(mcstrDelimiter, vbCrLf)
        txtComments.Text = rzRule.Comments
    End Sub

    Private Shared Function LinesToEntries(ByVal rzBox As TextBox) As String
        Dim lzLines As New List(Of String)
        For Each lstrLine As String In rzBox.Lines
            ' Blank lines are dropped and each kept line is trimmed. For example, the lines "a |
            ' 1", "" and " b | 2 " give "a | 1" and "b | 2" joined by the delimiter; a box with no
            ' lines gives an empty string.
            If lstrLine.Trim <> "" Then lzLines.Add(lstrLine.Trim)
        Next
        Return String.Join(mcstrDelimiter, lzLines)
    End Function

    Private Function GetRuleFromScreen() As FieldRule
        ' The selected field is read without a check, because ValidateScreen has already required
        ' one before OK.
        Return New FieldRule(CType(cboField.SelectedItem, FieldEntry).FieldDef.ID, txtDefaultValue.Text.Trim, txtReadOnly.Text.Trim,
                             txtMandatory.Text.Trim, txtCalculation.Text.Trim, txtSimpleValidation.Text.Trim,
                             txtSimpleValidationMessage.Text.Trim, txtCrossFieldValidation.Text.Trim,
                             txtCrossFieldValidationMessage.Text.Trim, LinesToEntries(txtConditionalValues),
                             LinesToEntries(txtThresholds), txtComments.Text.Trim)
    End Function

    ''' <summary>
    ''' Every field this rule's expressions may name.
    ''' </summary>
    Private Function GetAllFieldDefs() As FieldDefCollection
        Dim lzAll As New FieldDefCollection
        For Each lzFieldDefs As FieldDefCollection In New FieldDefCollection() {mzFieldDefsInherited, mzFieldDefsLocal}
            For Each lzFieldDef As FieldDef In lzFieldDefs
                ' Inherited definitions go in first, so a local definition with the same ID
                ' replaces the inherited one.
                lzAll.AddReplace(lzFieldDef)
            Next
        Next
        Return lzAll
    End Function

    ''' <summary>
    ''' Shows the first problem and returns False. "#I" (inherit) is allowed only in an override.
    ''' </summary>
    Private Function ValidateScreen() As Boolean
        ' Earlier error marks are cleared first. The checks then run in order: the field, the four
        ' expression boxes, the conditional values and finally the thresholds, and only the first
        ' failure is marked.
        ErrorProvider1.Clear()
        If cboField.SelectedItem Is Nothing Then
            ErrorProvider1.SetError(cboField, "Select the field the rule is for.")
            Return False
        End If
        Dim lzFieldDefs As FieldDefCollection = GetAllFieldDefs()
        ' The evaluator is built from the database's working calendar and the user. The Using
        ' block disposes it when validation ends, including on each early Return.
        Using lzEvaluator As New ExpressionEvaluator(gzSession.CimeraDb.WorkingCalendar, gzSession.User)
            For Each lzBox As TextBox In New TextBox() {txtReadOnly, txtMandatory, txtCalculation, txtCrossFieldValidation}
                Dim lstrExpression As String = lzBox.Text.Trim
                Dim lstrMsg As String = ""
                ' The exact inherit text is not parsed and passes only in an override. Any other
                ' text goes to the evaluator, and a non-empty message from it is the error.
                If lstrExpression = FieldRule.INHERIT Then
                    If Not IsOverride() Then lstrMsg = "Only a rule on an inherited field may inherit."
                Else
                    lstrMsg = lzEvaluator.Validate(lstrExpression, lzFieldDefs)
                End If
                If lstrMsg <> "" Then
                    ErrorProvider1.SetError(lzBox, lstrMsg)
                    Return False
                End If
            Next
            For Each lstrLine As String In txtConditionalValues.Lines
                If lstrLine.Trim = "" OrElse lstrLine.Trim = FieldRule.INHERIT Then Continue For
                ' The last bar splits the condition from the value, so a condition may contain
                ' bars but a value may not, and only the condition is validated. For example,
                ' "[FLD:INUM] > 20 | High" checks "[FLD:INUM] > 20 ". A line with no bar gives -1,
                ' a bar at the start gives 0, and both get the format message.
                Dim lintBar As Integer = lstrLine.LastIndexOf("|"c)
                Dim lstrMsg As String = If(lintBar <= 0, "'" & lstrLine & "' is not ""condition | value"".", lzEvaluator.Validate(lstrLine.Substring(0, lintBar), lzFieldDefs))
                If lstrMsg <> "" Then
                    ErrorProvider1.SetError(txtConditionalValues, lstrMsg)
                    Return False
                End If
            Next
            ' A thresholds box holding only the inherit text skips the check. Otherwise the lines
            ' are joined as in GetRuleFromScreen and parsed with the same delimiter before
            ' validation.
            If txtThresholds.Text.Trim <> FieldRule.INHERIT Then
                Dim lstrMsg As String = New ItemThresholds(LinesToEntries(txtThresholds), mcstrDelimiter).ValidateThresholds(lzEvaluator, lzFieldDefs)
                If lstrMsg <> "" Then
                    ErrorProvider1.SetError(txtThresholds, lstrMsg)
                    Return False
                End If
            End If
        End Using
        Return True
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes the modal dialog with OK. A failed check sets nothing, so
        ' the dialog stays open with the error marked.
        RunShowingError(Sub() If ValidateScreen() Then Me.DialogResult = DialogResult.OK)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RunShowingError(AddressOf Me.Close)
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHelp.Click
        Try
            Dim lzHelp As New HelpTextFormatter
            GetHelpText_Expression(lzHelp)
            Form_DisplayBrowser.Display(lzHelp.HTMLToString, "Field Rule Expressions")
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The help on the expressions that rules, sections and thresholds are written in.
    ''' </summary>
    Public Shared Sub GetHelpText_Expression(ByVal rzHelp As HelpTextFormatter)
        ' Being public and shared, this help can be added to any formatter. This form adds it to a
        ' fresh formatter and shows the HTML that results.
        rzHelp.AddHead("Expressions")
        rzHelp.AddText("An expression is worked out for the item on display. In square brackets it may name a field by its ID (#EX[FLD:INUM]#/EX gives the field's value), a date symbolic (#EX[NOW]#/EX, #EX[NOW+5WD]#/EX, #EX[TODAY-1MO]#/EX), an attribute of the display such as #EX[$MODE$]#/EX, or the user (#EX[$$MYUSERID$$]#/EX, #EX[$$MYNAME$$]#/EX).")
        rzHelp.AddText("Text goes in single or double quotes; TRUE and FALSE are the booleans.")
        rzHelp.NewLine()
        rzHelp.AddText("Operators: = <> < > <= >= compare; & joins text; + - * / work on numbers. Values compare as numbers, then as dates, then as text regardless of case.")
        rzHelp.AddText("Functions: AND(a, b, ...), OR(a, b, ...), NOT(a), IF(condition, then, else), ISBLANK(a), LEN(a), UPPER(a), LOWER(a), TRIM(a), LEFT(a, n), RIGHT(a, n), MID(a, start, n), CONCATENATE(a, b, ...).")
        rzHelp.NewLine()
        rzHelp.AddText("e.g.")
        rzHelp.AddExample("     AND([FLD:INUM] > 20, [FLD:AMYFIELD] = 'pear')")
        rzHelp.AddExample("     IF(ISBLANK([FLD:ADATE]), 'Not planned', 'Planned')")
        rzHelp.NewLine()
        rzHelp.AddText("Conditional values are written one a line as #EXcondition | value#/EX; the first whose condition holds gives the field's value. In a rule that overrides an inherited field, #EX#I#/EX in a setting keeps the parent's setting.")
    End Sub

    ''' <summary>
    ''' A field as shown in the combo.
    ''' </summary>
    Private Class FieldEntry
        Public ReadOnly FieldDef As FieldDef
        Public Sub New(ByVal rzFieldDef As FieldDef)
            FieldDef = rzFieldDef
        End Sub
        Public Overrides Function ToString() As String
            ' The combo displays entries through this method. For example, a definition named
            ' Amount with ID FLD:INUM shows as "Amount (FLD:INUM)".
            Return FieldDef.Name & " (" & FieldDef.ID & ")"
        End Function
    End Class

End Class
