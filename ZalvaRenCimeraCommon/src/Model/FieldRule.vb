''' <summary>
''' The rules on one field of an item type: default, read-only and mandatory conditions, calculation,
''' validation and conditional values. In an override record (a child type changing an inherited
''' field) "#I" stands for "inherit this setting from the parent".
''' </summary>
<Serializable()>
Public Class FieldRule
    Implements ICimeraSerializable

    ''' <summary>
    ''' Marker meaning that an override setting takes the parent's value. Pick, Expr, the
    ''' ConditionalValues getter and the thresholds flag all test for this exact text, so a real
    ''' setting whose text is exactly "#I" is read as "inherit".
    ''' </summary>
    Public Const INHERIT As String = "#I"

#Region " Declarations "
    ''' <summary>
    ''' Key of the rule in FieldRuleCollection and the ID that the cross-field message looks up in
    ''' the field definitions.
    ''' </summary>
    Private mstrFieldID As String
    Private mstrDefaultValue As String
    Private mstrReadOnlyExpressionString As String
    Private mstrMandatoryExpressionString As String
    Private mstrCalculationFormula As String
    Private mstrSimpleValidation As String
    Private mstrSimpleValidationMessageString As String
    Private mstrCrossFieldValidation As String
    Private mstrCrossFieldValidationMessageString As String
    ''' <summary>
    ''' Kept as raw text, not as a parsed list. The ConditionalValues property parses it on each
    ''' read, so a "#I" marker survives until a list is assigned.
    ''' </summary>
    Private mstrConditionalValues As String
    ''' <summary>
    ''' Parsed thresholds. For an override that inherits them this list is parsed from "" and so is
    ''' empty, and the marker is kept only in mblnThresholdsInherited.
    ''' </summary>
    Private mzThresholds As ItemThresholds
    Private mblnThresholdsInherited As Boolean
    Private mstrComments As String
#End Region

