''' <summary>Where a section or display item would like to stand. -1 (Inherit) marks an override record.</summary>
Public Enum PreferredPositionEnum
    ''' <summary>
    ''' These numbers are what records store and read back with GetInt, so renumbering changes the
    ''' meaning of saved layouts. The merge constructors take -1 as "inherit".
    ''' </summary>
    Inherit = -1
    NotSet = 0
    isFirst = 1
    Top = 2
    Middle = 3
    Bottom = 4
End Enum

''' <summary>Which sections and display items a subset takes.</summary>
Public Enum eFDIFilterCriteria
    ''' <summary>
    ''' GetSubset and GetSubset_InSection take every entry for All; otherwise they drop only entries
    ''' whose HideFromLists is Yes.
    ''' </summary>
    All = 0
    ''' <summary>Only those not hidden from lists.</summary>
    ShownInLists = 1
End Enum

''' <summary>How a position is agreed with the parent's layout. -1 (Inherit) marks an override record.</summary>
Public Enum PositionNegotiationEnum
    ''' <summary>
    ''' Stored as integers in the same way as PreferredPositionEnum, with -1 treated as inherit by
    ''' the merge constructors.
    ''' </summary>
    Inherit = -1
    doNotMind = 0
    Auto = 1
    SaveAsPreferred = 2
    UsingParentPreferred = 3
End Enum

