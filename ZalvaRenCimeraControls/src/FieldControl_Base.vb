Option Strict On
Option Explicit On

Imports Infragistics.Win.UltraWinEditors

Public Class FieldControl_Base
  Inherits System.Windows.Forms.UserControl
  Implements IValidateControl

#Region "Events"

  Public Event FieldChanged As ZalvaRen.Cimera.Controls.IValidateControl.FieldChangedEventHandler Implements ZalvaRen.Cimera.Controls.IValidateControl.FieldChanged

#End Region

#Region "Private Properties"

  Protected mzDisplayItem As ZalvaRen.Cimera.Common.FormDisplayItem
  Protected mzFieldDef As ZalvaRen.Cimera.Common.FieldDef
  Protected mzFieldDefs As ZalvaRen.Cimera.Common.FieldDefCollection
  Protected mzFieldRule As ZalvaRen.Cimera.Common.FieldRule
  Protected mzFormSection As ZalvaRen.Cimera.Common.FormSection
  Protected mzFieldData As ZalvaRen.Cimera.Common.FieldData
  Protected mzFieldDataCollection As ZalvaRen.Cimera.Common.FieldDataCollection
  Protected mzObject As ZalvaRen.Cimera.Common.LiveObject
  Protected mzItemType As ZalvaRen.Cimera.Common.ItemType

  Protected mzTooltip As System.Windows.Forms.ToolTip
  Protected mzEvaluator As ZalvaRen.Cimera.Common.ExpressionEvaluator
  Protected mzSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
  Protected mzGroupsAndUserMembers As ZalvaRen.Cimera.Common.GroupMemberListCollection
  Protected mzContextList As ContextList
  Private mblnLastReadOnlyValue As Boolean = False

  Protected mblnReadOnly_Calculated As Boolean = False
  Protected mblnReadOnly_Hidden As Boolean = False
  Protected mblnReadOnly_Conditional As Boolean = False
  Protected mblnReadOnly_Display As Boolean = False
  Protected mblnReadOnly_Security As Boolean = False
  Protected mblnReadOnly_IsAggregate As Boolean = False

  Protected meFieldControlMode As ZalvaRen.Cimera.Controls.FieldControl_Base.FieldControlMode
  Public Enum FieldControlMode
    Display = 1
    Update = 2
    Create = 3
  End Enum

  Protected mblnMandatory As Boolean
  Protected mstrValidationText As String
  Protected mblnIsValidInIsolation As Boolean

  Protected mblnMouseWheelMoved As Boolean = False
  Protected mlngMouseWheelMovedTicks As Long
  Protected mintPreWheelMoveSelectedItemIndex As Integer
  Protected mstrPreWheelMoveSelectedItemText As String

  Private mstrInitialValue As String
  Private mblnIsThereAPreReadOnlyValue As Boolean = False
  Private mstrPreReadOnlyValue As String = ""