#Region " Constructors "
    ''' <summary>
    ''' A Nothing string becomes "", so later tests against "" and "#I" need no null checks. The
    ''' parameter order is the serialized slot order (0 field ID through 11 comments), which the
    ''' SerializedObject constructor and SerializeObject both rely on.
    ''' </summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal rstrDefaultValue As String, ByVal rstrReadOnlyExpression As String,
                   ByVal rstrMandatoryExpression As String, ByVal rstrCalculationFormula As String,
                   ByVal rstrSimpleValidation As String, ByVal rstrSimpleValidationMessage As String,
                   ByVal rstrCrossFieldValidation As String, ByVal rstrCrossFieldValidationMessage As String,
                   ByVal rstrConditionalValues As String, ByVal rstrThresholds As String, ByVal rstrComments As String)
        mstrFieldID = If(rstrFieldID, "")
        mstrDefaultValue = If(rstrDefaultValue, "")
        mstrReadOnlyExpressionString = If(rstrReadOnlyExpression, "")
        mstrMandatoryExpressionString = If(rstrMandatoryExpression, "")
        mstrCalculationFormula = If(rstrCalculationFormula, "")
        mstrSimpleValidation = If(rstrSimpleValidation, "")
        mstrSimpleValidationMessageString = If(rstrSimpleValidationMessage, "")
        mstrCrossFieldValidation = If(rstrCrossFieldValidation, "")
        mstrCrossFieldValidationMessageString = If(rstrCrossFieldValidationMessage, "")
        mstrConditionalValues = If(rstrConditionalValues, "")
        ' A "#I" thresholds text sets the flag, and an empty list is parsed instead.
        ' ThresholdsText turns the flag back into "#I", so a save and reload keeps the override
        ' inheriting.
        mblnThresholdsInherited = (rstrThresholds = INHERIT)
        mzThresholds = New ItemThresholds(If(mblnThresholdsInherited, "", rstrThresholds), ChrW(3))
        mstrComments = If(rstrComments, "")
    End Sub

    ''' <summary>
    ''' The rule a child sees: each setting of the child override, or the parent's where the child
    ''' holds "#I".
    ''' </summary>
    Public Sub New(ByVal rzParent As FieldRule, ByVal rzChild As FieldRule)
        ' The field ID always comes from the parent. Every other slot goes through Pick, so only
        ' an exact "#I" inherits: with a parent default of "5", a child "#I" yields "5", but a
        ' child "" yields "" and clears it. Thresholds pass through ThresholdsText, so if the
        ' parent is itself an inheriting override, the merged rule still holds "#I".
        Me.New(rzParent.FieldID, Pick(rzParent.mstrDefaultValue, rzChild.mstrDefaultValue),
               Pick(rzParent.mstrReadOnlyExpressionString, rzChild.mstrReadOnlyExpressionString),
               Pick(rzParent.mstrMandatoryExpressionString, rzChild.mstrMandatoryExpressionString),
               Pick(rzParent.mstrCalculationFormula, rzChild.mstrCalculationFormula),
               Pick(rzParent.mstrSimpleValidation, rzChild.mstrSimpleValidation),
               Pick(rzParent.mstrSimpleValidationMessageString, rzChild.mstrSimpleValidationMessageString),
               Pick(rzParent.mstrCrossFieldValidation, rzChild.mstrCrossFieldValidation),
               Pick(rzParent.mstrCrossFieldValidationMessageString, rzChild.mstrCrossFieldValidationMessageString),
               Pick(rzParent.mstrConditionalValues, rzChild.mstrConditionalValues),
               Pick(rzParent.ThresholdsText, rzChild.ThresholdsText),
               Pick(rzParent.mstrComments, rzChild.mstrComments))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' These indexes must match the order that SerializeObject writes after the type name. Slot
        ' 10 is the thresholds text and may be "#I".
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3), rzSO.GetString(4),
               rzSO.GetString(5), rzSO.GetString(6), rzSO.GetString(7), rzSO.GetString(8), rzSO.GetString(9),
               rzSO.GetString(10), rzSO.GetString(11))
    End Sub

    Private Shared Function Pick(ByVal rstrParent As String, ByVal rstrChild As String) As String
        ' The child's text wins unless it is exactly the marker. An empty child value therefore
        ' overrides rather than inherits.
        Return If(rstrChild = INHERIT, rstrParent, rstrChild)
    End Function

    ''' <summary>A rule with nothing set, for a field defined locally.</summary>
    Public Shared Function NewSkeleton(ByVal rstrFieldID As String) As FieldRule
        ' All eleven settings are empty, so both validations return "" at once and the thresholds
        ' list is empty.
        Return New FieldRule(rstrFieldID, "", "", "", "", "", "", "", "", "", "", "")
    End Function

    ''' <summary>An override that inherits every setting (comments are local only).</summary>
    Public Shared Function NewOverrideSkeleton(ByVal rstrFieldID As String) As FieldRule
        ' Ten settings hold "#I", so merging this with a parent reproduces the parent. The
        ' exception is comments: they are "" here and, not being the marker, replace the parent's
        ' comments.
        Return New FieldRule(rstrFieldID, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, "")
    End Function
#End Region

#Region " Accessors "
    Public Property FieldID() As String
        Get
            Return mstrFieldID
        End Get
        Set(ByVal value As String)
            mstrFieldID = value
        End Set
    End Property

    Public Property DefaultValue() As String
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal value As String)
            mstrDefaultValue = value
        End Set
    End Property

    Public Property ReadOnlyExpressionString() As String
        Get
            Return mstrReadOnlyExpressionString
        End Get
        Set(ByVal value As String)
            mstrReadOnlyExpressionString = value
        End Set
    End Property

    Public Property MandatoryExpressionString() As String
        Get
            Return mstrMandatoryExpressionString
        End Get
        Set(ByVal value As String)
            mstrMandatoryExpressionString = value
        End Set
    End Property

    Public Property CalculationFormula() As String
        Get
            Return mstrCalculationFormula
        End Get
        Set(ByVal value As String)
            mstrCalculationFormula = value
        End Set
    End Property

    Public Property SimpleValidation() As String
        Get
            Return mstrSimpleValidation
        End Get
        Set(ByVal value As String)
            mstrSimpleValidation = value
        End Set
    End Property

    Public Property SimpleValidationMessageString() As String
        Get
            Return mstrSimpleValidationMessageString
        End Get
        Set(ByVal value As String)
            mstrSimpleValidationMessageString = value
        End Set
    End Property

    Public Property CrossFieldValidation() As String
        Get
            Return mstrCrossFieldValidation
        End Get
        Set(ByVal value As String)
            mstrCrossFieldValidation = value
        End Set
    End Property

    Public Property CrossFieldValidationMessageString() As String
        Get
            Return mstrCrossFieldValidationMessageString
        End Get
        Set(ByVal value As String)
            mstrCrossFieldValidationMessageString = value
        End Set
    End Property

    Public Property ConditionalValues() As ConditionalValueList
        Get
            ' Each read parses the stored text afresh, with ChrW(3) as the entry delimiter, and
            ' "#I" parses as an empty list. Edits to the returned list are lost unless it is
            ' assigned back through the setter.
            Return New ConditionalValueList(If(mstrConditionalValues = INHERIT, "", mstrConditionalValues), ChrW(3))
        End Get
        Set(ByVal value As ConditionalValueList)
            ' Stores the list's text form, which drops any "#I" marker. The list's own delimiter
            ' is written, so lists built with ChrW(3), as the getter builds them, read back the
            ' same.
            mstrConditionalValues = value.ToString
        End Set
    End Property

    ''' <summary>The colour thresholds of the field (none in an override that inherits them).</summary>
    Public Property Thresholds() As ItemThresholds
        Get
            Return mzThresholds
        End Get
        Set(ByVal value As ItemThresholds)
            mzThresholds = value
            ' An assigned list is always local. The override stops inheriting thresholds even when
            ' the new list is empty.
            mblnThresholdsInherited = False
        End Set
    End Property

    Private ReadOnly Property ThresholdsText() As String
        Get
            ' Text form used for serializing and merging: "#I" while inherited, otherwise the list
            ' text.
            Return If(mblnThresholdsInherited, INHERIT, mzThresholds.ToString)
        End Get
    End Property

    Public Property Comments() As String
        Get
            Return mstrComments
        End Get
        Set(ByVal value As String)
            mstrComments = value
        End Set
    End Property