''' <summary>
''' One tab/section of an item form. In an override record (a child type changing an inherited
''' section) "#I" and -1 stand for "inherit this setting from the parent".
''' </summary>
<Serializable()>
Public Class FormSection
    Implements ICimeraSerializable

#Region " Declarations "
    ''' <summary>
    ''' Key in FormSectionCollection. ValidateId requires it to start with "TAB:".
    ''' </summary>
    Private mstrID As String
    Private mstrName As String
    Private mstrDescription As String
    ''' <summary>
    ''' Uses -1/0/1, so an override can inherit this setting, and the merge applies PickB to it.
    ''' </summary>
    Private meShowExpanded As FormDisplayItem.InheritableBoolean
    ''' <summary>
    ''' Starts empty because the main constructor takes no thresholds. The SerializedObject and
    ''' merge constructors set it afterwards.
    ''' </summary>
    Private mzThresholds As New ItemThresholds("", ChrW(3))
    Private mePreferredPosition As PreferredPositionEnum
    Private mePositionNegotiation As PositionNegotiationEnum
    Private mstrReadOnlyExpressionString As String
    Private mstrMandatoryExpressionString As String
    Private meHideFromLists As FormDisplayItem.InheritableBoolean
    ''' <summary>
    ''' "#I" inherits and "" means the section is never hidden (see HideFromDisplayItem). Any other
    ''' text is evaluated per item by IsHideFromForm.
    ''' </summary>
    Private mstrHideFromDisplayItemExpressionString As String
    Private mstrComments As String
#End Region

#Region " Constructors "
    Public Sub New(ByVal rstrID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal reShowExpanded As FormDisplayItem.InheritableBoolean, ByVal rePreferredPosition As PreferredPositionEnum,
                   ByVal rePositionNegotiation As PositionNegotiationEnum, ByVal rstrReadOnlyExpression As String,
                   ByVal rstrMandatoryExpression As String, ByVal reHideFromLists As FormDisplayItem.InheritableBoolean,
                   ByVal rstrHideFromDisplayItemExpression As String, ByVal rstrComments As String)
        ' A Nothing string becomes "", as in FieldRule. Enum arguments are stored as given, -1
        ' included.
        mstrID = If(rstrID, "")
        mstrName = If(rstrName, "")
        mstrDescription = If(rstrDescription, "")
        meShowExpanded = reShowExpanded
        mePreferredPosition = rePreferredPosition
        mePositionNegotiation = rePositionNegotiation
        mstrReadOnlyExpressionString = If(rstrReadOnlyExpression, "")
        mstrMandatoryExpressionString = If(rstrMandatoryExpression, "")
        meHideFromLists = reHideFromLists
        mstrHideFromDisplayItemExpressionString = If(rstrHideFromDisplayItemExpression, "")
        mstrComments = If(rstrComments, "")
    End Sub

    ''' <summary>A new local section, shown expanded, with no conditions.</summary>
    Public Sub New(ByVal rstrID As String, ByVal rstrName As String)
        ' Defaults: shown expanded, no position preference, doNotMind negotiation, no expressions,
        ' not hidden from lists, no comments and no thresholds.
        Me.New(rstrID, rstrName, "", FormDisplayItem.InheritableBoolean.Yes, PreferredPositionEnum.NotSet,
               PositionNegotiationEnum.doNotMind, "", "", FormDisplayItem.InheritableBoolean.No, "", "")
    End Sub

    ''' <summary>
    ''' The section a child sees: each setting of the child override, or the parent's where the
    ''' child inherits. Position comes from the parent when the child record is an override.
    ''' </summary>
    Public Sub New(ByVal rzParent As FormSection, ByVal rzChild As FormSection)
        ' The ID always comes from the parent. Strings go through PickS, so only "#I" inherits;
        ' boolean and position settings inherit on -1. Comments are always the child's, even when
        ' empty.
        Me.New(rzParent.mstrID, PickS(rzParent.mstrName, rzChild.mstrName), PickS(rzParent.mstrDescription, rzChild.mstrDescription),
               PickB(rzParent.meShowExpanded, rzChild.meShowExpanded),
               If(rzChild.mePreferredPosition = PreferredPositionEnum.Inherit, rzParent.mePreferredPosition, rzChild.mePreferredPosition),
               If(rzChild.mePositionNegotiation = PositionNegotiationEnum.Inherit, rzParent.mePositionNegotiation, rzChild.mePositionNegotiation),
               PickS(rzParent.mstrReadOnlyExpressionString, rzChild.mstrReadOnlyExpressionString),
               PickS(rzParent.mstrMandatoryExpressionString, rzChild.mstrMandatoryExpressionString),
               PickB(rzParent.meHideFromLists, rzChild.meHideFromLists),
               PickS(rzParent.mstrHideFromDisplayItemExpressionString, rzChild.mstrHideFromDisplayItemExpressionString),
               rzChild.mstrComments)
        ' Thresholds have no marker: the child's list is used when it has any entries, else the
        ' parent's, so an override cannot empty inherited thresholds. The chosen ItemThresholds
        ' object is shared with that record, not copied.
        mzThresholds = If(rzChild.mzThresholds.Count > 0, rzChild.mzThresholds, rzParent.mzThresholds)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slots 0 to 10 are read in constructor order, with enums read as integers and cast back.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), CType(rzSO.GetInt(3), FormDisplayItem.InheritableBoolean),
               CType(rzSO.GetInt(4), PreferredPositionEnum), CType(rzSO.GetInt(5), PositionNegotiationEnum),
               rzSO.GetString(6), rzSO.GetString(7), CType(rzSO.GetInt(8), FormDisplayItem.InheritableBoolean),
               rzSO.GetString(9), rzSO.GetString(10))
        ' The thresholds slot came later; older records have none.
        If rzSO.Count > 11 Then mzThresholds = New ItemThresholds(rzSO.GetString(11), ChrW(3))
    End Sub

    ''' <summary>Threshold colours of the section: condition, back colour and fore colour per line.</summary>
    Public Property Thresholds() As ItemThresholds
        Get
            Return mzThresholds
        End Get
        Set(ByVal value As ItemThresholds)
            ' Nothing becomes an empty list, so the merge constructor's Count test and
            ' SerializeObject's ToString never meet Nothing.
            mzThresholds = If(value, New ItemThresholds("", ChrW(3)))
        End Set
    End Property

    Friend Shared Function PickS(ByVal rstrParent As String, ByVal rstrChild As String) As String
        ' Shared with FormDisplayItem's merge: the child's string wins unless it is exactly "#I".
        Return If(rstrChild = FieldRule.INHERIT, rstrParent, rstrChild)
    End Function

    Friend Shared Function PickB(ByVal reParent As FormDisplayItem.InheritableBoolean, ByVal reChild As FormDisplayItem.InheritableBoolean) As FormDisplayItem.InheritableBoolean
        ' Inherit (-1) takes the parent's value; No and Yes are kept as the child's.
        Return If(reChild = FormDisplayItem.InheritableBoolean.Inherit, reParent, reChild)
    End Function

    ''' <summary>An override that inherits every setting.</summary>
    Public Shared Function NewOverrideSkeleton(ByVal rstrID As String) As FormSection
        ' Every setting inherits except comments, which are "". Thresholds are left empty, which
        ' the merge also treats as "take the parent's".
        Return New FormSection(rstrID, FieldRule.INHERIT, FieldRule.INHERIT, FormDisplayItem.InheritableBoolean.Inherit,
                               PreferredPositionEnum.Inherit, PositionNegotiationEnum.Inherit, FieldRule.INHERIT, FieldRule.INHERIT,
                               FormDisplayItem.InheritableBoolean.Inherit, FieldRule.INHERIT, "")
    End Function
#End Region

#Region " Accessors "
    Public Property ID() As String
        Get
            Return mstrID
        End Get
        Set(ByVal value As String)
            mstrID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal value As String)
            mstrDescription = value
        End Set
    End Property

    Public Property ShowExpanded() As FormDisplayItem.InheritableBoolean
        Get
            Return meShowExpanded
        End Get
        Set(ByVal value As FormDisplayItem.InheritableBoolean)
            meShowExpanded = value
        End Set
    End Property

    Public Property PreferredPosition() As PreferredPositionEnum
        Get
            Return mePreferredPosition
        End Get
        Set(ByVal value As PreferredPositionEnum)
            mePreferredPosition = value
        End Set
    End Property

    Public Property PositionNegotiation() As PositionNegotiationEnum
        Get
            Return mePositionNegotiation
        End Get
        Set(ByVal value As PositionNegotiationEnum)
            mePositionNegotiation = value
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

    Public Property HideFromLists() As FormDisplayItem.InheritableBoolean
        Get
            Return meHideFromLists
        End Get
        Set(ByVal value As FormDisplayItem.InheritableBoolean)
            meHideFromLists = value
        End Set
    End Property

    Public Property HideFromDisplayItemExpressionString() As String
        Get
            Return mstrHideFromDisplayItemExpressionString
        End Get
        Set(ByVal value As String)
            mstrHideFromDisplayItemExpressionString = value
        End Set
    End Property

    ''' <summary>A section inherits with "#I"; with no expression it is not hidden.</summary>
    Public ReadOnly Property HideFromDisplayItem() As FormDisplayItem.InheritableBoolean
        Get
            ' Returns Inherit for "#I" and No for "". Any other text goes through
            ' InheritableBooleanFromHideExpression, which gives No only for 'FALSE' (in any case)
            ' and Yes for every other expression, even one that is false for a given item.
            If mstrHideFromDisplayItemExpressionString = FieldRule.INHERIT Then Return FormDisplayItem.InheritableBoolean.Inherit
            If mstrHideFromDisplayItemExpressionString = "" Then Return FormDisplayItem.InheritableBoolean.No
            Return FormDisplayItem.InheritableBooleanFromHideExpression(mstrHideFromDisplayItemExpressionString)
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
    ''' <summary>Hidden on the item form when the hide expression holds for the item.</summary>
    Public Function IsHideFromForm(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection, ByVal rzFields As FieldDataCollection) As Boolean
        ' "#I" is never evaluated and counts as not hidden. Any other text, "" included, is handed
        ' to the evaluator.
        Return mstrHideFromDisplayItemExpressionString <> FieldRule.INHERIT AndAlso rzEvaluator.EvaluateBoolean(mstrHideFromDisplayItemExpressionString, rzFields)
    End Function

    Public Shared Function ValidateReadOnlyExpression(ByVal rstrExpression As String, ByVal rstrSelfID As String, ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection) As String
        ' Checks the expression only through the evaluator's Validate against the field
        ' definitions; the two functions below do the same.
        Return rzEvaluator.Validate(rstrExpression, rzFieldDefs)
    End Function

    Public Shared Function ValidateMandatoryExpression(ByVal rstrExpression As String, ByVal rstrSelfID As String, ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection) As String
        Return rzEvaluator.Validate(rstrExpression, rzFieldDefs)
    End Function

    Public Shared Function ValidateHideFromDisplayItemExpression(ByVal rstrExpression As String, ByVal rstrSelfID As String, ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection) As String
        Return rzEvaluator.Validate(rstrExpression, rzFieldDefs)
    End Function

    Public Function ReadOnlyExpressionUserReadable(ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        ' References are resolved against the item type's CIFields and CIVFields merged, as in
        ' FieldRule.
        Return New ReferenceResolver(ItemTypes.MergeFields(rzItemType.CIFields, rzItemType.CIVFields), rzCache).ConvertToUserReadable(mstrReadOnlyExpressionString)
    End Function

    Public Function MandatoryExpressionUserReadable(ByVal rzItemType As ItemType, ByVal rzCache As CacheBase) As String
        Return New ReferenceResolver(ItemTypes.MergeFields(rzItemType.CIFields, rzItemType.CIVFields), rzCache).ConvertToUserReadable(mstrMandatoryExpressionString)
    End Function
#End Region

#Region " Validation (empty string = valid) "
    Public Shared Function ValidateId(ByVal rstrID As String) As String
        ' The prefix test ignores case, and the ID must be longer than the prefix: "TAB:" fails
        ' and "tab:General" passes. Nothing fails before any call is made on it.
        If rstrID Is Nothing OrElse Not rstrID.StartsWith("TAB:", StringComparison.OrdinalIgnoreCase) OrElse rstrID.Length < 5 Then Return "A section ID must start with 'TAB:' and hold at least one more character."
        Return ""
    End Function

    Public Shared Function ValidateName(ByVal rstrName As String) As String
        ' A section name follows the same rules as a field name.
        Return FieldDef.ValidateName(rstrName)
    End Function

    ''' <summary>A name no other section of the form uses.</summary>
    Public Shared Function ValidateName(ByVal rstrName As String, ByVal rstrSectionID As String, ByVal rzSections As FormSectionCollection) As String
        ' Format rules are checked first, then uniqueness of the trimmed name. A match with the
        ' section's own ID is allowed, so re-saving an unchanged name passes.
        Dim lstrMsg As String = ValidateName(rstrName)
        If lstrMsg <> "" Then Return lstrMsg
        Dim lzOther As FormSection = rzSections.FindByName(rstrName.Trim)
        If lzOther IsNot Nothing AndAlso lzOther.ID <> rstrSectionID Then Return "Section '" & lzOther.ID & "' already has the name '" & rstrName.Trim & "'."
        Return ""
    End Function

    Public Shared Function ValidateDescription(ByVal rstrDescription As String) As String
        Return FieldDef.ValidateDescription(rstrDescription)
    End Function
#End Region

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As FormSection = TryCast(obj, FormSection)
        ' Equality compares every serialized slot, thresholds text included. Equal sections always
        ' share an ID, so hashing on the ID agrees with it.
        Return lzOther IsNot Nothing AndAlso lzOther.SerializeObject.ToString = Me.SerializeObject.ToString
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return mstrID.GetHashCode
    End Function

    Public Function Clone() As FormSection
        ' Copies by a serialization round trip, so the clone's thresholds are parsed anew and not
        ' shared with the original.
        Return New FormSection(Me.SerializeObject)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Slots 0 to 10 follow constructor order, and the thresholds text is slot 11, which the
        ' SerializedObject constructor reads only when present.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrID, mstrName, mstrDescription, meShowExpanded,
                                    mePreferredPosition, mePositionNegotiation, mstrReadOnlyExpressionString,
                                    mstrMandatoryExpressionString, meHideFromLists, mstrHideFromDisplayItemExpressionString, mstrComments,
                                    mzThresholds.ToString)
    End Function

