Imports System.Runtime.Serialization

''' <summary>Back and fore colour a threshold gives a field; Color.Empty leaves the control's own.</summary>
Public Class ThresholdColours

    ''' <summary>
    ''' Set once by the constructor and only read afterwards. GetColours returns one of these on
    ''' every call, with both colours Empty when no entry matches.
    ''' </summary>
    Private mzBackColour As Color
    Private mzForeColour As Color

    Public Sub New(ByVal rzBackColour As Color, ByVal rzForeColour As Color)
        mzBackColour = rzBackColour
        mzForeColour = rzForeColour
    End Sub

    Public ReadOnly Property BackColour() As Color
        Get
            Return mzBackColour
        End Get
    End Property

    Public ReadOnly Property ForeColour() As Color
        Get
            Return mzForeColour
        End Get
    End Property

End Class

''' <summary>
''' Colour thresholds of an item type, field or section: one entry a line, written
''' "condition | back colour | fore colour" (a colour is a name such as Red, "#RRGGBB" or a
''' number; the fore colour may be left out). Stored with the entries separated by a delimiter
''' character.
''' </summary>
<Serializable()>
Public Class ItemThresholds

    ''' <summary>
    ''' Holds trimmed, non-blank entry lines in the order they were added. Duplicates are kept. The
    ''' order matters because GetColours stops at the first entry whose condition holds.
    ''' </summary>
    Private mzEntries As New List(Of String)
    ''' <summary>
    ''' This is the separator that ToString writes. Within ItemType every instance is built with
    ''' this same control character, and ThresholdsUserReadable swaps it for "; " for display.
    ''' </summary>
    Private mstrDelimiter As String = ChrW(3)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The delimiter is kept even when the text is empty, so ToString later joins with it.
    ''' Splitting with StringSplitOptions.None leaves empty pieces in place, and Add drops them.
    ''' Nothing or "" gives zero entries.
    ''' </summary>
    Public Sub New(ByVal rstrThresholds As String, ByVal rstrDelimiter As String)
        mstrDelimiter = rstrDelimiter
        If Not String.IsNullOrEmpty(rstrThresholds) Then Add(rstrThresholds.Split(New String() {rstrDelimiter}, StringSplitOptions.None))
    End Sub

    ''' <summary>Adds the lines that hold anything but blanks.</summary>
    Public Sub Add(ByVal rastrLines() As String)
        ' Each line is trimmed before it is stored, and Nothing or whitespace-only lines are
        ' skipped, so Count covers only real entries. For example, {" a|Red ", "", Nothing} adds
        ' the single entry "a|Red".
        For Each lstrLine As String In rastrLines
            If lstrLine IsNot Nothing AndAlso lstrLine.Trim <> "" Then mzEntries.Add(lstrLine.Trim)
        Next
    End Sub

    Public ReadOnly Property Count() As Int32
        Get
            Return mzEntries.Count
        End Get
    End Property

    ''' <summary>Splits an entry into condition and colours; False when it is not in the entry form.</summary>
    Private Shared Function ParseEntry(ByVal rstrEntry As String, ByRef rstrCondition As String, ByRef rzBack As Color, ByRef rzFore As Color) As Boolean
        ' The split is on every '|', so a condition that itself contains '|' yields more than
        ' three parts and the entry is rejected. "x>1|Red" gives two parts, "x>1|Red|White" gives
        ' three, and "x>1" or "|Red" returns False.
        Dim lastrParts() As String = rstrEntry.Split("|"c)
        If lastrParts.Length < 2 OrElse lastrParts.Length > 3 OrElse lastrParts(0).Trim = "" Then Return False
        rstrCondition = lastrParts(0).Trim
        ' Reset first so that a two-part entry leaves the fore colour Empty. ParseColour assigns
        ' its output in every branch, so rzBack is always set once it is reached.
        rzFore = Color.Empty
        ' AndAlso stops at a bad back colour before the fore colour is read. A blank colour part,
        ' as in "x| |Blue", is accepted and means Empty.
        Return ParseColour(lastrParts(1), rzBack) AndAlso (lastrParts.Length = 2 OrElse ParseColour(lastrParts(2), rzFore))
    End Function

    Private Shared Function ParseColour(ByVal rstrText As String, ByRef rzColour As Color) As Boolean
        ' The order of tests decides how text is read: blank first, then the "#RRGGBB" form, then
        ' a decimal number, and finally a known colour name.
        Dim lstrText As String = rstrText.Trim
        Dim lint As Int32
        If lstrText = "" Then
            rzColour = Color.Empty
        ElseIf lstrText.StartsWith("#") AndAlso lstrText.Length = 7 AndAlso Int32.TryParse(lstrText.Substring(1), Globalization.NumberStyles.HexNumber, Nothing, lint) Then
            rzColour = Color.FromArgb(255, Color.FromArgb(lint))
        ElseIf Int32.TryParse(lstrText, lint) Then
            ' A decimal number is read as a whole ARGB value, so its top byte is the alpha. For
            ' example, -16777216 (&HFF000000) is opaque black.
            rzColour = Color.FromArgb(lint)
        Else
            ' Color.FromName accepts any text, so the IsKnownColor test is what turns an unknown
            ' name into a failure.
            rzColour = Color.FromName(lstrText)
            If Not rzColour.IsKnownColor Then Return False
        End If
        Return True
    End Function

    ''' <summary>Empty when every entry is in the entry form, names real colours and has a sound condition.</summary>
    Public Function ValidateThresholds(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDefs As FieldDefCollection) As String
        ' Reports only the first problem found, checking entries in stored order. With no entries
        ' the result is "".
        For Each lstrEntry As String In mzEntries
            Dim lstrCondition As String = "", lzBack As Color, lzFore As Color
            If Not ParseEntry(lstrEntry, lstrCondition, lzBack, lzFore) Then Return "'" & lstrEntry & "' is not ""condition | back colour | fore colour"" with known colours."
            ' The state placeholders are replaced with FALSE, so the evaluator checks a plain
            ' expression against the field definitions without any item data. Any non-empty
            ' message counts as a failure.
            Dim lstrMsg As String = rzEvaluator.Validate(StateFree(lstrCondition, "FALSE", "FALSE"), rzFieldDefs)
            If lstrMsg <> "" Then Return lstrMsg
        Next
        Return ""
    End Function

    Private Shared Function StateFree(ByVal rstrCondition As String, ByVal rstrReadOnly As String, ByVal rstrMandatory As String) As String
        ' The tokens are matched literally and case-insensitively, so "[$readonly$]" is replaced
        ' too. For example, "[$READONLY$] AND x>1" on a read-only field becomes "TRUE AND x>1".
        ' The callers here pass only TRUE or FALSE as replacements.
        Dim lstrResult As String = Text.RegularExpressions.Regex.Replace(rstrCondition, "\[\$READONLY\$\]", rstrReadOnly, Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return Text.RegularExpressions.Regex.Replace(lstrResult, "\[\$MANDATORY\$\]", rstrMandatory, Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The colours of the first entry whose condition holds for the item, or none. A condition may
    ''' use [$READONLY$] and [$MANDATORY$] for the state of the field.
    ''' </summary>
    Public Function GetColours(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFieldDef As FieldDef, ByVal rzFieldDefs As FieldDefCollection,
                               ByVal rzFields As FieldDataCollection, ByVal rblnReadOnlyConditional As Boolean, ByVal rblnReadOnlySecurity As Boolean,
                               ByVal rblnReadOnlyDisplay As Boolean, ByVal rblnMandatory As Boolean) As ThresholdColours
        ' The field counts as read-only for the condition when any one of the three read-only
        ' sources is set.
        Dim lstrReadOnly As String = If(rblnReadOnlyConditional OrElse rblnReadOnlySecurity OrElse rblnReadOnlyDisplay, "TRUE", "FALSE")
        ' The first match wins, so more specific conditions must be listed above general ones.
        For Each lstrEntry As String In mzEntries
            Dim lstrCondition As String = "", lzBack As Color, lzFore As Color
            ' Entries that do not parse are skipped here without a message; ValidateThresholds is
            ' where they are reported. Conditions are evaluated against the item's field data.
            If ParseEntry(lstrEntry, lstrCondition, lzBack, lzFore) AndAlso
               rzEvaluator.EvaluateBoolean(StateFree(lstrCondition, lstrReadOnly, If(rblnMandatory, "TRUE", "FALSE")), rzFields) Then
                Return New ThresholdColours(lzBack, lzFore)
            End If
        Next
        ' Both colours Empty means the control keeps its own colours.
        Return New ThresholdColours(Color.Empty, Color.Empty)
    End Function

    ''' <summary>One entry a line, as the editors show them.</summary>
    Public Function ToStringCRLF() As String
        ' Uses the editor's line form. Feeding these lines back through Add reproduces the same
        ' entries.
        Return String.Join(vbCrLf, mzEntries)
    End Function

    Public Overrides Function ToString() As String
        ' This is the stored form. Passing it to the two-argument constructor with the same
        ' delimiter gives back the same entries, because they are already trimmed and non-blank.
        Return String.Join(mstrDelimiter, mzEntries)
    End Function

End Class

''' <summary>An item type as a valid-link end sees it: the type and whether its versions are meant.</summary>
<Serializable()>
Public Class ItemTypeKey

    Private mstrItemTypeId As String
    Private mblnIsVersion As Boolean

    Public Sub New(ByVal rstrItemTypeId As String, ByVal rblnIsVersion As Boolean)
        ' A Nothing ID is stored as "", so ToString, Equals and GetHashCode never meet a null.
        mstrItemTypeId = If(rstrItemTypeId, "")
        mblnIsVersion = rblnIsVersion
    End Sub

    Public Sub New(ByVal rstrItemTypeId As String, ByVal reObjType As CIObject.CIObjectType)
        Me.New(rstrItemTypeId, reObjType = CIObject.CIObjectType.Version)
    End Sub

    ''' <summary>Reads the "TYP:x" or "TYP:x/V" form that ToString writes.</summary>
    Public Sub New(ByVal rstrKey As String)
        ' Examples: "TYP:x/V" gives ID "TYP:x" with IsVersion True, "TYP:x" gives IsVersion False,
        ' and Nothing gives "" and False.
        Me.New(If(rstrKey, "").Replace("/V", ""), If(rstrKey, "").EndsWith("/V"))
    End Sub

    Public ReadOnly Property ItemTypeId() As String
        Get
            Return mstrItemTypeId
        End Get
    End Property

    Public ReadOnly Property IsVersion() As Boolean
        Get
            Return mblnIsVersion
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' This is the inverse of the string constructor, and it is the form that equality and
        ' hashing compare.
        Return mstrItemTypeId & If(mblnIsVersion, "/V", "")
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As ItemTypeKey = TryCast(obj, ItemTypeKey)
        ' Compares the string forms ignoring case, so "typ:a/V" equals "TYP:A/V", but "TYP:A" does
        ' not equal "TYP:A/V".
        Return lzOther IsNot Nothing AndAlso String.Equals(lzOther.ToString, Me.ToString, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same string with the same case-insensitive comparer that Equals uses, so
        ' equal keys always hash alike and the type works as a dictionary key.
        Return StringComparer.OrdinalIgnoreCase.GetHashCode(Me.ToString)
    End Function


End Class

''' <summary>
''' An item type (TYP:...). The raw type holds only what is defined on it; the built type (see
''' ItemTypes) holds, beside that, everything inherited from its container and supplemental types,
''' with local overrides applied. Item (CI) and version (CIV) fields, rules, sections and display
''' items are kept apart.
''' </summary>
<Serializable()>
Public Class ItemType
    Inherits CacheObject
    Implements IComparable

    ''' <summary>
    ''' ParentTypeObjectIDs chains these constants. A type without a container goes under $VER or
    ''' $NONVER depending on IsVersionable, those two go under $ROOT, and $ROOT gets no implied
    ''' parent.
    ''' </summary>
    Public Const ROOT As String = "TYP:$ROOT"
    Public Const ROOT_VERSIONED As String = "TYP:$VER"
    Public Const ROOT_UNVERSIONED As String = "TYP:$NONVER"

    ''' <summary>
    ''' Only the values 0 to 3 are distinct; every other member is an alias of one of them. ToString
    ''' on a value may therefore return an alias name, which is why CategoryName exists.
    ''' </summary>
    Public Enum CategoryType
        Root = 0
        Container = 1
        Supplemental = 2
        Creatable = 3
        eRoot = Root : eCategoryRoot = Root
        eSubContainer = Container : eContainerState = Container : eVersion = Container
        ' The hierarchy leaves Branch types out of the nested container boxes (they have a panel of their own).
        AbstractCIType = Supplemental : Link = Supplemental : Branch = Supplemental
        eCreatable = Creatable : eCategoryCreatable = Creatable : Item = Creatable : eUserDefinedItemType = Creatable
        Core = Creatable : Common = Creatable : None = Creatable
    End Enum

    ''' <summary>Within what an item's name must be unique.</summary>
    Public Enum UniquenessLevel
        ''' <summary>
        ''' Declaration order matters: UniquenessLevel is stored as its integer in serialized slot
        ''' 14, so the numbers must stay the same.
        ''' </summary>
        None = 0
        Container = 1
        Database = 2
    End Enum

#Region " Declarations "
    Private meCategory As CategoryType
    Private mstrContainerTypeObjId As String
    ''' <summary>
    ''' Supplemental parents. ParentTypeObjectIDs puts them after the container or root, in this
    ''' list's order.
    ''' </summary>
    Private mzSupplementalTypesObjIds As New KeyList
    Private mblnIsVersionable As Boolean
    Private mblnIsListAllowed As Boolean
    Private mblnIsChangeAgent As Boolean
    Private mblnIsFile As Boolean
    ''' <summary>
    ''' In this group of settings, "" means "not set on this type", and the parent-merging
    ''' constructor then takes the parent's value instead.
    ''' </summary>
    Private mstrLifeCycleObjectId As String = ""
    Private mstrAutoGeneratedIDPrefix As String = ""
    Private mstrCIObjectSpecFormat As String = ""
    Private mstrCIVObjectSpecFormat As String = ""
    Private mstrCISortFields As String = ""
    Private mstrCIVSortFields As String = ""
    ''' <summary>
    ''' Uses the same delimiter as the serialized form, so ToString and the constructor in slot 13
    ''' round-trip.
    ''' </summary>
    Private mzThresholds As New ItemThresholds("", ChrW(3))
    ''' <summary>
    ''' New types default to name uniqueness within their container.
    ''' </summary>
    Private meUniqueness As UniquenessLevel = UniquenessLevel.Container
    Private mzReasonTypeObjectIDs As New KeyList
    Private mzReasonRules As New ReasonRules
    ''' <summary>
    ''' The item (CI) and version (CIV) definition sets are kept separately, and each one is merged
    ''' with the parent's matching set.
    ''' </summary>
    Private mzCIFields As New FieldDefCollection
    Private mzCIFieldRules As New FieldRuleCollection
    Private mzCISections As New FormSectionCollection
    Private mzCIDisplayItems As New FormDisplayItemCollection
    Private mzCIVFields As New FieldDefCollection
    Private mzCIVFieldRules As New FieldRuleCollection
    Private mzCIVSections As New FormSectionCollection
    Private mzCIVDisplayItems As New FormDisplayItemCollection
#End Region

#Region " Constructors "
    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal reCategory As CategoryType, ByVal rstrContainerTypeObjId As String, ByVal rzSupplementalTypesObjIds As KeyList,
                   ByVal rblnIsVersionable As Boolean, ByVal rstrLifeCycleObjectId As String, ByVal rintCacheUpdateLevel As Int32)
        ' The base class keeps the ID, name, description and cache update level.
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        meCategory = reCategory
        mstrContainerTypeObjId = If(rstrContainerTypeObjId, "")
        ' A Nothing list leaves the empty KeyList created by the field initializer.
        If rzSupplementalTypesObjIds IsNot Nothing Then mzSupplementalTypesObjIds = rzSupplementalTypesObjIds.Clone
        mblnIsVersionable = rblnIsVersionable
        ' List display starts allowed here; the serialized constructor reads this flag from slot 4
        ' instead.
        mblnIsListAllowed = True
        mstrLifeCycleObjectId = If(rstrLifeCycleObjectId, "")
    End Sub

    ''' <summary>A new, unsaved type of the given category under a container (the admin "create" menus).</summary>
    Public Sub New(ByVal rblnIsVersionable As Boolean, ByVal reCategory As CategoryType, ByVal rstrContainerTypeObjId As String)
        ' An empty ID and name mark the type as not yet saved, and the cache update level starts
        ' at 0.
        Me.New("", "", "", reCategory, rstrContainerTypeObjId, Nothing, rblnIsVersionable, "", 0)
    End Sub

    ''' <summary>A new, unsaved supplemental type.</summary>
    Public Sub New(ByVal rblnIsVersionable As Boolean)
        ' A supplemental type has no container, so ParentTypeObjectIDs gives it a root parent
        ' based on IsVersionable.
        Me.New(rblnIsVersionable, CategoryType.Supplemental, "")
    End Sub

    ''' <summary>
    ''' The child as it is seen with the parent's definitions inherited: the parent's fields first
    ''' and then the child's own; rules, sections and display items merged with the child's
    ''' overrides; settings the child leaves empty taken from the parent.
    ''' </summary>
    Public Sub New(ByVal rzParent As ItemType, ByVal rzChild As ItemType)
        ' Building from the child's serialized snapshot gives this instance its own collections,
        ' so the reassignments below replace this instance's collections and not the child's. The
        ' child's ID, name and category carry over as they are.
        Me.New(rzChild.SerializeObject)
        ' With no parent the result is a plain copy of the child. The category, container,
        ' supplemental list, flags and uniqueness always come from the child alone.
        If rzParent Is Nothing Then Return
        ' Each setting the child leaves "" is filled from the parent, and a non-empty child value
        ' always wins.
        If mstrLifeCycleObjectId = "" Then mstrLifeCycleObjectId = rzParent.mstrLifeCycleObjectId
        If mstrAutoGeneratedIDPrefix = "" Then mstrAutoGeneratedIDPrefix = rzParent.mstrAutoGeneratedIDPrefix
        If mstrCIObjectSpecFormat = "" Then mstrCIObjectSpecFormat = rzParent.mstrCIObjectSpecFormat
        If mstrCIVObjectSpecFormat = "" Then mstrCIVObjectSpecFormat = rzParent.mstrCIVObjectSpecFormat
        If mstrCISortFields = "" Then mstrCISortFields = rzParent.mstrCISortFields
        If mstrCIVSortFields = "" Then mstrCIVSortFields = rzParent.mstrCIVSortFields
        ' Thresholds are inherited as a block: if the child has even one entry, none of the
        ' parent's entries are added.
        If mzThresholds.Count = 0 Then mzThresholds = New ItemThresholds(rzParent.mzThresholds.ToString, ChrW(3))
        ' The parent's reason types are added after the child's, without duplicates.
        For Each lstrID As String In rzParent.mzReasonTypeObjectIDs
            mzReasonTypeObjectIDs.AddIfNotPresent(lstrID)
        Next
        ' Where the same item kind and activity appear in both, the child's rule wins.
        mzReasonRules = mzReasonRules.MergedWithParent(rzParent.mzReasonRules)
        ' The parent's collection is passed first and the child's second, which gives the
        ' parent-first field order and lets the child's definitions override.
        mzCIFields = ItemTypes.MergeFields(rzParent.mzCIFields, rzChild.mzCIFields)
        mzCIFieldRules = ItemTypes.MergeRules(rzParent.mzCIFieldRules, rzChild.mzCIFieldRules)
        mzCISections = ItemTypes.MergeSections(rzParent.mzCISections, rzChild.mzCISections)
        mzCIDisplayItems = ItemTypes.MergeDisplayItems(rzParent.mzCIDisplayItems, rzChild.mzCIDisplayItems)
        mzCIVFields = ItemTypes.MergeFields(rzParent.mzCIVFields, rzChild.mzCIVFields)
        mzCIVFieldRules = ItemTypes.MergeRules(rzParent.mzCIVFieldRules, rzChild.mzCIVFieldRules)
        mzCIVSections = ItemTypes.MergeSections(rzParent.mzCIVSections, rzChild.mzCIVSections)
        mzCIVDisplayItems = ItemTypes.MergeDisplayItems(rzParent.mzCIVDisplayItems, rzChild.mzCIVDisplayItems)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        ' Slot numbers must match the argument order in SerializeObject (0 to 24), so a new
        ' setting has to be added at both places. The category is cast with no range check.
        meCategory = CType(rzSO.GetInt(0), CategoryType)
        mstrContainerTypeObjId = rzSO.GetString(1)
        mzSupplementalTypesObjIds = New KeyList(rzSO.GetSO(2))
        mblnIsVersionable = rzSO.GetBoolean(3)
        mblnIsListAllowed = rzSO.GetBoolean(4)
        mblnIsChangeAgent = rzSO.GetBoolean(5)
        mblnIsFile = rzSO.GetBoolean(6)
        mstrLifeCycleObjectId = rzSO.GetString(7)
        mstrAutoGeneratedIDPrefix = rzSO.GetString(8)
        mstrCIObjectSpecFormat = rzSO.GetString(9)
        mstrCIVObjectSpecFormat = rzSO.GetString(10)
        mstrCISortFields = rzSO.GetString(11)
        mstrCIVSortFields = rzSO.GetString(12)
        mzThresholds = New ItemThresholds(rzSO.GetString(13), ChrW(3))
        meUniqueness = CType(rzSO.GetInt(14), UniquenessLevel)
        mzReasonTypeObjectIDs = New KeyList(rzSO.GetSO(15))
        mzCIFields = New FieldDefCollection(rzSO.GetSO(16))
        mzCIFieldRules = New FieldRuleCollection(rzSO.GetSO(17))
        mzCISections = New FormSectionCollection(rzSO.GetSO(18))
        mzCIDisplayItems = New FormDisplayItemCollection(rzSO.GetSO(19))
        mzCIVFields = New FieldDefCollection(rzSO.GetSO(20))
        mzCIVFieldRules = New FieldRuleCollection(rzSO.GetSO(21))
        mzCIVSections = New FormSectionCollection(rzSO.GetSO(22))
        mzCIVDisplayItems = New FormDisplayItemCollection(rzSO.GetSO(23))
        ' When slot 24 is null, the type keeps the empty ReasonRules created by the field
        ' initializer.
        If Not rzSO.IsNull(24) Then mzReasonRules = New ReasonRules(rzSO.GetSO(24))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Standard .NET deserialization goes through the string stored under "BASE" and then
        ' through the SerializedObject constructor above.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub
#End Region

#Region " Accessors "
    Public Property Category() As CategoryType
        Get
            Return meCategory
        End Get
        Set(ByVal value As CategoryType)
            meCategory = value
        End Set
    End Property

    ''' <summary>The category's own name (its value's ToString may give one of the aliases).</summary>
    Public ReadOnly Property CategoryName() As String
        Get
            ' The array is indexed by the integer value, which works because the four distinct
            ' values are 0 to 3 in this order. Branch (2) gives "Supplemental", and a value
            ' outside 0 to 3 throws IndexOutOfRangeException.
            Return {"Root", "Container", "Supplemental", "Creatable"}(meCategory)
        End Get
    End Property

    Public ReadOnly Property IsRoot() As Boolean
        Get
            Return meCategory = CategoryType.Root
        End Get
    End Property

    ''' <summary>Only creatable types have items of their own.</summary>
    Public ReadOnly Property IsCreatable() As Boolean
        Get
            ' The aliases Item, Core, Common and None all equal Creatable, so they count as
            ' creatable too.
            Return meCategory = CategoryType.Creatable
        End Get
    End Property

    Public Property ContainerTypeObjId() As String
        Get
            Return mstrContainerTypeObjId
        End Get
        Set(ByVal value As String)
            mstrContainerTypeObjId = value
        End Set
    End Property

    Public Property SupplementalTypesObjIds() As KeyList
        Get
            Return mzSupplementalTypesObjIds
        End Get
        Set(ByVal value As KeyList)
            mzSupplementalTypesObjIds = value
        End Set
    End Property

    ''' <summary>
    ''' The types this one inherits from, in merge order: the container (or, for a top-level type,
    ''' the versioned or unversioned root) and then the supplemental types.
    ''' </summary>
    Public ReadOnly Property ParentTypeObjectIDs() As KeyList
        Get
            ' The container comes first and the supplementals follow, skipping duplicates. For
            ' example, ID "TYP:A" with no container and IsVersionable True gives {"TYP:$VER",
            ' ...supplementals}. ROOT itself gets only its supplementals. The ID comparisons are
            ' case-sensitive.
            Dim lzParents As New KeyList
            If mstrContainerTypeObjId <> "" Then
                lzParents.Add(mstrContainerTypeObjId)
            ElseIf mstrObjectID = ROOT_VERSIONED OrElse mstrObjectID = ROOT_UNVERSIONED Then
                lzParents.Add(ROOT)
            ElseIf mstrObjectID <> ROOT Then
                lzParents.Add(If(mblnIsVersionable, ROOT_VERSIONED, ROOT_UNVERSIONED))
            End If
            For Each lstrID As String In mzSupplementalTypesObjIds
                lzParents.AddIfNotPresent(lstrID)
            Next
            Return lzParents
        End Get
    End Property

    Public Property IsVersionable() As Boolean
        Get
            Return mblnIsVersionable
        End Get
        Set(ByVal value As Boolean)
            mblnIsVersionable = value
        End Set
    End Property

    Public Property IsListAllowed() As Boolean
        Get
            Return mblnIsListAllowed
        End Get
        Set(ByVal value As Boolean)
            mblnIsListAllowed = value
        End Set
    End Property

    Public Property IsChangeAgent() As Boolean
        Get
            Return mblnIsChangeAgent
        End Get
        Set(ByVal value As Boolean)
            mblnIsChangeAgent = value
        End Set
    End Property

    Public Property IsFile() As Boolean
        Get
            Return mblnIsFile
        End Get
        Set(ByVal value As Boolean)
            mblnIsFile = value
        End Set
    End Property

    Public Property LifeCycleObjectId() As String
        Get
            Return mstrLifeCycleObjectId
        End Get
        Set(ByVal value As String)
            mstrLifeCycleObjectId = value
        End Set
    End Property

    Public Property AutoGeneratedIDPrefix() As String
        Get
            Return mstrAutoGeneratedIDPrefix
        End Get
        Set(ByVal value As String)
            mstrAutoGeneratedIDPrefix = value
        End Set
    End Property

    Public Property CIObjectSpecFormat() As String
        Get
            Return mstrCIObjectSpecFormat
        End Get
        Set(ByVal value As String)
            mstrCIObjectSpecFormat = value
        End Set
    End Property

    Public Property CIVObjectSpecFormat() As String
        Get
            Return mstrCIVObjectSpecFormat
        End Get
        Set(ByVal value As String)
            mstrCIVObjectSpecFormat = value
        End Set
    End Property

    Public Property CISortFields() As String
        Get
            Return mstrCISortFields
        End Get
        Set(ByVal value As String)
            mstrCISortFields = value
        End Set
    End Property

    Public Property CIVSortFields() As String
        Get
            Return mstrCIVSortFields
        End Get
        Set(ByVal value As String)
            mstrCIVSortFields = value
        End Set
    End Property

    Public Property Thresholds() As ItemThresholds
        Get
            Return mzThresholds
        End Get
        Set(ByVal value As ItemThresholds)
            mzThresholds = value
        End Set
    End Property

    Public Property Uniqueness() As UniquenessLevel
        Get
            Return meUniqueness
        End Get
        Set(ByVal value As UniquenessLevel)
            meUniqueness = value
        End Set
    End Property

    ''' <summary>The item types whose items may be given as the reason for a change to this type's items.</summary>
    Public Property ReasonTypeObjectIDs() As KeyList
        Get
            Return mzReasonTypeObjectIDs
        End Get
        Set(ByVal value As KeyList)
            mzReasonTypeObjectIDs = value
        End Set
    End Property

    Public ReadOnly Property ReasonRules() As ReasonRules
        Get
            Return mzReasonRules
        End Get
    End Property

    Public ReadOnly Property CIFields() As FieldDefCollection
        Get
            Return mzCIFields
        End Get
    End Property

    Public ReadOnly Property CIFieldRules() As FieldRuleCollection
        Get
            Return mzCIFieldRules
        End Get
    End Property

    Public ReadOnly Property CISections() As FormSectionCollection
        Get
            Return mzCISections
        End Get
    End Property

    Public ReadOnly Property CIDisplayItems() As FormDisplayItemCollection
        Get
            Return mzCIDisplayItems
        End Get
    End Property

    Public ReadOnly Property CIVFields() As FieldDefCollection
        Get
            Return mzCIVFields
        End Get
    End Property

    Public ReadOnly Property CIVFieldRules() As FieldRuleCollection
        Get
            Return mzCIVFieldRules
        End Get
    End Property

    Public ReadOnly Property CIVSections() As FormSectionCollection
        Get
            Return mzCIVSections
        End Get
    End Property

    Public ReadOnly Property CIVDisplayItems() As FormDisplayItemCollection
        Get
            Return mzCIVDisplayItems
        End Get
    End Property

    ''' <summary>The name of the reporting-database table for this type's items (or versions).</summary>
    Public ReadOnly Property ReportingDbTableName() As String
        Get
            ' For example, ID "TYP:Server.Rack" gives "T_Server_Rack", and the properties below
            ' give "T_Server_Rack_V", "V_Server_Rack" and "V_Server_Rack_V".
            Return "T_" & ReportingDbName()
        End Get
    End Property

    Public ReadOnly Property ReportingDbTableNameVersionable() As String
        Get
            Return "T_" & ReportingDbName() & "_V"
        End Get
    End Property

    Public ReadOnly Property ReportingDbViewName() As String
        Get
            Return "V_" & ReportingDbName()
        End Get
    End Property

    Public ReadOnly Property ReportingDbViewNameVersionable() As String
        Get
            Return "V_" & ReportingDbName() & "_V"
        End Get
    End Property

    ''' <summary>The part of the ID after "TYP:", with anything but letters and digits turned to "_".</summary>
    Private Function ReportingDbName() As String
        Dim lzSB As New Text.StringBuilder
        ' IndexOf returns -1 when there is no colon, so the whole ID is used. Char.IsLetterOrDigit
        ' also lets through non-ASCII letters and digits unchanged.
        For Each lchr As Char In mstrObjectID.Substring(mstrObjectID.IndexOf(":"c) + 1)
            lzSB.Append(If(Char.IsLetterOrDigit(lchr), lchr, "_"c))
        Next
        Return lzSB.ToString
    End Function
#End Region

#Region " Rules "
    ''' <summary>The statuses of the type's lifecycle, or none when it has no lifecycle.</summary>
    Public Function GetStatusesInLifecycle(ByVal rzCache As CacheBase) As StatusCollection
        ' A missing or unknown lifecycle gives an empty collection instead of an error;
        ' CacheValidation is where an unknown lifecycle is reported.
        If mstrLifeCycleObjectId = "" OrElse Not rzCache.LifeCycles.Exists(mstrLifeCycleObjectId) Then Return New StatusCollection
        Return rzCache.LifeCycles(mstrLifeCycleObjectId).GetAllStatuses(rzCache)
    End Function

    ''' <summary>
    ''' "TYP:x/VLK:n:F" for each valid-link display item of this (built) type, on the item side
    ''' (CIObject) or version side (CIVersion), whose control format sets the option.
    ''' </summary>
    Public Function GetTYP_VLK_Pairs_WithControlFormatSetting(ByVal reSide As ge_BasicObjectType, ByVal reOption As FormDisplayItem.ControlFormatSettings_ValidLink) As KeyList
        Dim lzPairs As New KeyList
        ' Only CIVersion selects the version-side items; every other side value reads the item
        ' side. On a raw type only its own display items are visited.
        For Each lzItem As FormDisplayItem In If(reSide = ge_BasicObjectType.CIVersion, mzCIVDisplayItems, mzCIDisplayItems)
            ' Each pair is this type's ID, "/", and the display item's ID.
            If lzItem.DisplaysAValidLink AndAlso lzItem.ControlFormatSettings_IsOptionSet(reOption) Then lzPairs.Add(mstrObjectID & "/" & lzItem.ObjectID)
        Next
        Return lzPairs
    End Function

    ''' <summary>The thresholds with the object IDs in their conditions replaced by names.</summary>
    Public Function ThresholdsUserReadable(ByVal rzCache As CacheBase) As String
        ' Item and version fields are merged so that conditions naming either kind can be
        ' resolved. The delimiter is turned into "; " so the entries read as one line.
        Return New ReferenceResolver(ItemTypes.MergeFields(mzCIFields, mzCIVFields), rzCache).ConvertToUserReadable(mzThresholds.ToString.Replace(ChrW(3), "; "))
    End Function

    ''' <summary>
    ''' Both the item and version entry points run the same check against whichever field set the
    ''' caller passes.
    ''' </summary>
    Public Shared Function ValidateItemObjectSpec(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        Return ValidateObjectSpecFormat(rstrFormat, rzFieldDefs)
    End Function

    Public Shared Function ValidateVersionObjectSpec(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        Return ValidateObjectSpecFormat(rstrFormat, rzFieldDefs)
    End Function

    ''' <summary>Every "[name]" in a spec format must name one of the fields (by name or ID).</summary>
    Private Shared Function ValidateObjectSpecFormat(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        ' Each innermost "[...]" without nested brackets is trimmed and looked up first by name
        ' and then by ID. For example, "[Name]-[ F001 ]" checks "Name" and "F001". Text outside
        ' brackets and unmatched brackets go unchecked. Nothing is treated as "".
        For Each lzMatch As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(If(rstrFormat, ""), "\[([^\[\]]*)\]")
            Dim lstrRef As String = lzMatch.Groups(1).Value.Trim
            If rzFieldDefs.FindByName(lstrRef) Is Nothing AndAlso Not rzFieldDefs.Exists(lstrRef) Then Return "'" & lstrRef & "' is not a field of this item type."
        Next
        Return ""
    End Function

    Public Shared Function ValidateItemSortFields(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        Return ValidateSortFields(rstrFormat, rzFieldDefs)
    End Function

    Public Shared Function ValidateVersionSortFields(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        Return ValidateSortFields(rstrFormat, rzFieldDefs)
    End Function

    ''' <summary>Sort fields are stored "field ID,A" or "field ID,D".</summary>
    Private Shared Function ValidateSortFields(ByVal rstrFormat As String, ByVal rzFieldDefs As FieldDefCollection) As String
        ' No sort order set is valid.
        If String.IsNullOrEmpty(rstrFormat) Then Return ""
        Dim lastrParts() As String = rstrFormat.Split(","c)
        ' There must be exactly one comma and an uppercase A or D, with no trimming, so "F001, A"
        ' fails. Unlike spec formats, the field must be given by ID.
        If lastrParts.Length <> 2 OrElse (lastrParts(1) <> "A" AndAlso lastrParts(1) <> "D") Then Return "The sort order must be 'field ID,A' or 'field ID,D'."
        If Not rzFieldDefs.Exists(lastrParts(0)) Then Return "'" & lastrParts(0) & "' is not a field of this item type."
        Return ""
    End Function

    Public Function IsNameUnique(ByVal rzCache As CacheBase) As Boolean
        ' Passes the type's own ID so that the type is not counted against itself.
        Return IsNameUnique(mstrName, mstrObjectID, rzCache)
    End Function

    ''' <summary>True when no other held itemtype (another ID) has the name.</summary>
    Public Shared Function IsNameUnique(ByVal rstrName As String, ByVal rstrObjectID As String, ByVal rzCache As CacheBase) As Boolean
        Return IsNameUniqueAmong(rstrName, rstrObjectID, rzCache.CITypes.RawItemTypes)
    End Function

    Public Overloads Shared Function ValidateObjectId(ByVal rstrObjectID As String) As String
        ' IDs are checked against the "TYP:" prefix.
        Return CacheObject.ValidateObjectId(rstrObjectID, "TYP:")
    End Function

    Public Shared Function ValidateAutoGenPrefix(ByVal rstrPrefix As String) As String
        ' A blank prefix is allowed. "SRV-01" passes, while "SRV 01" fails on the space and an
        ' 11-character prefix fails on length.
        If rstrPrefix Is Nothing OrElse rstrPrefix = "" Then Return ""
        If rstrPrefix.Length > 10 Then Return "The prefix may be at most 10 characters long."
        For Each lchr As Char In rstrPrefix
            If Not (Char.IsLetterOrDigit(lchr) OrElse lchr = "-"c OrElse lchr = "_"c OrElse lchr = "$"c) Then Return "The prefix may only hold letters, digits, '-', '_' and '$'."
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Checks that a new set of parents keeps the hierarchy sound: each parent exists and is not
    ''' the type itself or one of its descendants (which would make a loop).
    ''' </summary>
    Public Shared Sub CacheValidation_Inheritance(ByVal rzCache As CacheBase, ByVal rzParentIDs As KeyList, ByVal rstrItemTypeID As String,
                                                  ByVal rstrName As String, ByRef rzErr As ErrorInfo)
        ' A type without an ID is not saved yet and has no descendants, so only the parents'
        ' existence is checked.
        Dim lzDescendents As KeyList = If(rstrItemTypeID = "", New KeyList, rzCache.CITypes.GetDescendents(rstrItemTypeID))
        ' Every parent is checked and all of the errors are collected, instead of stopping at the
        ' first one.
        For Each lstrParentID As String In rzParentIDs
            If Not rzCache.CITypes.Exists(lstrParentID) Then
                rzErr.AddError(ValidationError("Item type '" & rstrName & "': parent " & lstrParentID & " does not exist."))
            ElseIf lzDescendents.Contains(lstrParentID) Then
                rzErr.AddError(ValidationError("Item type '" & rstrName & "' cannot inherit from " & lstrParentID & ", which inherits from it."))
            End If
        Next
    End Sub

    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        If rzCache IsNot Nothing Then
            ' Inheritance errors are gathered separately, and only a non-zero RC is added to rzErr
            ' and folded into the result with Math.Max.
            Dim lzErr As New ErrorInfo
            Dim lzParents As KeyList = mzSupplementalTypesObjIds.Clone
            ' The container is inserted first to match merge order. The implied root parents are
            ' not checked here.
            If mstrContainerTypeObjId <> "" Then lzParents.Insert(0, mstrContainerTypeObjId)
            CacheValidation_Inheritance(rzCache, lzParents, mstrObjectID, mstrName, lzErr)
            If lzErr.RC > 0 Then lintRC = Math.Max(lintRC, rzErr.AddError(lzErr))
            ' This is where an unknown lifecycle is reported, while GetStatusesInLifecycle quietly
            ' treats one as empty.
            If mstrLifeCycleObjectId <> "" AndAlso Not rzCache.LifeCycles.Exists(mstrLifeCycleObjectId) Then
                lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Item type '" & mstrName & "' uses lifecycle " & mstrLifeCycleObjectId & ", which does not exist.")))
            End If
        End If
        Return lintRC
    End Function
#End Region

    ''' <summary>Item types sort by name (the hierarchy's boxes and stacks).</summary>
    Public Function CompareTo(ByVal rzOther As Object) As Integer Implements IComparable.CompareTo
        ' Uses culture-aware, case-insensitive ordering. An argument that is not an ItemType
        ' throws InvalidCastException, and Nothing throws NullReferenceException when its Name is
        ' read.
        Return String.Compare(mstrName, CType(rzOther, ItemType).Name, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>Equal in every serialized setting (the item type editor compares its copy with the type so).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As ItemType = TryCast(obj, ItemType)
        ' Anything that is not an ItemType, including Nothing, is unequal.
        Return lzOther IsNot Nothing AndAlso Not IsChanged(lzOther)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes only the object ID (case-sensitive), so types with the same ID share a bucket
        ' even when their settings differ.
        Return mstrObjectID.GetHashCode
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' Argument order fixes the slots the SerializedObject constructor reads: the base class,
        ' then slots 0 to 24 ending with the reason rules. Thresholds are stored as their
        ' delimited string.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, meCategory, mstrContainerTypeObjId, mzSupplementalTypesObjIds,
                                    mblnIsVersionable, mblnIsListAllowed, mblnIsChangeAgent, mblnIsFile, mstrLifeCycleObjectId,
                                    mstrAutoGeneratedIDPrefix, mstrCIObjectSpecFormat, mstrCIVObjectSpecFormat, mstrCISortFields,
                                    mstrCIVSortFields, mzThresholds.ToString, meUniqueness, mzReasonTypeObjectIDs,
                                    mzCIFields, mzCIFieldRules, mzCISections, mzCIDisplayItems,
                                    mzCIVFields, mzCIVFieldRules, mzCIVSections, mzCIVDisplayItems, mzReasonRules)
    End Function

End Class

<Serializable()>
Public Class ItemTypeCollection
    Inherits ModelCollection(Of ItemType)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Members are rebuilt through NewMember.
        ReadMembers(rzSO)
    End Sub

    ''' <summary>
    ''' Members are keyed by object ID, which is what Exists and Item look up.
    ''' </summary>
    Protected Overrides Function KeyOf(ByVal rzItem As ItemType) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ItemType
        Return New ItemType(rzSO)
    End Function

    Public Function FindByName(ByVal rstrName As String) As ItemType
        Return FindFirstNamed(rstrName, Function(lzType) lzType.Name)
    End Function

    Public Function GetNames() As KeyList
        Dim lzNames As New KeyList
        ' Returns all held types in list order; names that appear more than once are repeated.
        For Each lzType As ItemType In mzList
            lzNames.Add(lzType.Name)
        Next
        Return lzNames
    End Function

    ''' <summary>The names of the listed types held here (unknown IDs are passed over).</summary>
    Public Function GetNames(ByVal rzObjectIDs As KeyList) As KeyList
        Dim lzNames As New KeyList
        For Each lstrID As String In rzObjectIDs
            ' Unknown IDs are skipped, so the result can be shorter than the input and its
            ' positions need not line up with it.
            If Exists(lstrID) Then lzNames.Add(Me.Item(lstrID).Name)
        Next
        Return lzNames
    End Function


    ''' <summary>The held types with the names, given separated by commas (unknown names are passed over).</summary>
    Public Function FindByNames(ByVal rstrNames As String) As ItemTypeCollection
        Dim lzResult As New ItemTypeCollection
        ' Each name is trimmed. A type named twice is added only once, and unknown names add
        ' nothing.
        For Each lstrName As String In New Strings(rstrNames)
            Dim lzType As ItemType = FindByName(lstrName.Trim)
            If lzType IsNot Nothing AndAlso Not lzResult.Exists(lzType.ObjectID) Then lzResult.Add(lzType)
        Next
        Return lzResult
    End Function

End Class

''' <summary>
''' Which actions on which kind of item of a type need a reason (and what the reason must hold),
''' keyed by item kind and activity type.
''' </summary>
<Serializable()>
Public Class ReasonRules
    Implements ICimeraSerializable

    ''' <summary>
    ''' The key is "item kind/activity" made from the enums' integer values, as built by KeyOf.
    ''' </summary>
    Private mzRules As New Dictionary(Of String, ReasonRule)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slots come in pairs, key at even index and rule at odd index, mirroring SerializeObject.
        For lintIndex As Int32 = 0 To rzSO.Count - 1 Step 2
            mzRules(rzSO.GetString(lintIndex)) = New ReasonRule(rzSO.GetSO(lintIndex + 1))
        Next
    End Sub

    Private Shared Function KeyOf(ByVal reObjType As CIObject.CIObjectType, ByVal reActivity As Activity.ActivityType) As String
        ' For example, item kind 1 with activity 3 gives "1/3". Stored keys are tied to these
        ' numbers, so the enums' values must stay the same.
        Return CInt(reObjType) & "/" & CInt(reActivity)
    End Function

    Public Sub Add(ByVal reObjType As CIObject.CIObjectType, ByVal reActivity As Activity.ActivityType, ByVal rzRule As ReasonRule)
        ' Replaces any rule already stored for the same kind and activity.
        mzRules(KeyOf(reObjType, reActivity)) = rzRule
    End Sub

    ''' <summary>The rule for the action on that kind of item, or Nothing when no reason is needed.</summary>
    Public Function FindRule(ByVal reObjType As CIObject.CIObjectType, ByVal reActivity As Activity.ActivityType) As ReasonRule
        Dim lzRule As ReasonRule = Nothing
        ' On a miss, lzRule keeps Nothing, which means no reason is needed.
        mzRules.TryGetValue(KeyOf(reObjType, reActivity), lzRule)
        Return lzRule
    End Function

    ''' <summary>These rules, with the parent's added for the actions these do not cover.</summary>
    Public Function MergedWithParent(ByVal rzParent As ReasonRules) As ReasonRules
        ' A serialization round trip gives the result its own dictionary, so adding to it leaves
        ' this instance untouched. The parent's ReasonRule objects are added by reference.
        Dim lzResult As New ReasonRules(Me.SerializeObject)
        For Each lzEntry As KeyValuePair(Of String, ReasonRule) In rzParent.mzRules
            ' Where both have a rule for a key, the rule of this instance wins.
            If Not lzResult.mzRules.ContainsKey(lzEntry.Key) Then lzResult.mzRules(lzEntry.Key) = lzEntry.Value
        Next
        Return lzResult
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSlots As New List(Of Object)
        ' Writes each key immediately before its rule, which is the pairing the SerializedObject
        ' constructor reads back.
        For Each lzEntry As KeyValuePair(Of String, ReasonRule) In mzRules
            lzSlots.Add(lzEntry.Key)
            lzSlots.Add(lzEntry.Value)
        Next
        Return New SerializedObject(Me.GetType.Name, Nothing, lzSlots.ToArray)
    End Function

End Class