#End Region

#Region " Expressions "
    ''' <summary>An override's "#I" counts as no expression.</summary>
    Private Shared Function Expr(ByVal rstrExpression As String) As String
        ' Turns the marker into "", so an unfilled override expression is treated as absent rather
        ' than handed to the evaluator.
        Return If(rstrExpression = INHERIT, "", rstrExpression)
    End Function

    ''' <summary>Read-only when the rule's or the section's read-only expression holds for the item.</summary>
    Public Shared Function IsReadOnly(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzRule As FieldRule, ByVal rstrFieldID As String,
                                      ByVal rzFieldDefs As FieldDefCollection, ByVal rzFields As FieldDataCollection, ByVal rzSection As FormSection) As Boolean
        ' The rule is tested first and short-circuits; the section's expression is evaluated only
        ' when there is no rule or its expression does not hold. A Nothing rule or section is
        ' skipped, so with both Nothing the result is False.
        If rzRule IsNot Nothing AndAlso rzEvaluator.EvaluateBoolean(Expr(rzRule.ReadOnlyExpressionString), rzFields) Then Return True
        Return rzSection IsNot Nothing AndAlso rzEvaluator.EvaluateBoolean(Expr(rzSection.ReadOnlyExpressionString), rzFields)
    End Function

    ''' <summary>Mandatory when the rule's or the section's mandatory expression holds for the item.</summary>
    Public Shared Function IsMandatory(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzRule As FieldRule, ByVal rstrFieldID As String,
                                       ByVal rzFieldDefs As FieldDefCollection, ByVal rzFields As FieldDataCollection, ByVal rzSection As FormSection) As Boolean
        ' Same order as IsReadOnly: the rule first, then the section, and either one holding is
        ' enough.
        If rzRule IsNot Nothing AndAlso rzEvaluator.EvaluateBoolean(Expr(rzRule.MandatoryExpressionString), rzFields) Then Return True
        Return rzSection IsNot Nothing AndAlso rzEvaluator.EvaluateBoolean(Expr(rzSection.MandatoryExpressionString), rzFields)
    End Function

    ''' <summary>The field's value worked out from its calculation formula and the item's other fields.</summary>
    Public Function CalculateFieldValue(ByVal rzFieldDef As FieldDef, ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection,
                                        ByVal rzFields As FieldDataCollection, ByVal rzCache As CacheBase) As String
        ' Only the formula and the field values reach the evaluator. An override's "#I" formula is
        ' evaluated as an empty one.
        Return rzEvaluator.Evaluate(Expr(mstrCalculationFormula), rzFields)
    End Function

    ''' <summary>Checks the field's value against the simple validation, which may refer to the field alone.</summary>
    Public Function ValidateInIsolation(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldData As FieldData) As String
        ' No simple validation, or an inherited "#I", means the value is valid.
        If Expr(mstrSimpleValidation) = "" Then Return ""
        ' The evaluator gets a collection holding this one field, so the expression can see only
        ' this field's value.
        Dim lzFields As New FieldDataCollection
        lzFields.Add(rzFieldData)
        If rzEvaluator.EvaluateBoolean(mstrSimpleValidation, lzFields) Then Return ""
        ' Uses the custom message when one is set, otherwise a generic one quoting the value: a
        ' value "abc" gives "The value 'abc' is not valid."
        Return If(Expr(mstrSimpleValidationMessageString) = "", "The value '" & rzFieldData.Value & "' is not valid.", mstrSimpleValidationMessageString)
    End Function

    ''' <summary>Checks the field against the item's other fields with the cross-field validation.</summary>
    Public Function ValidateCrossField(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection, ByVal rzFields As FieldDataCollection,
                                       ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        ' The expression is evaluated only when present, and one that holds means valid. Either
        ' way "" is returned.
        If Expr(mstrCrossFieldValidation) = "" OrElse rzEvaluator.EvaluateBoolean(mstrCrossFieldValidation, rzFields) Then Return ""
        If Expr(mstrCrossFieldValidationMessageString) <> "" Then Return mstrCrossFieldValidationMessageString
        ' The definition is looked up only to word the default message. With no definitions, or no
        ' match, the raw field ID is used instead of a name.
        Dim lzField As FieldDef = If(rzFieldDefs Is Nothing, Nothing, rzFieldDefs(mstrFieldID))
        ' The default message shows the expression with its references made readable by a
        ' ReferenceResolver over the same definitions that were passed in.
        Return "'" & If(lzField Is Nothing, mstrFieldID, lzField.Name) & "' does not agree with the other fields (" & New ReferenceResolver(rzFieldDefs, rzCache).ConvertToUserReadable(mstrCrossFieldValidation) & ")."
    End Function

    Private Shared Function Readable(ByVal rstrText As String, ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        ' References may name fields from either the item type's CIFields or its CIVFields, so the
        ' resolver gets both sets merged. The stored text is passed as it is, "#I" included.
        Return New ReferenceResolver(ItemTypes.MergeFields(rzItemType.CIFields, rzItemType.CIVFields), rzCache).ConvertToUserReadable(rstrText)
    End Function

    Public Function ReadOnlyExpressionUserReadable(ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        Return Readable(mstrReadOnlyExpressionString, rzItemType, rzCache)
    End Function

    ''' <summary>
    ''' The String-named variants here and below resolve without a cache.
    ''' </summary>
    Public Function ReadOnlyExpressionStringUserReadable(ByVal rzItemType As ItemType) As String
        Return Readable(mstrReadOnlyExpressionString, rzItemType, Nothing)
    End Function

    Public Function MandatoryExpressionUserReadable(ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        Return Readable(mstrMandatoryExpressionString, rzItemType, rzCache)
    End Function

    Public Function MandatoryExpressionStringUserReadable(ByVal rzItemType As ItemType) As String
        Return Readable(mstrMandatoryExpressionString, rzItemType, Nothing)
    End Function

    Public Function CrossFieldValidationUserReadable(ByVal rzItemType As ItemType, Optional ByVal rzCache As CacheBase = Nothing) As String
        Return Readable(mstrCrossFieldValidation, rzItemType, rzCache)
    End Function

    Public Function ConditionalValuesUserReadable(ByVal rzItemType As ItemType, Optional ByVal rzCache As CacheBase = Nothing) As ConditionalValueList
        ' The whole list is made readable as one text and then parsed again with ChrW(3) as the
        ' delimiter.
        Return New ConditionalValueList(Readable(ConditionalValues.ToString, rzItemType, rzCache), ChrW(3))
    End Function

    ''' <summary>The expression on one line: line breaks and tabs (as typed in a multi-line box) become spaces.</summary>
    Public Shared Function ConvertExpressionToInfragisticsTolerantString(ByVal rstrExpression As String) As String
        If rstrExpression Is Nothing Then Return ""
        ' CRLF is replaced before lone CR and LF, so a Windows line break becomes one space rather
        ' than two. For example, "A" & vbCrLf & vbTab & "B " gives "A  B": one space for the
        ' break, one for the tab, and the trailing space is trimmed. Runs of spaces inside are not
        ' collapsed.
        Return rstrExpression.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ").Trim
    End Function

    Public Function ThresholdsUserReadable(ByVal rzItemType As ItemType, Optional ByVal rzCache As CacheBase = Nothing) As ItemThresholds
        ' An inheriting override gives an empty list here, because mzThresholds was parsed from
        ' "".
        Return New ItemThresholds(Readable(mzThresholds.ToString, rzItemType, rzCache), ChrW(3))
    End Function
#End Region

    ''' <summary>Only text and numeric fields can hold a calculated value.</summary>
    Public Shared Function IsCalculatableField(ByVal reType As FieldDef.FieldType) As Boolean
        ' Only the six text and numeric types listed return True; any other type, such as Boolean
        ' or Date, falls through to False.
        Select Case reType
            Case FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.Numeric,
                 FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                Return True
        End Select
        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As FieldRule = TryCast(obj, FieldRule)
        ' Equality compares every serialized slot, field ID included, so two rules for the same
        ' field with different settings are unequal. Equal rules always share a field ID, which
        ' keeps GetHashCode consistent.
        Return lzOther IsNot Nothing AndAlso lzOther.SerializeObject.ToString = Me.SerializeObject.ToString
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash comes from the field ID alone, so it changes if FieldID is reassigned.
        Return mstrFieldID.GetHashCode
    End Function

    Public Function Clone() As FieldRule
        ' Copies by serializing and reading back. The clone gets its own ItemThresholds parsed
        ' from text and keeps any "#I" markers.
        Return New FieldRule(Me.SerializeObject)
    End Function

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        ' Serializes with a fresh serializer and formats the element's outer XML.
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The type name comes first, then the twelve settings in constructor order. Thresholds go
        ' through ThresholdsText so that the inherit marker is kept.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrFieldID, mstrDefaultValue, mstrReadOnlyExpressionString,
                                    mstrMandatoryExpressionString, mstrCalculationFormula, mstrSimpleValidation,
                                    mstrSimpleValidationMessageString, mstrCrossFieldValidation,
                                    mstrCrossFieldValidationMessageString, mstrConditionalValues, ThresholdsText, mstrComments)
    End Function

End Class

''' <summary>
''' Collection of field rules keyed by field ID. ReadMembers builds each member through NewMember
''' from its serialized record.
''' </summary>
<Serializable()>
Public Class FieldRuleCollection
    Inherits ModelCollection(Of FieldRule)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As FieldRule) As String
        Return rzItem.FieldID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As FieldRule
        Return New FieldRule(rzSO)
    End Function

    Public Function Clone() As FieldRuleCollection
        Dim lzClone As New FieldRuleCollection
        ' Each rule is cloned, so edits to the copy leave the original rules untouched.
        For Each lzRule As FieldRule In mzList
            lzClone.Add(lzRule.Clone)
        Next
        Return lzClone
    End Function

End Class

''' <summary>
''' The values a field takes under conditions: each entry is "condition|value", the entries
''' separated by a delimiter character. The first entry whose condition holds gives the value.
''' </summary>
Public Class ConditionalValueList

    ''' <summary>
    ''' Entries in stored order, with the condition as key. Order matters because GetValue returns
    ''' the first condition that holds.
    ''' </summary>
    Private mzEntries As New List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' Delimiter given at construction. ToString joins the entries with it again.
    ''' </summary>
    Private mstrDelimiter As String

    Public Sub New(ByVal rstrValues As String, ByVal rstrDelimiter As String)
        mstrDelimiter = rstrDelimiter
        ' Nothing or "" gives an empty list.
        If String.IsNullOrEmpty(rstrValues) Then Return
        ' Empty pieces, such as those between doubled delimiters, are dropped.
        For Each lstrEntry As String In rstrValues.Split(New String() {rstrDelimiter}, StringSplitOptions.RemoveEmptyEntries)
            ' The last bar splits the entry, so a condition may contain bars but a value may not:
            ' "a|b|x" gives condition "a|b" and value "x".
            Dim lintBar As Int32 = lstrEntry.LastIndexOf("|"c)
            ' Entries with no bar, or with the bar first (an empty condition), are dropped
            ' silently, and ToString does not give them back.
            If lintBar > 0 Then mzEntries.Add(New KeyValuePair(Of String, String)(lstrEntry.Substring(0, lintBar), lstrEntry.Substring(lintBar + 1)))
        Next
    End Sub

    Public ReadOnly Property Count() As Int32
        Get
            Return mzEntries.Count
        End Get
    End Property

    ''' <summary>The value of the first entry whose condition holds for the item, or Nothing.</summary>
    Public Function GetValue(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
        For Each lzEntry As KeyValuePair(Of String, String) In mzEntries
            ' Conditions are evaluated in order, and evaluation stops at the first that holds;
            ' later conditions are not evaluated at all.
            If rzEvaluator.EvaluateBoolean(lzEntry.Key, rzFields) Then Return lzEntry.Value
        Next
        ' Returns Nothing rather than "" when nothing holds or the list is empty, so callers can
        ' tell "no match" from a matching empty value.
        Return Nothing
    End Function

    ''' <summary>One entry a line: "condition: value".</summary>
    Public Function ToStringCRLF() As String
        Dim lzLines As New List(Of String)
        For Each lzEntry As KeyValuePair(Of String, String) In mzEntries
            ' For display only; the constructor does not parse this form back.
            lzLines.Add(lzEntry.Key & ": " & lzEntry.Value)
        Next
        Return String.Join(vbCrLf, lzLines)
    End Function

    Public Overrides Function ToString() As String
        Dim lzParts As New List(Of String)
        For Each lzEntry As KeyValuePair(Of String, String) In mzEntries
            lzParts.Add(lzEntry.Key & "|" & lzEntry.Value)
        Next
        ' Rebuilds "condition|value" pieces joined by the construction delimiter. An empty list
        ' gives "".
        Return String.Join(mstrDelimiter, lzParts)
    End Function

End Class
