''' <summary>
''' The item types of the cache, kept twice: raw (as defined and stored) and built (with everything
''' each type inherits from its ancestors). A type added or changed is marked pending together with
''' its descendants; BuildAllPending rebuilds them, parents first. Item(ID) gives the built type.
''' </summary>
<Serializable()>
Public Class ItemTypes
    Implements IEnumerable

    <Flags()>
    Public Enum ItemTypeCategoryFlags
        Root = 1
        Container = 2
        Supplemental = 4
        Creatable = 8
        Versioned = 16
        Unversioned = 32
        AllCategories = Root Or Container Or Supplemental Or Creatable
        eitfCIType = Creatable : eitfCIActivityType = Creatable
        Abstract = Supplemental : CustomerSpecific = Supplemental : SystemAndCustomerSpecific = Supplemental
        ClassDesign = Root Or Container
    End Enum

    Public Enum eRawOrBuilt
        eRaw
        eBuilt
    End Enum

    Private mzRaw As New ItemTypeCollection
    Private mzBuilt As New ItemTypeCollection
    Private mzPending As New KeyList

#Region " Accessors "
    Public ReadOnly Property RawItemTypes() As ItemTypeCollection
        Get
            Return mzRaw
        End Get
    End Property

    Public ReadOnly Property BuiltItemTypes() As ItemTypeCollection
        Get
            BuildAllPending()
            Return mzBuilt
        End Get
    End Property

    ''' <summary>The built type, or Nothing when no such type is held.</summary>
    Default Public ReadOnly Property Item(ByVal rstrObjectID As String) As ItemType
        Get
            If mzPending.Contains(rstrObjectID) Then BuildAllPending()
            Return mzBuilt.Item(rstrObjectID)
        End Get
    End Property

    ''' <summary>The built type at a 1-based position.</summary>
    Default Public ReadOnly Property Item(ByVal rintIndex As Int32) As ItemType
        Get
            Return BuiltItemTypes.Item(rintIndex)
        End Get
    End Property

    ''' <summary>The type as defined and stored (raw), without what it inherits; Item gives the built type.</summary>
    Public Function GetTypeDef(ByVal rstrObjectID As String) As ItemType
        Return mzRaw.Item(rstrObjectID)
    End Function

    Public Function GetTypeDef(ByVal rintIndex As Int32) As ItemType
        Return mzRaw.Item(rintIndex)
    End Function

    Public Function Exists(ByVal rstrObjectID As String) As Boolean
        Return mzRaw.Exists(rstrObjectID)
    End Function

    Public ReadOnly Property Count() As Int32
        Get
            Return mzRaw.Count
        End Get
    End Property

    Public ReadOnly Property KeyList() As KeyList
        Get
            Return mzRaw.KeyList
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return BuiltItemTypes.GetEnumerator
    End Function
#End Region

#Region " Changes "
    ''' <summary>Adds or replaces a raw type; it and its descendants are rebuilt on BuildAllPending.</summary>
    Public Sub Add(ByVal rzRawItemType As ItemType)
        mzRaw.Add(rzRawItemType)
        For Each lstrID As String In GetDescendents(rzRawItemType.ObjectID)
            mzPending.AddIfNotPresent(lstrID)
        Next
    End Sub

    Public Sub Remove(ByVal rstrObjectID As String)
        Dim lzDescendents As KeyList = GetDescendentsExclusive(rstrObjectID)
        mzRaw.RemoveIfExists(rstrObjectID)
        mzBuilt.RemoveIfExists(rstrObjectID)
        mzPending.RemoveIfPresent(rstrObjectID)
        For Each lstrID As String In lzDescendents
            mzPending.AddIfNotPresent(lstrID)
        Next
    End Sub

    ''' <summary>Builds every pending type, each after its parents.</summary>
    Public Sub BuildAllPending()
        Dim lzBuilding As New KeyList
        While mzPending.Count > 0
            Build(mzPending(0), lzBuilding)
        End While
    End Sub

    Private Function Build(ByVal rstrObjectID As String, ByVal rzBuilding As KeyList) As ItemType
        If Not mzPending.Contains(rstrObjectID) Then Return mzBuilt.Item(rstrObjectID)
        If rzBuilding.Contains(rstrObjectID) Then Throw New InvalidOperationException("Item type " & rstrObjectID & " inherits from itself.")
        rzBuilding.Add(rstrObjectID)
        Dim lzRaw As ItemType = mzRaw.Item(rstrObjectID)
        If lzRaw IsNot Nothing Then
            Dim lzMergedParent As ItemType = Nothing
            For Each lstrParentID As String In lzRaw.ParentTypeObjectIDs
                If mzRaw.Exists(lstrParentID) Then
                    Dim lzParent As ItemType = Build(lstrParentID, rzBuilding)
                    lzMergedParent = If(lzMergedParent Is Nothing, lzParent, New ItemType(lzMergedParent, lzParent))
                End If
            Next
            mzBuilt.Add(New ItemType(lzMergedParent, lzRaw))
        End If
        rzBuilding.Remove(rstrObjectID)
        mzPending.Remove(rstrObjectID)
        Return mzBuilt.Item(rstrObjectID)
    End Function

    ''' <summary>
    ''' One type holding what the given built types define together, merged in order (later types
    ''' add to and override earlier ones). Nothing when none of the IDs is held.
    ''' </summary>
    Public Function BuildMergedItemType(ByVal rzItemTypeIDs As KeyList, ByVal rzCache As CacheBase) As ItemType
        Dim lzMerged As ItemType = Nothing
        For Each lstrID As String In rzItemTypeIDs
            Dim lzType As ItemType = Me.Item(lstrID)
            If lzType IsNot Nothing Then lzMerged = If(lzMerged Is Nothing, New ItemType(Nothing, lzType), New ItemType(lzMerged, lzType))
        Next
        Return lzMerged
    End Function
#End Region

#Region " Hierarchy "
    ''' <summary>The type itself and every type it inherits from, nearest first.</summary>
    Public Function GetAncestors(ByVal rstrObjectID As String) As KeyList
        Dim lzResult As New KeyList
        AddAncestors(rstrObjectID, lzResult)
        Return lzResult
    End Function

    Public Function GetAncestors(ByVal rzObjectIDs As KeyList) As KeyList
        Dim lzResult As New KeyList
        For Each lstrID As String In rzObjectIDs
            AddAncestors(lstrID, lzResult)
        Next
        Return lzResult
    End Function

    Private Sub AddAncestors(ByVal rstrObjectID As String, ByVal rzResult As KeyList)
        If rzResult.Contains(rstrObjectID) Then Return
        rzResult.Add(rstrObjectID)
        Dim lzRaw As ItemType = mzRaw.Item(rstrObjectID)
        If lzRaw Is Nothing Then Return
        For Each lstrParentID As String In lzRaw.ParentTypeObjectIDs
            If mzRaw.Exists(lstrParentID) Then AddAncestors(lstrParentID, rzResult)
        Next
    End Sub

    Public Function GetAncestorsExclusive(ByVal rstrObjectID As String) As KeyList
        Dim lzResult As KeyList = GetAncestors(rstrObjectID)
        lzResult.Remove(rstrObjectID)
        Return lzResult
    End Function

    ''' <summary>The type itself and every type that inherits from it.</summary>
    Public Function GetDescendents(ByVal rstrObjectID As String) As KeyList
        Dim lzResult As New KeyList
        lzResult.Add(rstrObjectID)
        For Each lzType As ItemType In mzRaw
            If lzType.ObjectID <> rstrObjectID AndAlso GetAncestors(lzType.ObjectID).Contains(rstrObjectID) Then lzResult.Add(lzType.ObjectID)
        Next
        Return lzResult
    End Function

    ''' <summary>The types and every type that inherits from one of them.</summary>
    Public Function GetDescendents(ByVal rzObjectIDs As KeyList) As KeyList
        Dim lzResult As New KeyList
        For Each lstrID As String In rzObjectIDs
            lzResult.AddIfNotPresent(GetDescendents(lstrID))
        Next
        Return lzResult
    End Function

    Public Function GetDescendentsExclusive(ByVal rstrObjectID As String) As KeyList
        Dim lzResult As KeyList = GetDescendents(rstrObjectID)
        lzResult.Remove(rstrObjectID)
        Return lzResult
    End Function

    ''' <summary>True for the root and the types whose container chain leads to it (not the supplemental types).</summary>
    Public Function IsRootInheritor(ByVal rstrObjectID As String) As Boolean
        Dim lzType As ItemType = mzRaw.Item(rstrObjectID)
        Return lzType IsNot Nothing AndAlso (lzType.IsRoot OrElse lzType.ContainerTypeObjId <> "")
    End Function
#End Region

#Region " Selections "
    Public Function GetItemTypesFromItemTypeIDs(ByVal rzItemTypeIDs As KeyList, ByVal reRawOrBuilt As eRawOrBuilt) As ItemTypeCollection
        Dim lzResult As New ItemTypeCollection
        For Each lstrID As String In rzItemTypeIDs
            Dim lzType As ItemType = If(reRawOrBuilt = eRawOrBuilt.eRaw, mzRaw.Item(lstrID), Me.Item(lstrID))
            If lzType IsNot Nothing Then lzResult.Add(lzType)
        Next
        Return lzResult
    End Function

    ''' <summary>
    ''' The built types whose category is among the flags (and, when Versioned or Unversioned is
    ''' given, whose versioning matches), leaving out the listed IDs.
    ''' </summary>
    Public Function GetItemTypesByCategory(ByVal reFlags As ItemTypeCategoryFlags, ByVal rzExcludedIDs As KeyList, ByVal rzCache As CacheBase) As ItemTypeCollection
        Dim lzResult As New ItemTypeCollection
        Dim lblnVersionFilter As Boolean = (reFlags And (ItemTypeCategoryFlags.Versioned Or ItemTypeCategoryFlags.Unversioned)) <> 0
        For Each lzType As ItemType In BuiltItemTypes
            If rzExcludedIDs IsNot Nothing AndAlso rzExcludedIDs.Contains(lzType.ObjectID) Then Continue For
            If (reFlags And GetCategoryFlag(lzType.Category)) = 0 Then Continue For
            If lblnVersionFilter Then
                Dim leVersioning As ItemTypeCategoryFlags = If(lzType.IsVersionable, ItemTypeCategoryFlags.Versioned, ItemTypeCategoryFlags.Unversioned)
                If (reFlags And leVersioning) = 0 Then Continue For
            End If
            lzResult.Add(lzType)
        Next
        Return lzResult
    End Function

    Private Shared Function GetCategoryFlag(ByVal reCategory As ItemType.CategoryType) As ItemTypeCategoryFlags
        Select Case reCategory
            Case ItemType.CategoryType.Root : Return ItemTypeCategoryFlags.Root
            Case ItemType.CategoryType.Container : Return ItemTypeCategoryFlags.Container
            Case ItemType.CategoryType.Supplemental : Return ItemTypeCategoryFlags.Supplemental
        End Select
        Return ItemTypeCategoryFlags.Creatable
    End Function

    Public Function GetCategory(ByVal rstrObjectID As String) As ItemType.CategoryType
        Return mzRaw.Item(rstrObjectID).Category
    End Function

    ''' <summary>The type/valid-link pairs of every built type whose display item sets the option.</summary>
    Public Function GetTYP_VLK_Pairs_WithControlFormatSetting(ByVal reSide As ge_BasicObjectType, ByVal reOption As FormDisplayItem.ControlFormatSettings_ValidLink) As KeyList
        Dim lzPairs As New KeyList
        For Each lzType As ItemType In BuiltItemTypes
            lzPairs.AddRange(lzType.GetTYP_VLK_Pairs_WithControlFormatSetting(reSide, reOption))
        Next
        Return lzPairs
    End Function

    Public Function GetItemTypesUsingLifeCycle(ByVal rstrLifeCycleObjectID As String) As ItemTypeCollection
        Dim lzResult As New ItemTypeCollection
        For Each lzType As ItemType In BuiltItemTypes
            If lzType.LifeCycleObjectId = rstrLifeCycleObjectID Then lzResult.Add(lzType)
        Next
        Return lzResult
    End Function

    ''' <summary>The raw type that defines an item field, or Nothing.</summary>
    Public Function GetItemTypeUsingFieldDefId(ByVal rstrFieldID As String) As ItemType
        Return GetItemTypeUsingFieldDefId(rstrFieldID, Nothing)
    End Function

    ''' <summary>The raw type that defines a version field, or Nothing.</summary>
    Public Function GetItemTypeVersionUsingFieldDefId(ByVal rstrFieldID As String) As ItemType
        Return GetItemTypeVersionUsingFieldDefId(rstrFieldID, Nothing)
    End Function

    Public Function GetItemTypeUsingSectionId(ByVal rstrSectionID As String) As ItemType
        Return GetItemTypeUsingSectionId(rstrSectionID, Nothing)
    End Function

    Public Function GetItemTypeVersionUsingSectionId(ByVal rstrSectionID As String) As ItemType
        Return GetItemTypeVersionUsingSectionId(rstrSectionID, Nothing)
    End Function

    Public Function GetItemTypeNames(ByVal rzItemTypeIDs As KeyList) As KeyList
        Dim lzNames As New KeyList
        For Each lstrID As String In rzItemTypeIDs
            lzNames.Add(If(mzRaw.Exists(lstrID), mzRaw.Item(lstrID).Name, lstrID))
        Next
        Return lzNames
    End Function
#End Region

#Region " Validation "
    ''' <summary>
    ''' Checks the listed item types against the cache: each type's own checks, then for item and
    ''' version side that every display item shows a field or valid link the built type has and
    ''' sits in one of its sections, and that every rule's expressions are sound.
    ''' </summary>
    Public Shared Sub CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByVal rzItemTypes As ItemTypes, ByVal rzItemTypeIDs As KeyList, ByRef rzErr As ErrorInfo)
        Using lzEvaluator As New ExpressionEvaluator(Nothing, rzUser)
            For Each lstrID As String In rzItemTypeIDs
                Dim lzRaw As ItemType = rzItemTypes.RawItemTypes(lstrID)
                If lzRaw Is Nothing Then Continue For
                lzRaw.CacheValidation(rzCache, rzUser, rzErr)
                Dim lzBuilt As ItemType = rzItemTypes(lstrID)
                ValidateSide(rzCache, lzBuilt, "Item", lzBuilt.CIFields, lzBuilt.CIFieldRules, lzBuilt.CISections, lzBuilt.CIDisplayItems, lzEvaluator, rzErr)
                ValidateSide(rzCache, lzBuilt, "Version", lzBuilt.CIVFields, lzBuilt.CIVFieldRules, lzBuilt.CIVSections, lzBuilt.CIVDisplayItems, lzEvaluator, rzErr)
            Next
        End Using
    End Sub

    Private Shared Sub ValidateSide(ByVal rzCache As CacheBase, ByVal rzType As ItemType, ByVal rstrSide As String, ByVal rzFields As FieldDefCollection,
                                    ByVal rzRules As FieldRuleCollection, ByVal rzSections As FormSectionCollection, ByVal rzItems As FormDisplayItemCollection,
                                    ByVal rzEvaluator As ExpressionEvaluator, ByRef rzErr As ErrorInfo)
        Dim lstrWhere As String = "Item type '" & rzType.Name & "' (" & rstrSide & "): "
        For Each lzItem As FormDisplayItem In rzItems
            If lzItem.DisplaysAField AndAlso Not rzFields.Exists(lzItem.ObjectID) Then rzErr.AddError(ModelError(lstrWhere & "display item " & lzItem.ObjectID & " shows a field the type does not have."))
            If lzItem.DisplaysAValidLink AndAlso rzCache IsNot Nothing AndAlso Not rzCache.ValidLinks.Exists(ValidLink.ExtractIDfromValidLinkKey(lzItem.ObjectID)) Then rzErr.AddError(ModelError(lstrWhere & "display item " & lzItem.ObjectID & " shows a valid link that does not exist."))
            If lzItem.SectionID <> FieldRule.INHERIT AndAlso Not rzSections.Exists(lzItem.SectionID) Then rzErr.AddError(ModelError(lstrWhere & "display item " & lzItem.ObjectID & " is in section " & lzItem.SectionID & ", which does not exist."))
        Next
        For Each lzRule As FieldRule In rzRules
            For Each lstrExpression As String In {lzRule.ReadOnlyExpressionString, lzRule.MandatoryExpressionString, lzRule.CalculationFormula, lzRule.CrossFieldValidation}
                If lstrExpression = FieldRule.INHERIT Then Continue For
                Dim lstrMsg As String = rzEvaluator.Validate(lstrExpression, rzFields)
                If lstrMsg <> "" Then rzErr.AddError(ModelError(lstrWhere & "rule of " & lzRule.FieldID & ": " & lstrMsg))
            Next
        Next
    End Sub

    Private Shared Function ModelError(ByVal rstrText As String) As CimeraError
        Return New CimeraError("CIM202E", rstrText, "", RC_ERROR, 0)
    End Function
#End Region

#Region " Merging (used by ItemType and Link inheritance) "
    ''' <summary>Parent fields first, then the child's fields the parent does not define.</summary>
    Public Shared Function MergeFields(ByVal rzParent As FieldDefCollection, ByVal rzChild As FieldDefCollection) As FieldDefCollection
        Dim lzResult As FieldDefCollection = rzParent.Clone
        For Each lzField As FieldDef In rzChild
            If Not lzResult.Exists(lzField.ID) Then lzResult.Add(lzField.Clone)
        Next
        Return lzResult
    End Function

    ''' <summary>Parent rules, each merged with the child's override where there is one; then the child's own rules, where "#I" inherits the plain field's empty setting.</summary>
    Public Shared Function MergeRules(ByVal rzParent As FieldRuleCollection, ByVal rzChild As FieldRuleCollection) As FieldRuleCollection
        Dim lzResult As New FieldRuleCollection
        For Each lzRule As FieldRule In rzParent
            lzResult.Add(If(rzChild.Exists(lzRule.FieldID), New FieldRule(lzRule, rzChild(lzRule.FieldID)), lzRule.Clone))
        Next
        For Each lzRule As FieldRule In rzChild
            If Not lzResult.Exists(lzRule.FieldID) Then lzResult.Add(New FieldRule(FieldRule.NewSkeleton(lzRule.FieldID), lzRule))
        Next
        Return lzResult
    End Function

    Public Shared Function MergeSections(ByVal rzParent As FormSectionCollection, ByVal rzChild As FormSectionCollection) As FormSectionCollection
        Dim lzResult As New FormSectionCollection
        For Each lzSection As FormSection In rzParent
            lzResult.Add(If(rzChild.Exists(lzSection.ID), New FormSection(lzSection, rzChild(lzSection.ID)), lzSection.Clone))
        Next
        For Each lzSection As FormSection In rzChild
            If Not lzResult.Exists(lzSection.ID) Then lzResult.Add(lzSection.Clone)
        Next
        Return InPositionOrder(lzResult, New FormSectionCollection, Function(lzSection) lzSection.PreferredPosition)
    End Function

    Public Shared Function MergeDisplayItems(ByVal rzParent As FormDisplayItemCollection, ByVal rzChild As FormDisplayItemCollection) As FormDisplayItemCollection
        Dim lzResult As New FormDisplayItemCollection
        For Each lzItem As FormDisplayItem In rzParent
            lzResult.Add(If(rzChild.Exists(lzItem.ObjectID), New FormDisplayItem(lzItem, rzChild(lzItem.ObjectID)), lzItem.Clone))
        Next
        For Each lzItem As FormDisplayItem In rzChild
            If Not lzResult.Exists(lzItem.ObjectID) Then lzResult.Add(lzItem.Clone)
        Next
        Return InPositionOrder(lzResult, New FormDisplayItemCollection, Function(lzItem) lzItem.PreferredPosition)
    End Function

    ''' <summary>
    ''' The merged members in the order the form layout places them: the top area, then the middle
    ''' (or no position), then the bottom; parent before child within an area.
    ''' </summary>
    Private Shared Function InPositionOrder(Of T)(ByVal rzMerged As ModelCollection(Of T), ByVal rzResult As ModelCollection(Of T), ByVal rzPosition As Func(Of T, PreferredPositionEnum)) As ModelCollection(Of T)
        For Each lzMember As T In rzMerged.ToList.OrderBy(Function(lzItem) If(rzPosition(lzItem) = PreferredPositionEnum.Top, 0, If(rzPosition(lzItem) = PreferredPositionEnum.Bottom, 2, 1)))
            rzResult.Add(lzMember)
        Next
        Return rzResult
    End Function
#End Region


    ''' <summary>The section IDs of every raw type, item side and version side apart.</summary>
    Public Class FormSectionIDs
        Public ReadOnly ItemSectionIds As New KeyList
        Public ReadOnly VersionSectionIds As New KeyList
    End Class

    ''' <summary>The raw type that defines an item field, or Nothing; types listed in rzExcludedIDs are passed over.</summary>
    Public Function GetItemTypeUsingFieldDefId(ByVal rstrFieldID As String, ByVal rzExcludedIDs As KeyList) As ItemType
        Return FirstRawType(rzExcludedIDs, Function(lzType) lzType.CIFields.Exists(rstrFieldID))
    End Function

    Public Function GetItemTypeVersionUsingFieldDefId(ByVal rstrFieldID As String, ByVal rzExcludedIDs As KeyList) As ItemType
        Return FirstRawType(rzExcludedIDs, Function(lzType) lzType.CIVFields.Exists(rstrFieldID))
    End Function

    Public Function GetItemTypeUsingSectionId(ByVal rstrSectionID As String, ByVal rzExcludedIDs As KeyList) As ItemType
        Return FirstRawType(rzExcludedIDs, Function(lzType) lzType.CISections.Exists(rstrSectionID))
    End Function

    Public Function GetItemTypeVersionUsingSectionId(ByVal rstrSectionID As String, ByVal rzExcludedIDs As KeyList) As ItemType
        Return FirstRawType(rzExcludedIDs, Function(lzType) lzType.CIVSections.Exists(rstrSectionID))
    End Function

    ''' <summary>The first raw type, not listed in rzExcludedIDs (may be Nothing), that passes the test; or Nothing.</summary>
    Private Function FirstRawType(ByVal rzExcludedIDs As KeyList, ByVal rzTest As Func(Of ItemType, Boolean)) As ItemType
        For Each lzType As ItemType In mzRaw
            If rzExcludedIDs IsNot Nothing AndAlso rzExcludedIDs.Contains(lzType.ObjectID) Then Continue For
            If rzTest(lzType) Then Return lzType
        Next
        Return Nothing
    End Function

    Public Function GetFormSections_All(ByVal rzExcludedIDs As KeyList) As FormSectionIDs
        Dim lzResult As New FormSectionIDs
        For Each lzType As ItemType In mzRaw
            If rzExcludedIDs IsNot Nothing AndAlso rzExcludedIDs.Contains(lzType.ObjectID) Then Continue For
            For Each lstrID As String In lzType.CISections.KeyList
                lzResult.ItemSectionIds.AddIfNotPresent(lstrID)
            Next
            For Each lstrID As String In lzType.CIVSections.KeyList
                lzResult.VersionSectionIds.AddIfNotPresent(lstrID)
            Next
        Next
        Return lzResult
    End Function

    ''' <summary>What the two roots hold together with the root of all types: the members every abstract type starts from.</summary>
    Public Function CreateMergedROOT_NONVER_VER() As ItemType
        Return BuildMergedItemType(New KeyList({ItemType.ROOT, ItemType.ROOT_UNVERSIONED, ItemType.ROOT_VERSIONED}), Nothing)
    End Function

    ''' <summary>
    ''' The nearest type that all the types inherit from and that is itself a root inheritor; the
    ''' root of all types when they share no nearer one.
    ''' </summary>
    Public Function GetAncestorID_Common_RootInheritor(ByVal rzItemTypeIDs As KeyList) As String
        If rzItemTypeIDs Is Nothing OrElse rzItemTypeIDs.Count = 0 Then Return ItemType.ROOT
        For Each lstrCandidate As String In GetAncestors(rzItemTypeIDs(0))
            If Not IsRootInheritor(lstrCandidate) Then Continue For
            Dim lblnShared As Boolean = True
            For Each lstrID As String In rzItemTypeIDs
                If Not GetAncestors(lstrID).Contains(lstrCandidate) Then lblnShared = False : Exit For
            Next
            If lblnShared Then Return lstrCandidate
        Next
        Return ItemType.ROOT
    End Function

End Class