#End Region

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  Public Sub Initialise(ByVal rzObject As ZalvaRen.Cimera.Common.LiveObject, ByVal rzDisplayItem As ZalvaRen.Cimera.Common.FormDisplayItem, ByVal rzFieldDef As ZalvaRen.Cimera.Common.FieldDef, ByVal rzFieldRule As ZalvaRen.Cimera.Common.FieldRule, ByVal rzHostFormSection As ZalvaRen.Cimera.Common.FormSection, ByVal rzFieldDefs As ZalvaRen.Cimera.Common.FieldDefCollection, ByVal rzFieldDataCollection As ZalvaRen.Cimera.Common.FieldDataCollection, ByVal reFieldControlMode As ZalvaRen.Cimera.Controls.FieldControl_Base.FieldControlMode, ByVal rzTooltip As System.Windows.Forms.ToolTip, ByVal rzEvaluator As ZalvaRen.Cimera.Common.ExpressionEvaluator, ByVal rzSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker, ByVal rzGroupsAndUserMembers As ZalvaRen.Cimera.Common.GroupMemberListCollection, ByVal rzContextList As ZalvaRen.Cimera.Controls.ContextList)

    Dim lzCIObject As ZalvaRen.Cimera.Common.CIObject

    'Save a reference to the live object that we are handling
    mzObject = rzObject

    'Save a reference to the display item that prescribes this field control
    mzDisplayItem = rzDisplayItem

    'Save a reference to the field def associated with this field control
    mzFieldDef = rzFieldDef

    'Save a reference to the collection of field defs that this field is part of
    mzFieldDefs = rzFieldDefs

    'Save a reference to the field rules associated with this field control
    mzFieldRule = rzFieldRule

    'Save a reference to the host form section
    mzFormSection = rzHostFormSection

    'Save a reference to the associated field data
    mzFieldData = rzFieldDataCollection.Item(mzFieldDef.ID)
    mzFieldDataCollection = rzFieldDataCollection

    'try to get the item type for the object
    If TypeOf mzObject Is ZalvaRen.Cimera.Common.CIObject Then
      lzCIObject = CType(mzObject, ZalvaRen.Cimera.Common.CIObject)
      ' mzItemType stays Nothing for objects that are not CIObjects, and is passed to
      ' cross-field validation as such.
      mzItemType = CimeraGlobal.gzSession.Cache.CITypes(lzCIObject.CIType)
    End If

    'Calculated Fields
    mblnReadOnly_Calculated = (mzFieldRule.CalculationFormula <> "")

    'if the FieldControlMode is set to display then make the field readonly @ display
    mblnReadOnly_Display = (reFieldControlMode = FieldControlMode.Display)

    ' Relies on ge_AccessLevel ordering: every level up to and including eRead counts as
    ' read-only.
    mblnReadOnly_Security = mzFieldData.Access <= Common.ge_AccessLevel.eRead
    mblnReadOnly_Conditional = False
    mblnReadOnly_Hidden = False
    mblnReadOnly_IsAggregate = mzFieldDef.IsAggregate

    'Save a reference to the field rules and support objects (tooltip, expression evaluator and spell checker are used by all subclasses)
    Me.meFieldControlMode = reFieldControlMode
    Me.mzTooltip = rzTooltip
    Me.mzEvaluator = rzEvaluator
    Me.mzSpellChecker = rzSpellChecker

    'save a reference to the cached Groups and UserMembers
    Me.mzGroupsAndUserMembers = rzGroupsAndUserMembers

    'save the contextList (used for sql statements)
    Me.mzContextList = New ContextList(rzContextList, New Context(Me))

    Me.mstrValidationText = ""
    Me.mblnIsValidInIsolation = True

    ' Baseline for IsChanged and for the value shown while conditionally read-only.
    Me.mstrInitialValue = Me.mzFieldData.Value

    'By Default
    SetMandatoryIndicator(False)

    ' Called last so the subclass sees every reference set above. The base version throws.
    InitialiseControl()

  End Sub

  Protected Overridable Sub ValidateInIsolation()
    ' Unchanged data always clears the message. The field-def check runs first, and the rule
    ' check only if it passes, so at most one message is held.
    If mzFieldData.IsChanged Then
      mstrValidationText = mzFieldDef.ValidateFieldValue(mzFieldData.Value, CimeraGlobal.gzSession.Cache)
      If mstrValidationText = "" Then
        mstrValidationText = mzFieldRule.ValidateInIsolation(mzEvaluator, mzFieldData)
      End If
    Else
      mstrValidationText = ""
    End If
    mblnIsValidInIsolation = (mstrValidationText = "")
  End Sub

  ''' <summary>
  ''' Validates the supplied data but still uses this control's field def and rule, and writes the
  ''' same message fields.
  ''' </summary>
  Protected Overridable Sub ValidateInIsolation(ByVal rFieldData As Common.FieldData)
    If rFieldData.IsChanged Then
      mstrValidationText = mzFieldDef.ValidateFieldValue(rFieldData.Value, CimeraGlobal.gzSession.Cache)
      If mstrValidationText = "" Then
        mstrValidationText = mzFieldRule.ValidateInIsolation(mzEvaluator, rFieldData)
      End If
    Else
      mstrValidationText = ""
    End If
    mblnIsValidInIsolation = (mstrValidationText = "")
  End Sub

  Private Sub ClearFieldError()
    Me.mstrValidationText = ""
    Me.mblnIsValidInIsolation = True
  End Sub

  ''' <summary>
  ''' The base versions of InitialiseControl, SetDisplayValue, SetMandatory, SetReadOnly and
  ''' SetThresholdColour throw, so every subclass must override all of them.
  ''' </summary>
  Protected Overridable Sub InitialiseControl()
    Throw New System.NotImplementedException(Me.GetType.Name & " is a subclass of FieldControl_Base and must override the InitialiseControl method")
  End Sub

  Protected Overridable Sub SetDisplayValue()
    Throw New System.NotImplementedException(Me.GetType.Name & " is a subclass of FieldControl_Base and must override the SetDisplayValue method")
  End Sub