End Class

''' <summary>
''' Sections of a form keyed by section ID, in list order. ReadMembers builds each member through
''' NewMember.
''' </summary>
<Serializable()>
Public Class FormSectionCollection
    Inherits ModelCollection(Of FormSection)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As FormSection) As String
        Return rzItem.ID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As FormSection
        Return New FormSection(rzSO)
    End Function

    Public Function GetFormSection(ByVal rstrID As String) As FormSection
        Return Me.Item(rstrID)
    End Function

    Public Function FindByName(ByVal rstrName As String) As FormSection
        ' Matches against each section's Name, as taken by the lambda.
        Return FindFirstNamed(rstrName, Function(lzSection) lzSection.Name)
    End Function

    ''' <summary>The sections that meet the criteria, in order.</summary>
    Public Function GetSubset(ByVal reCriteria As eFDIFilterCriteria) As FormSectionCollection
        Dim lzSubset As New FormSectionCollection
        For Each lzSection As FormSection In mzList
            ' ShownInLists keeps sections whose HideFromLists is No or Inherit and drops only Yes;
            ' order is preserved.
            If reCriteria = eFDIFilterCriteria.All OrElse lzSection.HideFromLists <> FormDisplayItem.InheritableBoolean.Yes Then lzSubset.Add(lzSection)
        Next
        Return lzSubset
    End Function

    Public Function Clone() As FormSectionCollection
        Dim lzClone As New FormSectionCollection
        ' Each section is cloned, so the copy can be changed without touching the original
        ' sections.
        For Each lzSection As FormSection In mzList
            lzClone.Add(lzSection.Clone)
        Next
        Return lzClone
    End Function


    ''' <summary>The section from the local ones, else from the inherited ones, or Nothing.</summary>
    Public Shared Function GetFormSection(ByVal rzLocal As FormSectionCollection, ByVal rzInherited As FormSectionCollection, ByVal rstrID As String) As FormSection
        ' A local section wins over an inherited one with the same ID. Either collection may be
        ' Nothing, and Nothing is returned when neither holds the ID.
        If rzLocal IsNot Nothing AndAlso rzLocal.Exists(rstrID) Then Return rzLocal.Item(rstrID)
        If rzInherited IsNot Nothing AndAlso rzInherited.Exists(rstrID) Then Return rzInherited.Item(rstrID)
        Return Nothing
    End Function

End Class

''' <summary>
''' One entry on an item form: a field (FLD:), a valid link (VLK:), a custom action (CA:) or a list
''' of related items (RI:), placed in a section. In an override record "#I" and -1 stand for
''' "inherit this setting from the parent".
''' </summary>
<Serializable()>
Public Class FormDisplayItem
    Implements ICimeraSerializable

    ''' <summary>
    ''' Stored as integers in records: -1 inherits in a merge, 0 is no and 1 is yes.
    ''' </summary>
    Public Enum InheritableBoolean
        Inherit = -1
        No = 0
        Yes = 1
    End Enum

    ''' <summary>
    ''' Stored as an integer; -1 makes the merge take the parent's alignment.
    ''' </summary>
    Public Enum InheritableHorizontalAlignment
        Inherit = -1
        None = 0
        Left = 1
        Centre = 2
        Right = 3
    End Enum

    ''' <summary>What a display item shows, told by its ID's prefix.</summary>
    Public Enum DisplayItemType
        Field
        ValidLinkField
        CustomAction
        RelatedItems
        Label
        ''' <summary>
        ''' LiveObjectField and Data are aliases with the same value as Field, so they compare equal
        ''' to Field.
        ''' </summary>
        LiveObjectField = Field : Data = Field
    End Enum

#Region " Declarations "
    ''' <summary>
    ''' "#I" in an override keeps the parent's section.
    ''' </summary>
    Private mstrSectionID As String
    ''' <summary>
    ''' Key in FormDisplayItemCollection. Its prefix decides the display item type through
    ''' DisplayItemTypeOf.
    ''' </summary>
    Private mstrObjectID As String
    ''' <summary>
    ''' Numeric layout settings use -1 to inherit in an override. NewSkeleton stores -2 in three of
    ''' them, and ValidateNumber accepts -2 as Default.
    ''' </summary>
    Private mintControlHeight As Int32
    Private mintControlWidth As Int32
    Private mstrLabelText As String
    Private mstrDisplayItemLabelText As String
    Private mstrHelpText As String
    Private mePreferredPosition As PreferredPositionEnum
    Private mePositionNegotiation As PositionNegotiationEnum
    Private meDisplayOnNewLine As InheritableBoolean
    Private meLabelAlignment As InheritableHorizontalAlignment
    Private mintPixelsBeforeLabel As Int32
    Private mintPixelsBeforeControl As Int32
    Private mintLabelWidth As Int32
    Private mintLabelHeightLines As Int32
    Private meHideFromLists As InheritableBoolean
    ''' <summary>
    ''' HIDE_ALWAYS hides always and HIDE_NEVER never. "" inherits in the merge, and other
    ''' expressions are evaluated per item.
    ''' </summary>
    Private mstrHideFromDisplayItemExpressionString As String
    ''' <summary>
    ''' Its meaning depends on the display item type: options and "name=value" settings for valid
    ''' links, "TrueText,FalseText" for Boolean fields, and "Button Text|Expression" for custom
    ''' actions.
    ''' </summary>
    Private mstrControlFormat As String
    Private mstrComments As String
