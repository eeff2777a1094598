Imports ZalvaRen.Cimera.Common

''' <summary>
''' Holds the entries an item type, version or link inherits from its parents beside its own entries
''' and override records. The own collections are what gets edited and exported.
''' </summary>
Public Class FieldsAndFormItems
  Public ObjectType As ge_BasicObjectType = ge_BasicObjectType.CIObject
  Public ObjectId As String      'This will be something like TYP:xxxx, SUB:xxxx, VRS: etc.
  Public InheritedFieldDefs As New ZalvaRen.Cimera.Common.FieldDefCollection
  Public FieldDefs As New ZalvaRen.Cimera.Common.FieldDefCollection
  Public InheritedFieldRules As New ZalvaRen.Cimera.Common.FieldRuleCollection
  Public FieldRules As New ZalvaRen.Cimera.Common.FieldRuleCollection
  Public InheritedSections As New ZalvaRen.Cimera.Common.FormSectionCollection
  Public Sections As New ZalvaRen.Cimera.Common.FormSectionCollection
  Public InheritedFdis As New ZalvaRen.Cimera.Common.FormDisplayItemCollection
  Public Fdis As New ZalvaRen.Cimera.Common.FormDisplayItemCollection
  ''' <summary>
  ''' Only meant to be used by the Clone() routine
  ''' </summary>
  ''' <remarks></remarks>
  Friend Sub New(ByVal rFieldsAndFormItemsToClone As FieldsAndFormItems)
    ' Each collection is taken through Clone instead of sharing the source's collection objects.
    Me.ObjectType = rFieldsAndFormItemsToClone.ObjectType
    Me.ObjectId = rFieldsAndFormItemsToClone.ObjectId
    Me.InheritedFieldDefs = rFieldsAndFormItemsToClone.InheritedFieldDefs.Clone
    Me.InheritedFieldRules = rFieldsAndFormItemsToClone.InheritedFieldRules.Clone
    Me.InheritedSections = rFieldsAndFormItemsToClone.InheritedSections.Clone
    Me.InheritedFdis = rFieldsAndFormItemsToClone.InheritedFdis.Clone
    Me.FieldDefs = rFieldsAndFormItemsToClone.FieldDefs.Clone
    Me.FieldRules = rFieldsAndFormItemsToClone.FieldRules.Clone
    Me.Sections = rFieldsAndFormItemsToClone.Sections.Clone
    Me.Fdis = rFieldsAndFormItemsToClone.Fdis.Clone
  End Sub
  ''' <summary>
  ''' Constructor that accepts a ContainerTypeId to help determine parents and a rawChildItemType address to copy items from.
  ''' </summary>
  ''' <param name="rContainerTypeId">The TypeId of the container, or empty if working with a non-container.</param>
  ''' <param name="rSupplementalTypeIds">Other types that should be considered in determining parents.</param>
  ''' <param name="rRawChildItemType">The raw address of fields and display items defined on the parent.</param>
  ''' <param name="rVersionFields">Are the field defs Version of Item Fields</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal rContainerTypeId As String, ByVal rSupplementalTypeIds As KeyList, ByVal rRawChildItemType As ItemType, ByVal rVersionFields As Boolean)
    Me.ObjectId = rRawChildItemType.ObjectID
    If rVersionFields = True Then
      ' Version objects draw on the CIV collections of parents and child; all other item types use
      ' the CI collections.
      Me.ObjectType = ge_BasicObjectType.CIVersion
    End If
    ' Order matters. Parents are loaded first and the child second, and override checking runs
    ' last so it sees the child's own rules, sections and items. Checking earlier would add
    ' skeletons next to entries the child is about to supply.
    SetParentsNoOverrideChecking(rContainerTypeId, rSupplementalTypeIds)
    AddChildItem(rRawChildItemType)
    EnsureOverridesExistForEachParentItem()
  End Sub
  ''' <summary>
  ''' Constructor that creates a "for Edit" version of the parents and accepts a Link as the child.
  ''' </summary>
  ''' <param name="rLink"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal rLink As Link)
    Me.ObjectType = CType(ge_BasicObjectType.RelationshipType, ge_BasicObjectType)
    Me.ObjectId = rLink.ObjectID
    'If the Link is not the root LNK:$ROOT then initialize the InheritedFields with all of the Root fields, Rules, Sections and FDIs (copy from this.
    If rLink.ObjectID <> "LNK:$ROOT" Then
      ' Every link other than the root link inherits exactly the root link's entries, taken
      ' through Clone, and nothing else.
      With gzSession.Cache.Links("LNK:$ROOT")
        For Each F As FieldDef In .Fields.Clone()
          Me.InheritedFieldDefs.Add(F)
        Next
        For Each Fr As FieldRule In .FieldRules.Clone()
          Me.InheritedFieldRules.Add(Fr)
        Next
        For Each FS As FormSection In .Sections.Clone
          Me.InheritedSections.Add(FS)
        Next
        For Each FDI As FormDisplayItem In .DisplayItems.Clone
          Me.InheritedFdis.Add(FDI)
        Next
      End With
    End If
    AddChildLink(rLink)
    EnsureOverridesExistForEachParentItem()
  End Sub
  ''' <summary>
  ''' Adds the Child item (Item Type) address of child fields and display items.
  ''' </summary>
  ''' <param name="rRawChildItemType">Item Type to copy item/version items from</param>
  ''' <remarks></remarks>
  Private Sub AddChildItem(ByVal rRawChildItemType As ItemType)
    If Me.ObjectType = ge_BasicObjectType.CIVersion Then
      AddChild(rRawChildItemType.CIVFields, rRawChildItemType.CIVFieldRules, rRawChildItemType.CIVSections, rRawChildItemType.CIVDisplayItems)
    Else
      AddChild(rRawChildItemType.CIFields, rRawChildItemType.CIFieldRules, rRawChildItemType.CISections, rRawChildItemType.CIDisplayItems)
    End If
  End Sub
  ''' <summary>
  ''' Adds the Child Link's fields and display items.
  ''' </summary>
  ''' <param name="rRawChildLink"></param>
  ''' <remarks></remarks>
  Private Sub AddChildLink(ByVal rRawChildLink As Link)
    AddChild(rRawChildLink.Fields, rRawChildLink.FieldRules, rRawChildLink.Sections, rRawChildLink.DisplayItems)
  End Sub
  ''' <summary>
  ''' General method for adding a group of child fields and display items.
  ''' </summary>
  ''' <param name="rFields"></param>
  ''' <param name="rRules"></param>
  ''' <param name="rSections"></param>
  ''' <param name="rFdis"></param>
  ''' <remarks></remarks>
  Private Sub AddChild(ByVal rFields As FieldDefCollection, ByVal rRules As FieldRuleCollection, ByVal rSections As FormSectionCollection, ByVal rFdis As FormDisplayItemCollection)
    'First add the rules
    For Each R As FieldRule In rRules
      ' Rules are copied before fields so the Exists test below sees the child's own rules and
      ' only adds a skeleton for fields that have none.
      Me.FieldRules.Add(R.Clone)
    Next
    For Each fdi As FormDisplayItem In rFdis
      Me.Fdis.Add(fdi.Clone)
    Next
    For Each F As FieldDef In rFields
      Me.FieldDefs.Add(F.Clone)
      If Not Me.FieldRules.Exists(F.ID) Then
        Me.FieldRules.Add(FieldRule.NewSkeleton(F.ID))
      End If
    Next
    For Each S As FormSection In rSections
      Me.Sections.Add(S.Clone)
    Next
  End Sub
  ''' <summary>
  ''' Sets the parents for the child object.
  ''' </summary>
  ''' <param name="rContainerTypeIds"></param>
  ''' <param name="rSupplementalTypeIds"></param>
  ''' <remarks></remarks>
  Public Sub SetParents(ByVal rContainerTypeIds As String, ByVal rSupplementalTypeIds As KeyList)
    ' Replaces the inherited entries and then reconciles the child's overrides against the new
    ' parents.
    SetParentsNoOverrideChecking(rContainerTypeIds, rSupplementalTypeIds)
    EnsureOverridesExistForEachParentItem()
  End Sub
  ''' <summary>
  ''' Private method that sets up the parents without ensuring overrides exist. Meant to be called internally
  ''' only. This allows us to create parent items and then addChild before doing the override checking.
  ''' </summary>
  ''' <param name="rContainerTypeId"></param>
  ''' <param name="rSupplementalTypeIds"></param>
  ''' <remarks></remarks>
  Private Sub SetParentsNoOverrideChecking(ByVal rContainerTypeId As String, ByVal rSupplementalTypeIds As KeyList)
    Dim rTypesToInspect As New KeyList
    Dim rMergedType As ItemType
    'Add ContainerTypeIds and the SupplementalTypeIds to an array
    If rContainerTypeId = "" Then
      If Me.ObjectId <> "TYP:$ROOT" Then
        If Me.ObjectType = ge_BasicObjectType.CIVersion Then
          rTypesToInspect.Insert(0, "TYP:$VER")
        Else
          rTypesToInspect.Insert(0, "TYP:$NONVER")
        End If
      End If
    Else
      rTypesToInspect.Add(rContainerTypeId)
    End If
    rTypesToInspect.AddRange(rSupplementalTypeIds)
    rMergedType = gzSession.Cache.CITypes.BuildMergedItemType(rTypesToInspect, Nothing)
    ' When no merged type comes back, the inherited collections keep whatever they held before:
    ' empty for a new object, the previous parents' entries when called from SetParents.
    If rMergedType IsNot Nothing Then
      If Me.ObjectType = ge_BasicObjectType.CIVersion Then
        Me.InheritedFieldDefs = rMergedType.CIVFields.Clone
        Me.InheritedFieldRules = rMergedType.CIVFieldRules.Clone
        Me.InheritedSections = rMergedType.CIVSections.Clone
        Me.InheritedFdis = rMergedType.CIVDisplayItems.Clone
      Else
        Me.InheritedFieldDefs = rMergedType.CIFields.Clone
        Me.InheritedFieldRules = rMergedType.CIFieldRules.Clone
        Me.InheritedSections = rMergedType.CISections.Clone
        Me.InheritedFdis = rMergedType.CIDisplayItems.Clone
      End If
    End If
  End Sub
  ''' <summary>
  ''' Ensures that a field rule exists for each parent field. This really shouldn't happen but in case,
  ''' this will check and prevent us from getting in some odd state. This should be run after adding children.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub EnsureOverridesExistForEachParentItem()
    Dim rCombinedSections As FormSectionCollection
    For Each parentSec As FormSection In Me.InheritedSections
      If Me.Sections.Exists(parentSec.ID) Then
        ' Marking a child section that matches a parent section with -1 position values flags it
        ' as an override; the pruning loop below treats -1 with no parent match as an orphaned
        ' override and deletes it.
        Me.Sections(parentSec.ID).PreferredPosition = CType(-1, PreferredPositionEnum)
        Me.Sections(parentSec.ID).PositionNegotiation = CType(-1, PositionNegotiationEnum)
      End If
    Next
    For Each parentFdi As FormDisplayItem In Me.InheritedFdis
      If Me.Fdis.Exists(parentFdi.ObjectID) Then
        Me.Fdis(parentFdi.ObjectID).PreferredPosition = CType(-1, PreferredPositionEnum)
        Me.Fdis(parentFdi.ObjectID).PositionNegotiation = CType(-1, PositionNegotiationEnum)
      End If
    Next
    For Each parentField As FieldDef In Me.InheritedFieldDefs
      If Not Me.FieldRules.Exists(parentField.ID) Then
        Me.FieldRules.Add(FieldRule.NewOverrideSkeleton(parentField.ID))
      End If
    Next
    For Each parentSec As FormSection In Me.InheritedSections
      If Not Me.Sections.Exists(parentSec.ID) Then
        Me.Sections.Add(FormSection.NewOverrideSkeleton(parentSec.ID))
      End If
    Next
    For Each parentFdi As FormDisplayItem In Me.InheritedFdis
      If Not Me.Fdis.Exists(parentFdi.ObjectID) Then
        Me.Fdis.Add(FormDisplayItem.NewOverrideSkeleton(parentFdi.ObjectID))
      End If
    Next
    'Now we want to check for extra field rules in this object which is an override
    For iRule As Integer = Me.FieldRules.Count To 1 Step -1
      With Me.FieldRules(iRule)
        ' A rule survives only while its field is still defined by a parent or by this object;
        ' rules left behind by a changed parent set are dropped.
        If Not Me.InheritedFieldDefs.Exists(.FieldID) AndAlso Not Me.FieldDefs.Exists(.FieldID) Then
          Me.FieldRules.Remove(iRule)
        End If
      End With
    Next
    'now we want to check for extra sections in this object that are overrides
    For iSec As Integer = Me.Sections.Count To 1 Step -1
      With Me.Sections(iSec)
        If .PreferredPosition = -1 AndAlso Not Me.InheritedSections.Exists(.ID) Then
          Me.Sections.Remove(iSec)
        End If
      End With
    Next
    'Also want to remove "Move to x" commands when they reference a section in the child.
    rCombinedSections = Me.GetCombinedSections()
    For iFdi As Integer = Me.Fdis.Count To 1 Step -1
      With Me.Fdis(iFdi)
        If .PreferredPosition = -1 AndAlso Not Me.InheritedFdis.Exists(.ObjectID) Then
          Me.Fdis.Remove(iFdi)
        ' "#I" means the item keeps its inherited section. Any other section ID that no longer
        ' exists is moved to the first combined section, so the item stays on the form.
        ElseIf .SectionID <> "#I" AndAlso Not rCombinedSections.Exists(.SectionID) Then
          ' With no sections at all, a placeholder is added to both Sections and the combined
          ' list. The count is then no longer zero, so later orphaned items reuse the same
          ' placeholder instead of creating another.
          If rCombinedSections.Count = 0 Then
            'Add a temporary section to the record and reference it.
            Dim TemporarySection As New FormSection("TAB:$$TEMP", "TEMPORARY - REMOVE BEFORE SAVE", "", CType(1, FormDisplayItem.InheritableBoolean), CType(PreferredPositionEnum.isFirst, PreferredPositionEnum), CType(PositionNegotiationEnum.doNotMind, PositionNegotiationEnum), "", "", FormDisplayItem.InheritableBoolean.Inherit, "", "This section has been created as a temporary placeholder for a display item that has had its section removed. You must move the display items from this section before trying to save the Item Type")
            Me.Sections.Add(TemporarySection)
            rCombinedSections.Add(TemporarySection)
          End If
          .SectionID = rCombinedSections(1).ID
        End If
      End With
    Next
  End Sub
  Public Function GetFieldDef(ByVal rFieldId As String) As FieldDef
    ' A parent definition wins over the child's when both carry the same ID.
    If Me.InheritedFieldDefs.Exists(rFieldId) Then
      Return Me.InheritedFieldDefs(rFieldId)
    ElseIf Me.FieldDefs.Exists(rFieldId) Then
      Return Me.FieldDefs(rFieldId)
    End If
    Return Nothing
  End Function
  Public Function GetFieldDefByName(ByVal rFieldName As String) As FieldDef
    Dim rFieldFromParent As FieldDef = Me.InheritedFieldDefs.FindByName(rFieldName)
    ' Name lookup uses the same precedence: a parent field is returned before a child field of the
    ' same name.
    If rFieldFromParent Is Nothing Then
      Return Me.FieldDefs.FindByName(rFieldName)
    End If
    Return rFieldFromParent
  End Function
  ''' <summary>
  ''' Returns a field def collection combining all of the item fields.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetCombinedFieldDefs() As FieldDefCollection
    Dim rCombo As New FieldDefCollection
    ' Parent fields come first, then the child's own. Nothing here checks for an ID present in
    ' both.
    For Each F As FieldDef In Me.InheritedFieldDefs
      rCombo.Add(F)
    Next
    For Each F As FieldDef In Me.FieldDefs
      rCombo.Add(F)
    Next
    Return rCombo
  End Function
  ''' <summary>
  ''' Returns a section collection that combines the parent and child sections
  ''' </summary>
  ''' <returns>FormSectionCollection</returns>
  ''' <remarks></remarks>
  Public Function GetCombinedSections() As FormSectionCollection
    Dim rCombo As New FormSectionCollection
    For Each S As FormSection In Me.InheritedSections
      If Me.Sections.Exists(S.ID) Then
        ' A parent section with a child override is shown as one merged section. Child-only
        ' sections follow the parent sections, so parent order is kept.
        rCombo.Add(New FormSection(S, Me.Sections(S.ID)))
      Else
        rCombo.Add(S)
      End If
    Next
    For Each S As FormSection In Me.Sections
      If Not rCombo.Exists(S.ID) Then
        rCombo.Add(S)
      End If
    Next
    Return rCombo
  End Function
  ''' <summary>
  ''' This is meant to be used by the PMAN routine when exporting
  ''' a Item Type definition. Copies the distinct item fields,rules, sections and fdis to provided collections.
  ''' </summary>
  ''' <param name="rFields"></param>
  ''' <param name="rRules"></param>
  ''' <param name="rSections"></param>
  ''' <param name="rFdis"></param>
  ''' <remarks></remarks>
  Public Sub ExportFieldsAndFormItems(ByVal rFields As FieldDefCollection, ByVal rRules As FieldRuleCollection, ByVal rSections As FormSectionCollection, ByVal rFdis As ZalvaRen.Cimera.Common.FormDisplayItemCollection)
    ' Target collections are emptied first and then filled with this object's own entries, added
    ' without Clone.
    rFields.RemoveAll()
    For Each F As FieldDef In Me.FieldDefs
      rFields.Add(F)
    Next
    rRules.RemoveAll()
    For Each R As FieldRule In Me.FieldRules
      'Check to make sure it's not an override with nothing in it.
      If Not Me.InheritedFieldRules.Exists(R.FieldID) OrElse Not R.Equals(FieldRule.NewOverrideSkeleton(R.FieldID)) Then
        rRules.Add(R)
      End If
    Next
    rSections.RemoveAll()
    For Each S As FormSection In Me.Sections
      'Check to make sure it's not an override with nothing in it.
      If Not Me.InheritedSections.Exists(S.ID) OrElse Not S.Equals(FormSection.NewOverrideSkeleton(S.ID)) Then
        rSections.Add(S)
      End If
    Next
    rFdis.RemoveAll()
    For Each F As FormDisplayItem In Me.Fdis
      'Check to make sure it's not an override with nothing defined or nothing not common to the parent.
      If Not Me.InheritedFdis.Exists(F.ObjectID) OrElse Not IsFdiAnEmptyOverride(F) Then
        rFdis.Add(F)
      End If
    Next
  End Sub
  ''' <summary>
  ''' Determines if this FDI is empty and is an override
  ''' </summary>
  ''' <param name="rFdi"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsFdiAnEmptyOverride(ByVal rFdi As FormDisplayItem) As Boolean
    ' -1, "#I" and "" are the unset values. Any property holding something else makes the override
    ' non-empty.
    If rFdi.ControlHeight <> -1 Then
      Return False
    ElseIf rFdi.ControlWidth <> -1 Then
      Return False
    ElseIf rFdi.LabelText <> "#I" Then
      Return False
    ElseIf rFdi.DisplayItemLabelText <> "#I" Then
      Return False
    ElseIf rFdi.HelpText <> "#I" Then
      Return False
    ElseIf rFdi.DisplayOnNewLine <> -1 Then
      Return False
    ElseIf rFdi.LabelAlignment <> -1 Then
      Return False
    ElseIf rFdi.PixelsBeforeLabel <> -1 Then
      Return False
    ElseIf rFdi.PixelsBeforeControl <> -1 Then
      Return False
    ElseIf rFdi.LabelWidth <> -1 Then
      Return False
    ElseIf rFdi.SectionID <> "#I" Then
      Return False
    ElseIf rFdi.HideFromLists <> -1 Then
      Return False
    ElseIf rFdi.HideFromDisplayItemExpressionString <> "" Then
      Return False
    ElseIf rFdi.ControlFormat <> "#I" Then
      Return False
    ElseIf rFdi.Comments <> "" Then
      Return False
    End If
    Return True
  End Function

End Class