#Region "ReadOnly Properties"
  'Update the ReadOnlyConditional Attributes of the FieldControl
  Public Function DoCrossFieldChecks() As Boolean Implements ZalvaRen.Cimera.Controls.IValidateControl.DoCrossFieldChecks

    'Save the initial value of the field to allow us to identify whether the field was changed during evaluation
    Dim lstrValue As String = mzFieldData.Value

    mblnReadOnly_Conditional = ZalvaRen.Cimera.Common.FieldRule.IsReadOnly(mzEvaluator, mzFieldRule, mzFieldRule.FieldID, mzFieldDefs, mzFieldDataCollection, mzFormSection)
    If IsReadOnly_Conditional Then
      'If the field has just become readonly then save the current value and set it to the initial value

      If Not mblnIsThereAPreReadOnlyValue Then
        mstrPreReadOnlyValue = Me.mzFieldData.Value

        If Me.mzFieldData.Value <> mstrInitialValue Then
          ' While conditionally read-only, the field holds the value it had when Initialise ran,
          ' not the user's edit.
          Me.mzFieldData.Value = mstrInitialValue
          SetDisplayValue()
        End If

        mblnIsThereAPreReadOnlyValue = True
      End If

      ' A read-only field reports no validation error, whatever it held before.
      ClearFieldError()

    Else
      'if the field is currently readonly and it has just become readwrite, and the value has changed since the field became readonly then set the value back to the pre-readonly value
      If mblnIsThereAPreReadOnlyValue Then
        If Me.mzFieldData.Value <> mstrPreReadOnlyValue Then
          Me.mzFieldData.Value = mstrPreReadOnlyValue
          SetDisplayValue()
          ValidateInIsolation()
        End If
        mblnIsThereAPreReadOnlyValue = False
      End If
    End If

    ' Runs after mblnReadOnly_Conditional is updated, so the subclass applies the new state.
    SetReadOnly()

    ' Calculated fields are always unconditionally read-only, so IsReadOnly alone would block
    ' recalculation. IsReadOnly_DueToCalculationOnly lets them through unless another read-only
    ' reason also applies.
    If Not Me.IsReadOnly OrElse IsReadOnly_DueToCalculationOnly() Then

      If Me.mzFieldRule.CalculationFormula <> "" AndAlso ZalvaRen.Cimera.Common.FieldRule.IsCalculatableField(Me.mzFieldDef.Type) Then
        Dim lstrCalculatedValue As String = Me.mzFieldRule.CalculateFieldValue(mzFieldDef, mzEvaluator, mzFieldDefs, mzFieldDataCollection, CimeraGlobal.gzSession.Cache)
        If Me.mzFieldData.Value <> lstrCalculatedValue Then
          Me.mzFieldData.Value = lstrCalculatedValue
          SetDisplayValue()
        End If
      End If
    End If

    'Threshold Colours
    Dim lzThresholdColours As ZalvaRen.Cimera.Common.ThresholdColours = Nothing
    ' mblnMandatory here is still the value from the previous call, because it is recomputed
    ' further down. On the first call it is False.
    lzThresholdColours = (Me.mzFieldRule.Thresholds.GetColours(Me.mzEvaluator, Me.mzFieldDef, Me.mzFieldDefs, Me.mzFieldDataCollection, Me.mblnReadOnly_Conditional, Me.mblnReadOnly_Security, Me.mblnReadOnly_Display, Me.mblnMandatory))
    SetThresholdColour(lzThresholdColours)

    ' Cross Field Validation
    If Not Me.IsReadOnly OrElse IsReadOnly_DueToCalculationOnly() Then
      ' Cross-field validation runs only after isolated validation passed, so an isolated error
      ' message is never overwritten. mblnIsValidInIsolation is not changed by the cross-field
      ' result.
      If Me.mblnIsValidInIsolation Then
        Me.mstrValidationText = Me.mzFieldRule.ValidateCrossField(Me.mzEvaluator, Me.mzFieldDefs, Me.mzFieldDataCollection, Me.mzItemType, CimeraGlobal.gzSession.Cache)
      End If
    End If

    'Is the field mandatory?
    mblnMandatory = ((Not Me.IsReadOnly) AndAlso (ZalvaRen.Cimera.Common.FieldRule.IsMandatory(Me.mzEvaluator, Me.mzFieldRule, Me.mzFieldRule.FieldID, Me.mzFieldDefs, Me.mzFieldDataCollection, Me.mzFormSection)))

    ' mblnMandatory is always False while the field is read-only, including for calculated
    ' fields.
    SetMandatory()

    ' True only when this call changed the stored value, by reverting, restoring or
    ' recalculating.
    DoCrossFieldChecks = (Me.mzFieldData.Value <> lstrValue)

  End Function

  Protected Overridable Sub SetMandatory()
    Throw New System.NotImplementedException(Me.GetType.Name & " is a subclass of FieldControl_Base and must override the SetMandatory method")
  End Sub

  Protected Overridable Sub SetReadOnly()
    Throw New System.NotImplementedException(Me.GetType.Name & " is a subclass of FieldControl_Base and must override the SetReadOnly method")
  End Sub

  'Set the Threshold Colours
  Protected Overridable Sub SetThresholdColour(ByVal rzThresholdColours As ZalvaRen.Cimera.Common.ThresholdColours)
    Throw New System.NotImplementedException(Me.GetType.Name & " is a subclass of FieldControl_Base and must override the SetThreshold method")
  End Sub

  'Convert to Upper Case
  Public Sub KeyPress_ProcessingForTextEditor(ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal rUltraTextEditor As UltraTextEditor)
    Dim lstrKey As Char
    ' Upper-casing is only for the comparisons below, and the typed character is left unchanged.
    ' So GUID fields accept lower-case a to f as well.
    lstrKey = Char.ToUpper(e.KeyChar)

    ' Enter and Backspace bypass every filter below.
    If lstrKey <> vbCr AndAlso lstrKey <> vbBack Then
      ' Character 127 is swallowed so it is never inserted. Ctrl+Backspace word deletion is done
      ' in KeyDown_ProcessingForTextEditor.
      If e.KeyChar = CChar(Microsoft.VisualBasic.ChrW(127)) Then
        e.Handled = True
        Exit Sub
      End If

      'Autocorrection
      TextAutoCorrect(e, rUltraTextEditor, "teh ", "the ")

      ' GUID fields accept only hex digits, so separators such as "-" are rejected. Bitfield
      ' fields accept only 0 and 1.
      Select Case Me.mzFieldDef.Type
        Case Common.FieldDef.FieldType.GUID
          If Not Char.IsDigit(lstrKey) AndAlso Not (lstrKey >= "A" AndAlso lstrKey <= "F") Then
            e.Handled = True
          End If
        Case Common.FieldDef.FieldType.Bitfield
          If lstrKey <> "0" Then
            If lstrKey = "1" Then
              Exit Sub
            End If
            e.Handled = True
          End If
      End Select
    End If
  End Sub

  'auto corect for a piece of text.
  Private Sub TextAutoCorrect(ByRef e As System.Windows.Forms.KeyPressEventArgs, ByVal rUltraTextEditor As UltraTextEditor, ByVal rstrFrom As String, ByVal rstrTo As String)
    Dim lstrTextBefore As String
    Dim lstrTextAfter As String

    ' An empty pattern is ignored. Substring would otherwise be called with a start of -1.
    If rstrFrom.Length = 0 Then Exit Sub

    ' Only fires when the key typed is the last character of the pattern, e.g. the space in "teh
    ' ".
    If e.KeyChar = rstrFrom.Substring(rstrFrom.Length - 1, 1) Then

      'get the current text
      lstrTextBefore = rUltraTextEditor.Text.Substring(0, rUltraTextEditor.SelectionStart)
      lstrTextAfter = rUltraTextEditor.Text.Substring(rUltraTextEditor.SelectionStart)

      'add the current kepress
      lstrTextBefore = lstrTextBefore & e.KeyChar

      'is the incorrect text in the text?
      If lstrTextBefore.LastIndexOf(rstrFrom) >= 0 Then
        'replace the incorrect text with the correct text
        Dim lstrNewText As String
        ' Every occurrence before the cursor is replaced, not only one ending at the cursor.
        lstrNewText = lstrTextBefore.Replace(rstrFrom, rstrTo)

        'compile the text back together and insert back into the textbox
        rUltraTextEditor.Text = lstrNewText & lstrTextAfter

        'replace the cursor
        rUltraTextEditor.SelectionStart = lstrNewText.Length

        ' The typed character is already part of the new text. Leaving the key unhandled would
        ' insert it a second time.
        e.Handled = True
      End If
    End If
  End Sub

  Public Sub KeyDown_ProcessingForTextEditor(ByVal e As System.Windows.Forms.KeyEventArgs, ByVal rUltraTextEditor As UltraTextEditor)
    If e.Control AndAlso e.KeyCode = Keys.A Then
      rUltraTextEditor.SelectAll()
      e.Handled = True
    ElseIf e.Control AndAlso e.KeyCode = Keys.Delete Then
      Dim lstrTextBefore As String = rUltraTextEditor.Text.Substring(0, rUltraTextEditor.SelectionStart)
      ' Ctrl+Delete removes the spaces and the word after the cursor, plus the spaces following
      ' it. For example, "one |two three" becomes "one |three".
      Dim lstrTextAfterFromCursor As String = (rUltraTextEditor.Text.Substring(rUltraTextEditor.SelectionStart)).TrimStart
      Dim laryTextAfter() As String = Nothing
      laryTextAfter = lstrTextAfterFromCursor.Split(" ".ToCharArray, 2)
      Dim lstrTextCombined As String = ""
      ' With no space after the word, Split returns one element, so everything after the cursor
      ' is removed.
      If laryTextAfter.GetLength(0) = 2 Then
        lstrTextCombined = laryTextAfter(1).TrimStart
      End If

      rUltraTextEditor.Text = lstrTextBefore & lstrTextCombined
      rUltraTextEditor.SelectionStart = lstrTextBefore.Length
      e.Handled = True
    ElseIf e.Control AndAlso e.KeyCode = Keys.Back Then
      ' remove all char from the apropiate space
      Dim lstrTextBefore As String = rUltraTextEditor.Text.Substring(0, rUltraTextEditor.SelectionStart)
      Dim lstrTextAfterFromCursor As String = rUltraTextEditor.Text.Substring(rUltraTextEditor.SelectionStart)
      lstrTextBefore = lstrTextBefore.TrimEnd
      ' Max(0, ...) handles text with no space: everything before the cursor is then removed.
      ' For example, "one two |x": trimmed to "one two", last space at 3, so "one" is kept.
      Dim lintLastSpace As Integer = System.Math.Max(0, (lstrTextBefore.LastIndexOf(" ")))
      Dim lstrText As String = (lstrTextBefore.Substring(0, lintLastSpace)).TrimEnd

      rUltraTextEditor.Text = lstrText & lstrTextAfterFromCursor
      rUltraTextEditor.SelectionStart = lstrText.Length
      e.Handled = True

    End If
  End Sub