#End Region

#Region " Constructors "
    Public Sub New(ByVal rstrSectionID As String, ByVal rstrObjectID As String, ByVal rintControlHeight As Int32,
                   ByVal rintControlWidth As Int32, ByVal rstrLabelText As String, ByVal rstrDisplayItemLabelText As String,
                   ByVal rstrHelpText As String, ByVal rePreferredPosition As PreferredPositionEnum,
                   ByVal rePositionNegotiation As PositionNegotiationEnum, ByVal reDisplayOnNewLine As InheritableBoolean,
                   ByVal reLabelAlignment As InheritableHorizontalAlignment, ByVal rintPixelsBeforeLabel As Int32,
                   ByVal rintPixelsBeforeControl As Int32, ByVal rintLabelWidth As Int32, ByVal rintLabelHeightLines As Int32,
                   ByVal reHideFromLists As InheritableBoolean, ByVal rstrHideFromDisplayItemExpression As String,
                   ByVal rstrControlFormat As String, ByVal rstrComments As String)
        ' A Nothing string becomes "", so the comparisons with "" and "#I" below need no null
        ' checks.
        mstrSectionID = If(rstrSectionID, "")
        mstrObjectID = If(rstrObjectID, "")
        mintControlHeight = rintControlHeight
        mintControlWidth = rintControlWidth
        mstrLabelText = If(rstrLabelText, "")
        mstrDisplayItemLabelText = If(rstrDisplayItemLabelText, "")
        mstrHelpText = If(rstrHelpText, "")
        mePreferredPosition = rePreferredPosition
        mePositionNegotiation = rePositionNegotiation
        meDisplayOnNewLine = reDisplayOnNewLine
        meLabelAlignment = reLabelAlignment
        mintPixelsBeforeLabel = rintPixelsBeforeLabel
        mintPixelsBeforeControl = rintPixelsBeforeControl
        mintLabelWidth = rintLabelWidth
        mintLabelHeightLines = rintLabelHeightLines
        meHideFromLists = reHideFromLists
        mstrHideFromDisplayItemExpressionString = If(rstrHideFromDisplayItemExpression, "")
        mstrControlFormat = If(rstrControlFormat, "")
        mstrComments = If(rstrComments, "")
    End Sub

    ''' <summary>
    ''' As above with "hide from display item" given as yes/no/inherit, as the display item form
    ''' offers it: Yes hides always, No never, Inherit leaves it to the parent.
    ''' </summary>
    Public Sub New(ByVal rstrSectionID As String, ByVal rstrObjectID As String, ByVal rintControlHeight As Int32,
                   ByVal rintControlWidth As Int32, ByVal rstrLabelText As String, ByVal rstrDisplayItemLabelText As String,
                   ByVal rstrHelpText As String, ByVal rePreferredPosition As PreferredPositionEnum,
                   ByVal rePositionNegotiation As PositionNegotiationEnum, ByVal reDisplayOnNewLine As InheritableBoolean,
                   ByVal reLabelAlignment As InheritableHorizontalAlignment, ByVal rintPixelsBeforeLabel As Int32,
                   ByVal rintPixelsBeforeControl As Int32, ByVal rintLabelWidth As Int32, ByVal rintLabelHeightLines As Int32,
                   ByVal reHideFromLists As InheritableBoolean, ByVal reHideFromDisplayItem As InheritableBoolean,
                   ByVal rstrControlFormat As String, ByVal rstrComments As String)
        ' Differs from the main constructor only in that the hide setting is turned into an
        ' expression string first.
        Me.New(rstrSectionID, rstrObjectID, rintControlHeight, rintControlWidth, rstrLabelText, rstrDisplayItemLabelText, rstrHelpText,
               rePreferredPosition, rePositionNegotiation, reDisplayOnNewLine, reLabelAlignment, rintPixelsBeforeLabel,
               rintPixelsBeforeControl, rintLabelWidth, rintLabelHeightLines, reHideFromLists,
               HideExpressionFromInheritableBoolean(reHideFromDisplayItem), rstrControlFormat, rstrComments)
    End Sub

    ''' <summary>
    ''' Expression texts written for Yes and No. InheritableBooleanFromHideExpression compares
    ''' against HIDE_NEVER ignoring case.
    ''' </summary>
    Public Const HIDE_ALWAYS As String = "'TRUE'"
    Public Const HIDE_NEVER As String = "'FALSE'"

    Public Shared Function HideExpressionFromInheritableBoolean(ByVal reHide As InheritableBoolean) As String
        ' Yes gives HIDE_ALWAYS and No gives HIDE_NEVER; Inherit, or any other value, gives "".
        Select Case reHide
            Case InheritableBoolean.Yes : Return HIDE_ALWAYS
            Case InheritableBoolean.No : Return HIDE_NEVER
        End Select
        Return ""
    End Function

    ''' <summary>An empty expression inherits, 'FALSE' never hides; any other expression (may) hide.</summary>
    Public Shared Function InheritableBooleanFromHideExpression(ByVal rstrExpression As String) As InheritableBoolean
        ' Reverses the function above for its three outputs. Any hand-written expression reads as
        ' Yes, because it may hide the item.
        If String.IsNullOrEmpty(rstrExpression) Then Return InheritableBoolean.Inherit
        If String.Equals(rstrExpression, HIDE_NEVER, StringComparison.OrdinalIgnoreCase) Then Return InheritableBoolean.No
        Return InheritableBoolean.Yes
    End Function

    ''' <summary>
    ''' A stored value of the field this item shows, as lists show it (LiveObject.FormatValue);
    ''' a boolean takes the item's "[TrueText],[FalseText]" control format when it has one.
    ''' </summary>
    Public Function GetFormattedString(ByVal reType As FieldDef.FieldType, ByVal rstrValue As String, ByVal rstrFormat As String,
                                       ByVal rzCache As CacheBase, ByVal rintMaxLength As Int32, ByVal rblnMultiLine As Boolean) As String
        Dim lblnValue As Boolean
        ' The item's own words are used only for Boolean fields that have a control format and a
        ' value Boolean.TryParse accepts, such as "True" or "false" but not "1".
        If reType = FieldDef.FieldType.Boolean AndAlso mstrControlFormat <> "" AndAlso Boolean.TryParse(rstrValue, lblnValue) Then
            Dim lzTexts As New Strings(mstrControlFormat, {","c}, True, False)
            ' Index 0 is for true and 1 for false: with format "Open,Closed", "True" gives "Open"
            ' and "False" gives "Closed".
            Dim lintIndex As Int32 = If(lblnValue, 0, 1)
            ' A missing or empty word, such as false under the format "Open", falls through to the
            ' general formatting below.
            If lintIndex < lzTexts.Count AndAlso lzTexts(lintIndex) <> "" Then Return lzTexts(lintIndex)
        End If
        ' Every other case is formatted by LiveObject.FormatValue with the given format, length
        ' limit and multi-line flag.
        Return LiveObject.FormatValue(rstrValue, rzCache, Nothing, rstrFormat, rintMaxLength, rblnMultiLine)
    End Function

    ''' <summary>
    ''' The display item a child sees: each setting of the child override, or the parent's where
    ''' the child inherits (-1, "#I").
    ''' </summary>
    Public Sub New(ByVal rzParent As FormDisplayItem, ByVal rzChild As FormDisplayItem)
        ' The object ID always comes from the parent. Strings go through PickS ("#I"), integers
        ' through PickI (-1) and enums through -1. The hide expression and comments differ: an
        ' empty child value inherits, because NewOverrideSkeleton writes "" for both.
        Me.New(FormSection.PickS(rzParent.mstrSectionID, rzChild.mstrSectionID), rzParent.mstrObjectID,
               PickI(rzParent.mintControlHeight, rzChild.mintControlHeight), PickI(rzParent.mintControlWidth, rzChild.mintControlWidth),
               FormSection.PickS(rzParent.mstrLabelText, rzChild.mstrLabelText),
               FormSection.PickS(rzParent.mstrDisplayItemLabelText, rzChild.mstrDisplayItemLabelText),
               FormSection.PickS(rzParent.mstrHelpText, rzChild.mstrHelpText),
               If(rzChild.mePreferredPosition = PreferredPositionEnum.Inherit, rzParent.mePreferredPosition, rzChild.mePreferredPosition),
               If(rzChild.mePositionNegotiation = PositionNegotiationEnum.Inherit, rzParent.mePositionNegotiation, rzChild.mePositionNegotiation),
               FormSection.PickB(rzParent.meDisplayOnNewLine, rzChild.meDisplayOnNewLine),
               If(rzChild.meLabelAlignment = InheritableHorizontalAlignment.Inherit, rzParent.meLabelAlignment, rzChild.meLabelAlignment),
               PickI(rzParent.mintPixelsBeforeLabel, rzChild.mintPixelsBeforeLabel),
               PickI(rzParent.mintPixelsBeforeControl, rzChild.mintPixelsBeforeControl),
               PickI(rzParent.mintLabelWidth, rzChild.mintLabelWidth), PickI(rzParent.mintLabelHeightLines, rzChild.mintLabelHeightLines),
               FormSection.PickB(rzParent.meHideFromLists, rzChild.meHideFromLists),
               If(rzChild.mstrHideFromDisplayItemExpressionString = "", rzParent.mstrHideFromDisplayItemExpressionString, rzChild.mstrHideFromDisplayItemExpressionString),
               FormSection.PickS(rzParent.mstrControlFormat, rzChild.mstrControlFormat),
               If(rzChild.mstrComments = "", rzParent.mstrComments, rzChild.mstrComments))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slots 0 to 18 are read in constructor order, with enums read as integers and cast back.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetInt(2), rzSO.GetInt(3), rzSO.GetString(4), rzSO.GetString(5),
               rzSO.GetString(6), CType(rzSO.GetInt(7), PreferredPositionEnum), CType(rzSO.GetInt(8), PositionNegotiationEnum),
               CType(rzSO.GetInt(9), InheritableBoolean), CType(rzSO.GetInt(10), InheritableHorizontalAlignment),
               rzSO.GetInt(11), rzSO.GetInt(12), rzSO.GetInt(13), rzSO.GetInt(14), CType(rzSO.GetInt(15), InheritableBoolean),
               rzSO.GetString(16), rzSO.GetString(17), rzSO.GetString(18))
    End Sub

    Private Shared Function PickI(ByVal rintParent As Int32, ByVal rintChild As Int32) As Int32
        ' Only -1 inherits; 0 and -2 are kept as the child's own values.
        Return If(rintChild = -1, rintParent, rintChild)
    End Function

    ''' <summary>A new local display item with default layout, placed in no section yet.</summary>
    Public Shared Function NewSkeleton(ByVal rstrObjectID As String) As FormDisplayItem
        ' Defaults: no section yet, height and width 0, left-aligned label, -2 for the two
        ' spacings and the label width, one label line, not hidden from lists, no hide expression.
        Return New FormDisplayItem("", rstrObjectID, 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind,
                                   InheritableBoolean.No, InheritableHorizontalAlignment.Left, -2, -2, -2, 1, InheritableBoolean.No, "", "", "")
    End Function

    ''' <summary>An override that inherits every setting, and keeps the inherited section ("#I").</summary>
    Public Shared Function NewOverrideSkeleton(ByVal rstrObjectID As String) As FormDisplayItem
        ' Section, texts and control format are "#I"; numbers and enums are -1. The hide
        ' expression and comments are "" because the merge treats "" as "inherit" for those two.
        Return New FormDisplayItem(FieldRule.INHERIT, rstrObjectID, -1, -1, FieldRule.INHERIT, FieldRule.INHERIT, FieldRule.INHERIT,
                                   PreferredPositionEnum.Inherit, PositionNegotiationEnum.Inherit, InheritableBoolean.Inherit,
                                   InheritableHorizontalAlignment.Inherit, -1, -1, -1, -1, InheritableBoolean.Inherit, "", FieldRule.INHERIT, "")
    End Function
#End Region

#Region " Accessors "
    Public Property SectionID() As String
        Get
            Return mstrSectionID
        End Get
        Set(ByVal value As String)
            mstrSectionID = value
        End Set
    End Property

    Public Property ObjectID() As String
        Get
            Return mstrObjectID
        End Get
        Set(ByVal value As String)
            mstrObjectID = value
        End Set
    End Property

    Public Property ControlHeight() As Int32
        Get
            Return mintControlHeight
        End Get
        Set(ByVal value As Int32)
            mintControlHeight = value
        End Set
    End Property

    Public Property ControlWidth() As Int32
        Get
            Return mintControlWidth
        End Get
        Set(ByVal value As Int32)
            mintControlWidth = value
        End Set
    End Property

    Public Property LabelText() As String
        Get
            Return mstrLabelText
        End Get
        Set(ByVal value As String)
            mstrLabelText = value
        End Set
    End Property

    Public Property DisplayItemLabelText() As String
        Get
            Return mstrDisplayItemLabelText
        End Get
        Set(ByVal value As String)
            mstrDisplayItemLabelText = value
        End Set
    End Property

    ''' <summary>The label for the item form: its own label when set, else the list label.</summary>
    Public ReadOnly Property DisplayItemLabelTextOrLabelText() As String
        Get
            ' Both "" and "#I" fall back to the list label. A display label such as "Owner (full)"
            ' is returned as it is.
            Return If(mstrDisplayItemLabelText <> "" AndAlso mstrDisplayItemLabelText <> FieldRule.INHERIT, mstrDisplayItemLabelText, mstrLabelText)
        End Get
    End Property

    Public Property HelpText() As String
        Get
            Return mstrHelpText
        End Get
        Set(ByVal value As String)
            mstrHelpText = value
        End Set
    End Property

    Public Property PreferredPosition() As PreferredPositionEnum
        Get
            Return mePreferredPosition
        End Get
        Set(ByVal value As PreferredPositionEnum)
            mePreferredPosition = value
        End Set
    End Property

    Public Property PositionNegotiation() As PositionNegotiationEnum
        Get
            Return mePositionNegotiation
        End Get
        Set(ByVal value As PositionNegotiationEnum)
            mePositionNegotiation = value
        End Set
    End Property

    Public Property DisplayOnNewLine() As InheritableBoolean
        Get
            Return meDisplayOnNewLine
        End Get
        Set(ByVal value As InheritableBoolean)
            meDisplayOnNewLine = value
        End Set
    End Property

    Public Property LabelAlignment() As InheritableHorizontalAlignment
        Get
            Return meLabelAlignment
        End Get
        Set(ByVal value As InheritableHorizontalAlignment)
            meLabelAlignment = value
        End Set
    End Property

    Public Property PixelsBeforeLabel() As Int32
        Get
            Return mintPixelsBeforeLabel
        End Get
        Set(ByVal value As Int32)
            mintPixelsBeforeLabel = value
        End Set
    End Property

    Public Property PixelsBeforeControl() As Int32
        Get
            Return mintPixelsBeforeControl
        End Get
        Set(ByVal value As Int32)
            mintPixelsBeforeControl = value
        End Set
    End Property

    Public Property LabelWidth() As Int32
        Get
            Return mintLabelWidth
        End Get
        Set(ByVal value As Int32)
            mintLabelWidth = value
        End Set
    End Property

    Public Property LabelHeightLines() As Int32
        Get
            Return mintLabelHeightLines
        End Get
        Set(ByVal value As Int32)
            mintLabelHeightLines = value
        End Set
    End Property

    Public Property HideFromLists() As InheritableBoolean
        Get
            Return meHideFromLists
        End Get
        Set(ByVal value As InheritableBoolean)
            meHideFromLists = value
        End Set
    End Property

    Public Property HideFromDisplayItemExpressionString() As String
        Get
            Return mstrHideFromDisplayItemExpressionString
        End Get
        Set(ByVal value As String)
            mstrHideFromDisplayItemExpressionString = value
        End Set
    End Property

    Public ReadOnly Property HideFromDisplayItem() As InheritableBoolean
        Get
            ' Derived from the expression on every read; there is no separate stored flag.
            Return InheritableBooleanFromHideExpression(mstrHideFromDisplayItemExpressionString)
        End Get
    End Property

    Public Property ControlFormat() As String
        Get
            Return mstrControlFormat
        End Get
        Set(ByVal value As String)
            mstrControlFormat = value
        End Set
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