#End Region


#Region "MouseWheel Properties"
  ''' <summary>
  ''' Focus goes to the nearest Panel, which may be the control itself. Errors are displayed
  ''' rather than thrown.
  ''' </summary>
  Public Sub SetFocusToHostPanel(ByVal rzControl As Object)
    Try
      If TypeOf (rzControl) Is System.Windows.Forms.Control Then
        Dim lzControl As System.Windows.Forms.Control
        lzControl = CType(rzControl, System.Windows.Forms.Control)
        Dim lzParentPanel As System.Windows.Forms.Panel
        lzParentPanel = GetParentPanel(lzControl)
        If lzParentPanel IsNot Nothing Then
          lzParentPanel.Focus()
        End If
      End If
    Catch lzException As System.Exception
      Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(lzException))
    End Try
  End Sub

  Public Function GetParentPanel(ByVal rzControl As Object) As System.Windows.Forms.Panel
    If Not TypeOf (rzControl) Is System.Windows.Forms.Control Then
      GetParentPanel = Nothing
    Else
      Dim lzControl As System.Windows.Forms.Control
      lzControl = CType(rzControl, System.Windows.Forms.Control)
      GetParentPanel = GetParentPanel(lzControl, 1)
    End If
  End Function

  ''' <summary>
  ''' Examines the control and at most eight ancestors. Level 1 is the control, and beyond level 9
  ''' the search stops with Nothing.
  ''' </summary>
  Private Function GetParentPanel(ByVal rzControl As System.Windows.Forms.Control, ByVal rintLevel As Integer) As System.Windows.Forms.Panel
    If rzControl Is Nothing Then
      GetParentPanel = Nothing
    ElseIf TypeOf (rzControl) Is System.Windows.Forms.Panel Then
      GetParentPanel = CType(rzControl, System.Windows.Forms.Panel)
    ElseIf rintLevel > 8 Then
      GetParentPanel = Nothing
    Else
      If rzControl.Parent Is Nothing Then
        GetParentPanel = Nothing
      Else
        Dim lintLevel As Integer
        lintLevel = rintLevel + 1
        GetParentPanel = GetParentPanel(rzControl.Parent, lintLevel)
      End If
    End If
  End Function

  Public Function GetParentForm(ByVal rzControl As Object) As System.Windows.Forms.Form
    If Not TypeOf (rzControl) Is System.Windows.Forms.Control Then
      GetParentForm = Nothing
    Else
      Dim lzControl As System.Windows.Forms.Control
      lzControl = CType(rzControl, System.Windows.Forms.Control)
      GetParentForm = GetParentForm(lzControl, 1)
    End If
  End Function

  ''' <summary>
  ''' Same search limit as GetParentPanel: the control and at most eight ancestors.
  ''' </summary>
  Private Function GetParentForm(ByVal rzControl As System.Windows.Forms.Control, ByVal rintLevel As Integer) As System.Windows.Forms.Form
    If rzControl Is Nothing Then
      GetParentForm = Nothing
    ElseIf TypeOf (rzControl) Is System.Windows.Forms.Form Then
      GetParentForm = CType(rzControl, System.Windows.Forms.Form)
    ElseIf rintLevel > 8 Then
      GetParentForm = Nothing
    Else
      If rzControl.Parent Is Nothing Then
        GetParentForm = Nothing
      Else
        Dim lintLevel As Integer
        lintLevel = rintLevel + 1
        GetParentForm = GetParentForm(rzControl.Parent, lintLevel)
      End If
    End If
  End Function

#End Region

#Region "Public Properties"
  Public Overridable ReadOnly Property IsMandatoryFieldCompleted() As Boolean Implements ZalvaRen.Cimera.Controls.IValidateControl.IsMandatoryFieldCompleted
    Get
      'Gets the state of the field.

      If Not mblnMandatory Then
        IsMandatoryFieldCompleted = True
      Else
        ' Any non-empty value, including whitespace alone, counts as completed.
        IsMandatoryFieldCompleted = (Me.mzFieldData.Value <> "")
      End If
    End Get
  End Property

  Public ReadOnly Property ValidationText() As String Implements ZalvaRen.Cimera.Controls.IValidateControl.ValidationText
    Get
      'Gets the Validation text for the field control
      ValidationText = Me.mstrValidationText
    End Get
  End Property

  Public Property IsHidden() As Boolean
    'Field is hidden
    Get
      IsHidden = mblnReadOnly_Hidden
    End Get
    Set(ByVal Value As Boolean)
      If mblnReadOnly_Hidden <> Value Then
        mblnReadOnly_Hidden = Value
      End If
    End Set
  End Property

  Public Overridable ReadOnly Property IsChanged() As Boolean Implements ZalvaRen.Cimera.Controls.IValidateControl.IsChanged
    Get
      ' Unconditionally read-only fields never report a change, even after recalculation.
      ' Conditionally read-only ones still can.
      If Me.IsReadOnly_Unconditional Then Return False
      Return Me.mzFieldData.Value <> mstrInitialValue
    End Get
  End Property

  Public ReadOnly Property IsReadOnly() As Boolean Implements ZalvaRen.Cimera.Controls.IValidateControl.IsReadOnly
    'Property to indicate whether the user can change the control
    Get
      Return (IsReadOnly_Unconditional()) OrElse (IsReadOnly_Conditional())
    End Get
  End Property

  'Unconditional readonly is readonly due to the fieldDef settings, NOT the state of the field, e.g. hidden
  Public Function IsReadOnly_Unconditional() As Boolean
    ' Includes the calculation flag, so a calculated field always reports IsReadOnly.
    Return mblnReadOnly_Display OrElse mblnReadOnly_Security OrElse mblnReadOnly_IsAggregate OrElse mblnReadOnly_Calculated
  End Function

  Public Function IsReadOnly_Conditional() As Boolean
    ' Hidden fields count as conditionally read-only.
    Return mblnReadOnly_Conditional OrElse mblnReadOnly_Hidden
  End Function

  'Specific Conditional Criteria for Readonly Calccalculated field which is to be readwrite (conditional)
  Public Function IsReadOnly_DueToCalculationOnly() As Boolean
    ' True only when the calculation formula is the sole reason the field is read-only.
    If Not mblnReadOnly_Calculated Then
      'Conditions for this property to be TRUE are that the field is readonly (conditionally) based solely on the calculation formula.
      'If this is not true then we can return false as none of the conditions for this property (TRUE) are met.
      Return False
    End If

    'If the field is conditionally readonly then we are need to test whether the calculation formula is readonly
    If IsReadOnly_Conditional() Then Return False

    'The IsReadOnly_Unconditional function also tests for CalculationFormula, but we need the mblnReadOnly_calculated, so we have to test the other conditions first
    If mblnReadOnly_Display OrElse mblnReadOnly_Security OrElse mblnReadOnly_IsAggregate Then Return False

    'If we get past the if statements then the calculation formula IS conditionally readonly BUT all other conditions are false
    Return True

  End Function

  Protected Sub NotifyFieldChanged()
    ' Event args are always Nothing, so handlers must not use them.
    RaiseEvent FieldChanged(Me, Nothing)
  End Sub

#End Region

#Region "Mandatory Indicator"
  Protected ReadOnly Property ReadonlyBackColour() As Color
    Get
      ' Follows the Windows system Menu colour rather than a fixed value.
      Return System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Menu)
    End Get
  End Property

  Protected Sub SetMandatoryIndicator(ByVal rblnMandatory As Boolean)
    If rblnMandatory Then
      pnlIndicator.BackColor = System.Drawing.Color.Red
    Else
      ' Transparent leaves the indicator strip showing the parent background.
      pnlIndicator.BackColor = System.Drawing.Color.Transparent
    End If
  End Sub

  Protected ReadOnly Property UpdateableBackColour() As Color
    Get
      Return System.Drawing.Color.White
    End Get
  End Property
#End Region

End Class

Public Class FieldControl_InitializeException
  Inherits System.Exception

  ''' <summary>
  ''' The message lists the type name, description and exception text on separate lines.
  ''' </summary>
  Public Sub New(ByRef rzCollectionType As System.Type, ByVal rstrDesc As String, ByVal rstrExceptionText As String)
    MyBase.New("Exception Initialising Field Control" & vbCrLf & _
    vbTab & "Collection type:" & vbTab & vbTab & rzCollectionType.Name & vbCrLf & _
    vbTab & "Error Description:" & vbTab & vbTab & rstrDesc & vbCrLf & _
    "Evaluation Exception: " & vbCrLf & _
    rstrExceptionText & vbCrLf & vbCrLf)
  End Sub
End Class