#Region " Control format "
    ''' <summary>The options a valid-link display item's control format may hold.</summary>
    Public Enum ControlFormatSettings_ValidLink
        Sticky
        ExcludeInFinalState
        LinksCIObjectID
        Ascending_Order
        DoNot_Add
        DoNot_Add_New
        DoNot_Paste_Target
        DoNot_Add_Or_Paste_Target
        DoNot_Add_Remove_Or_Paste
        OVERRIDE_ItemsInFinalsDisplay_Show
        OVERRIDE_ItemsInFinalsDisplay_Hide
        Do_Not_List_All_Items
        List_All_Available_Items
        ReportOther
    End Enum

    ''' <summary>The "name=value" settings a control format may hold (mostly plug-in class names).</summary>
    Public Enum eControlFormatSettings_GetValue
        PlugInClassName
        EventPlugIn
        PlugInRelatedItems
        PlugInValidLink
        Add_Items_List_Allowed
        ValidLinksAllowed
        PropertyGridClick
    End Enum

    ''' <summary>The control format split at commas, spaces, line breaks and bars.</summary>
    Private Shared Function ControlFormatTokens(ByVal rstrControlFormat As String) As String()
        ' Nothing gives no tokens. "Sticky, PlugInClassName=Foo|Ascending_Order" gives "Sticky",
        ' "PlugInClassName=Foo" and "Ascending_Order". Because spaces separate tokens, a setting's
        ' value cannot contain a space.
        Return If(rstrControlFormat, "").Split(New Char() {","c, " "c, ControlChars.Cr, ControlChars.Lf, "|"c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Function ControlFormatSettings_IsOptionSet(ByVal reOption As ControlFormatSettings_ValidLink) As Boolean
        For Each lstrToken As String In ControlFormatTokens(mstrControlFormat)
            ' Each token is compared with the option's member name, ignoring case, so a
            ' "name=value" token never matches an option.
            If String.Equals(lstrToken, reOption.ToString, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The value of a "name=value" setting, or "" when the format does not hold it.</summary>
    Public Function ControlFormatSettings_GetValue(ByVal reSetting As eControlFormatSettings_GetValue) As String
        For Each lstrToken As String In ControlFormatTokens(mstrControlFormat)
            ' The first '=' splits the token, so the value may itself contain further '='
            ' characters.
            Dim lintEquals As Int32 = lstrToken.IndexOf("="c)
            ' Tokens that start with '=' are skipped, and the first token whose name matches wins.
            ' "PlugInClassName=" returns "".
            If lintEquals > 0 AndAlso String.Equals(lstrToken.Substring(0, lintEquals), reSetting.ToString, StringComparison.OrdinalIgnoreCase) Then
                Return lstrToken.Substring(lintEquals + 1)
            End If
        Next
        Return ""
    End Function

    Public Shared Function ControlFormatSettings_ValidateOption(ByVal rstrToken As String) As Boolean
        Dim leOption As ControlFormatSettings_ValidLink
        ' Tokens containing '=' are settings, not options. Enum.TryParse also accepts numbers, and
        ' IsDefined then rejects a number that names no member.
        Return Not rstrToken.Contains("=") AndAlso [Enum].TryParse(rstrToken.Trim, True, leOption) AndAlso [Enum].IsDefined(GetType(ControlFormatSettings_ValidLink), leOption)
    End Function

    Public Shared Function ControlFormatSettings_ValidateGetValueSetting(ByVal rstrToken As String) As Boolean
        Dim lintEquals As Int32 = rstrToken.IndexOf("="c)
        ' The '=' must be neither the first nor the last character: "=x" and "PlugInClassName="
        ' both fail.
        If lintEquals <= 0 OrElse lintEquals = rstrToken.Length - 1 Then Return False
        Dim leSetting As eControlFormatSettings_GetValue
        ' The name part is trimmed and matched against the setting names, ignoring case; the value
        ' itself is not checked.
        Return [Enum].TryParse(rstrToken.Substring(0, lintEquals).Trim, True, leSetting) AndAlso [Enum].IsDefined(GetType(eControlFormatSettings_GetValue), leSetting)
    End Function

    ''' <summary>Empty when every part of a valid-link format is an option or setting and the valid link exists.</summary>
    Public Shared Function ValidateControlFormat_ValidLink(ByVal rstrControlFormat As String, ByVal rzValidLinkKey As ValidLinkKey, ByVal rzCache As CacheBase) As String
        ' The existence check runs only when a cache is given. Without one, only the tokens are
        ' checked.
        If rzCache IsNot Nothing AndAlso Not rzCache.ValidLinks.Exists(rzValidLinkKey.Id) Then Return "Valid link " & rzValidLinkKey.Id & " does not exist."
        For Each lstrToken As String In ControlFormatTokens(rstrControlFormat)
            ' Each token must pass as an option or as a setting. The first token that is neither
            ' is reported, and later tokens are not checked.
            If Not ControlFormatSettings_ValidateOption(lstrToken) AndAlso Not ControlFormatSettings_ValidateGetValueSetting(lstrToken) Then
                Return "Control Format value '" & lstrToken & "' is not a valid option or setting."
            End If
        Next
        Return ""
    End Function

    ''' <summary>Boolean fields take "[TrueText],[FalseText]"; other fields take any text.</summary>
    Public Shared Function ValidateControlFormat_Field(ByVal rstrControlFormat As String, ByVal reType As FieldDef.FieldType) As String
        ' For Boolean fields, more than two comma parts is rejected: "Open,Closed" passes and
        ' "A,B,C" fails. An empty format splits into one part and passes. Other types accept
        ' anything.
        If reType = FieldDef.FieldType.Boolean AndAlso If(rstrControlFormat, "").Split(","c).Length > 2 Then
            Return "The control format of a Boolean field is ""TrueText,FalseText""."
        End If
        Return ""
    End Function

    ''' <summary>A custom action's format is "Button Text|Expression", with button text.</summary>
    Public Shared Function ValidateControlFormat_CustomAction(ByVal rstrControlFormat As String) As String
        ' Splits at the first bar only, so "Run|a|b" gives button "Run" and expression "a|b",
        ' which passes. "Run" and "|a" both fail.
        Dim lastrParts() As String = If(rstrControlFormat, "").Split(New Char() {"|"c}, 2)
        If lastrParts.Length <> 2 OrElse lastrParts(0).Trim = "" Then Return "Control Format for a custom action must be in the format ""Button Text|Expression""."
        Return ""
    End Function
#End Region

#Region " Validation (empty string = valid) "
    Public Shared Function ValidateLabelText(ByVal rstrValue As String) As String
        Return ValidateText(rstrValue, 100, "label")
    End Function

    Public Shared Function ValidateDisplayItemLabelText(ByVal rstrValue As String) As String
        Return ValidateText(rstrValue, 100, "display label")
    End Function

    Public Shared Function ValidateHelpText(ByVal rstrValue As String) As String
        Return ValidateText(rstrValue, 1000, "help text")
    End Function

    Private Shared Function ValidateText(ByVal rstrValue As String, ByVal rintMax As Int32, ByVal rstrWhat As String) As String
        ' Nothing passes and only length counts: a 100-character label passes and 101 characters
        ' fail.
        If rstrValue IsNot Nothing AndAlso rstrValue.Length > rintMax Then Return "The " & rstrWhat & " may be at most " & rintMax & " characters long."
        Return ""
    End Function

    Public Shared Function ValidateControlHeight(ByVal rzValue As Object) As String
        ' The control height is counted in lines and allowed from 1 to 50, or -2.
        Return ValidateNumber(rzValue, 1, 50, "control height (lines)")
    End Function

    Public Shared Function ValidateControlWidth(ByVal rzValue As Object) As String
        Return ValidateNumber(rzValue, 0, 2000, "control width")
    End Function

    Public Shared Function ValidateLabelWidth(ByVal rzValue As Object) As String
        Return ValidateNumber(rzValue, 0, 1000, "label width")
    End Function

    Public Shared Function ValidatePixelsBeforeLabel(ByVal rzValue As Object) As String
        Return ValidateNumber(rzValue, 0, 1000, "space before the label")
    End Function

    Public Shared Function ValidatePixelsBeforeControl(ByVal rzValue As Object) As String
        Return ValidateNumber(rzValue, 0, 1000, "space before the control")
    End Function

    ''' <summary>A whole number in the range, or -2, which the layout's properties offer as Default.</summary>
    Private Shared Function ValidateNumber(ByVal rzValue As Object, ByVal rintMin As Int32, ByVal rintMax As Int32, ByVal rstrWhat As String) As String
        Dim lintValue As Int32
        ' CStr of the value is parsed, so Nothing or non-numeric text fails. -2 passes whatever
        ' the minimum is, but -1 fails. For control height, 0 and 51 fail, while 1, 50 and -2
        ' pass.
        If Not Int32.TryParse(CStr(rzValue), lintValue) OrElse (lintValue < rintMin AndAlso lintValue <> -2) OrElse lintValue > rintMax Then
            Return "The " & rstrWhat & " must be a whole number from " & rintMin & " to " & rintMax & "."
        End If
        Return ""
    End Function
#End Region

#Region " Expressions "
    ''' <summary>Hidden on the item form when the hide expression holds for the item.</summary>
    Public Function IsHideFromForm(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection, ByVal rzFields As FieldDataCollection) As Boolean
        ' Behaves as FormSection.IsHideFromForm: "#I" is never evaluated and counts as not hidden.
        Return mstrHideFromDisplayItemExpressionString <> FieldRule.INHERIT AndAlso rzEvaluator.EvaluateBoolean(mstrHideFromDisplayItemExpressionString, rzFields)
    End Function

    ''' <summary>The expression must be well formed, name only known fields and not refer to the item it hides.</summary>
    Public Shared Function ValidateHideFromDisplayItemExpression(ByVal rstrExpression As String, ByVal rstrSelfID As String, ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection) As String
        ' A self reference is found by a case-insensitive search for the bracketed ID, made before
        ' the evaluator's check; with an empty self ID the search is skipped.
        If rstrSelfID <> "" AndAlso If(rstrExpression, "").IndexOf("[" & rstrSelfID & "]", StringComparison.OrdinalIgnoreCase) >= 0 Then Return "The expression may not refer to the display item it hides."
        Return rzEvaluator.Validate(rstrExpression, rzFieldDefs)
    End Function
#End Region

    ''' <summary>
    ''' A field value as HTML for the printable item view: booleans in the display item's own words
    ''' ("TrueText,FalseText" control format) or Yes/No, user, group and other object IDs as names,
    ''' dates in the local short form, history entries as writer, time and text, attachments by
    ''' file name, text encoded with its line breaks kept.
    ''' </summary>
    Public Function GetFormattedHTML(ByVal reType As FieldDef.FieldType, ByVal rstrValue As String, ByVal rzCache As CacheBase) As String
        Dim lstrText As String = If(rstrValue, "")
        Dim ldtm As Date
        Select Case reType
            Case FieldDef.FieldType.Boolean
                ' Words are "Yes,No" when there is no own format or it is "#I". Otherwise ",No" is
                ' appended, so a format with only a true word still has a false one: "Open" gives
                ' "Open" and "No", while "Open,Closed" still uses "Closed" for false.
                Dim lastrWords() As String = If(mstrControlFormat = "" OrElse mstrControlFormat = FieldRule.INHERIT, "Yes,No", mstrControlFormat & ",No").Split(","c)
                Dim lbln As Boolean
                ' "1" and "0" become "True" and "False" first, so that Boolean.TryParse can read
                ' them. Text that still does not parse is shown unchanged.
                If lstrText = "1" OrElse lstrText = "0" Then lstrText = CStr(lstrText = "1")
                If Boolean.TryParse(lstrText, lbln) Then lstrText = If(lbln, lastrWords(0), lastrWords(1))
            Case FieldDef.FieldType.User, FieldDef.FieldType.Group, FieldDef.FieldType.LinkTypeUser, FieldDef.FieldType.LinkTypeGroup
                ' User and group IDs become names through the cache. Without a cache, the raw text
                ' is shown.
                If rzCache IsNot Nothing Then lstrText = rzCache.ToString(lstrText)
            Case FieldDef.FieldType.Date
                ' Date.TryParse uses the current culture, and text that does not parse is shown
                ' unchanged; Time and DateTime below work the same way.
                If Date.TryParse(lstrText, ldtm) Then lstrText = ldtm.ToShortDateString
            Case FieldDef.FieldType.Time
                If Date.TryParse(lstrText, ldtm) Then lstrText = ldtm.ToShortTimeString
            Case FieldDef.FieldType.DateTime
                If Date.TryParse(lstrText, ldtm) Then lstrText = ldtm.ToShortDateString & " " & ldtm.ToShortTimeString
            Case FieldDef.FieldType.History
                ' History and attachments are joined with LF, so the final step turns each entry
                ' boundary into <br>.
                lstrText = HistoryEntryList.TextOf(lstrText, vbLf)
            Case FieldDef.FieldType.FileAttachments
                lstrText = FileAttachmentCollection.NamesOf(lstrText, vbLf)
            Case Else
                ' Other types go through the cache only when the format looked up for this item's
                ' object ID is a reference.
                If rzCache IsNot Nothing AndAlso FieldDef.GetFieldFormat(mstrObjectID) = FieldDef.FieldFormat.rReference Then lstrText = rzCache.ToString(lstrText)
        End Select
        ' Encoding runs before the <br> tags are inserted, so the tags are not escaped. CRLF is
        ' replaced before LF, so a Windows line break gives one <br>, not two.
        Return Net.WebUtility.HtmlEncode(lstrText).Replace(vbCrLf, "<br>").Replace(vbLf, "<br>")
    End Function

#Region " Display item type "
    ''' <summary>VLK: valid link, CA: or @CA: custom action, RI: or @RI: related items, LBL: label; anything else a field.</summary>
    Public Shared Function DisplayItemTypeOf(ByVal rstrObjectID As String) As DisplayItemType
        ' Case is ignored, and any number of leading '@' characters are removed before the prefix
        ' tests, so "@ca:Run" is a custom action. IDs with no known prefix, FLD: included, are
        ' fields.
        Dim lstrID As String = If(rstrObjectID, "").ToUpperInvariant.TrimStart("@"c)
        If lstrID.StartsWith("VLK:") Then Return DisplayItemType.ValidLinkField
        If lstrID.StartsWith("CA:") Then Return DisplayItemType.CustomAction
        If lstrID.StartsWith("RI:") Then Return DisplayItemType.RelatedItems
        If lstrID.StartsWith("LBL:") Then Return DisplayItemType.Label
        Return DisplayItemType.Field
    End Function

    Public Function GetDisplayItemType() As DisplayItemType
        Return DisplayItemTypeOf(mstrObjectID)
    End Function

    Public ReadOnly Property DisplaysAField() As Boolean
        Get
            ' This property and the two below re-derive the type from the object ID on each read.
            Return GetDisplayItemType() = DisplayItemType.Field
        End Get
    End Property

    Public ReadOnly Property DisplaysAValidLink() As Boolean
        Get
            Return GetDisplayItemType() = DisplayItemType.ValidLinkField
        End Get
    End Property

    Public ReadOnly Property DisplaysACustomAction() As Boolean
        Get
            Return GetDisplayItemType() = DisplayItemType.CustomAction
        End Get
    End Property
#End Region

    Public Function Clone() As FormDisplayItem
        ' Copies by a serialization round trip, so all settings, "#I" and -1 markers included,
        ' carry over.
        Return New FormDisplayItem(Me.SerializeObject)
    End Function

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Slot order 0 (section ID) to 18 (comments) is the order the SerializedObject constructor
        ' reads.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrSectionID, mstrObjectID, mintControlHeight, mintControlWidth,
                                    mstrLabelText, mstrDisplayItemLabelText, mstrHelpText, mePreferredPosition, mePositionNegotiation,
                                    meDisplayOnNewLine, meLabelAlignment, mintPixelsBeforeLabel, mintPixelsBeforeControl,
                                    mintLabelWidth, mintLabelHeightLines, meHideFromLists, mstrHideFromDisplayItemExpressionString,
                                    mstrControlFormat, mstrComments)
    End Function

End Class

''' <summary>
''' Display items of a form keyed by object ID, in list order. ReadMembers builds each member
''' through NewMember.
''' </summary>
<Serializable()>
Public Class FormDisplayItemCollection
    Inherits ModelCollection(Of FormDisplayItem)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As FormDisplayItem) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As FormDisplayItem
        Return New FormDisplayItem(rzSO)
    End Function

    Public Function Find(ByVal rstrObjectID As String) As FormDisplayItem
        Return Me.Item(rstrObjectID)
    End Function

    ''' <summary>The display items placed in one section that meet the criteria, in order.</summary>
    Public Function GetSubset_InSection(ByVal rstrSectionID As String, ByVal reCriteria As eFDIFilterCriteria) As FormDisplayItemCollection
        Dim lzSubset As New FormDisplayItemCollection
        For Each lzItem As FormDisplayItem In mzList
            ' Section IDs are compared ignoring case, and items in other sections are skipped
            ' before the criteria test.
            If Not String.Equals(lzItem.SectionID, rstrSectionID, StringComparison.OrdinalIgnoreCase) Then Continue For
            ' ShownInLists drops only items whose HideFromLists is Yes; No and Inherit stay, and
            ' order is preserved.
            If reCriteria = eFDIFilterCriteria.All OrElse lzItem.HideFromLists <> FormDisplayItem.InheritableBoolean.Yes Then lzSubset.Add(lzItem)
        Next
        Return lzSubset
    End Function

    ''' <summary>The valid link keys shown by the valid-link display items.</summary>
    Public Function GetValidLinkKeys() As KeyList
        Dim lzKeys As New KeyList
        For Each lzItem As FormDisplayItem In mzList
            ' The object ID, VLK: prefix included, is added as the key.
            If lzItem.DisplaysAValidLink Then lzKeys.Add(lzItem.ObjectID)
        Next
        Return lzKeys
    End Function

    ''' <summary>The label of a field's display item, or the given name when the field is not shown.</summary>
    Public Function GetFieldLabelText(ByVal rstrFieldID As String, Optional ByVal rstrDefault As String = "") As String
        Dim lzItem As FormDisplayItem = Me.Item(rstrFieldID)
        ' Falls back to the given default when the lookup yields Nothing or the item's list label
        ' is empty. DisplayItemLabelText is not consulted.
        If lzItem Is Nothing OrElse lzItem.LabelText = "" Then Return rstrDefault
        Return lzItem.LabelText
    End Function

    Public Function Clone() As FormDisplayItemCollection
        Dim lzClone As New FormDisplayItemCollection
        For Each lzItem As FormDisplayItem In mzList
            ' Each display item is cloned, so the copy can be changed without touching the
            ' original items.
            lzClone.Add(lzItem.Clone)
        Next
        Return lzClone
    End Function

End Class
