' Declares the HelpTextFile enumeration, whose members each carry a TextString attribute holding
' the key string of one help entry. Members are grouped by a name prefix, and each group's keys
' mostly use a matching prefix. Several distinct members carry the same key string, so two members
' can point at one help entry. The file declares only this enum and holds no methods or state.
Imports ZalvaRen.Cimera
Imports ZalvaRen.Controls

#Region "User Defined Enumerations"
'This enum used to reference specific help text within the help text file.
'Each member of the enum is a key within the HelpTextFile.
Public Enum HelpTextFile
    ''' <summary>
    ''' None of the members has an explicit value, so each takes its position counting up from 0,
    ''' with STA_Name as 0. Inserting, removing or reordering a member renumbers every member after
    ''' it, which matters anywhere the numeric value is stored or used as an array index.
    ''' </summary>
    <TextString("STAName")>
    STA_Name
    <TextString("STAObjectId")>
    STA_Id
    <TextString("STADescription")>
    STA_Description
    <TextString("STAIsStatic")>
    STA_IsStatic
    <TextString("STAIsChange")>
    STA_IsChange
    <TextString("STAIsFinal")>
    STA_IsFinal
    <TextString("STAIsWorkflow")>
    STA_IsWorkflow

    <TextString("LCYName")>
    LCY_Name
    <TextString("LCYObjectID")>
    LCY_Id
    <TextString("LCYDescription")>
    LCY_Description

    <TextString("LNKName")>
    LNK_Name
    <TextString("LNKObjectID")>
    LNK_Id
    <TextString("LNKDescription")>
    LNK_Description
    <TextString("LNKLinkType")>
    LNK_LinkType
    <TextString("LNKForwardText")>
    LNK_ForwardText
    <TextString("LNKBackwardText")>
    LNK_BackwardText
    <TextString("LNKFieldDefs")>
    LNK_LinkFields

    <TextString("VLKName")>
    VLK_Name
    <TextString("VLKObjectID")>
    VLK_Id
    <TextString("VLKDescription")>
    VLK_Description
    <TextString("VLKLink")>
    VLK_Link
    <TextString("VLKLinkType")>
    VLK_LinkType
    <TextString("VLKMultipleLinks")>
    VLK_MultipleLinks

    ''' <summary>
    ''' The key VLKPart1 does not follow the member's name. The next five keys (VLKVLPAccess through
    ''' VLKVLPRevisionsInherit) are repeated word for word in the child group at 72 and the
    ''' non-directional group at 85. Those three groups therefore differ only in their first key,
    ''' and the access, count, list and inherit members of different groups share keys.
    ''' </summary>
    <TextString("VLKPart1")>
    VLK_ParentTypes
    <TextString("VLKVLPAccess")>
    VLK_ParentAccessRequired
    <TextString("VLKVLPMinCount")>
    VLK_ParentMinLinks
    <TextString("VLKVLPMaxCount")>
    VLK_ParentMaxLinks
    <TextString("VLKVLPListLink")>
    VLK_ParentListLink
    <TextString("VLKVLPRevisionsInherit")>
    VLK_ParentInheritLink

    <TextString("VLKPart2")>
    VLK_ChildTypes
    <TextString("VLKVLPAccess")>
    VLK_ChildAccessRequired
    <TextString("VLKVLPMinCount")>
    VLK_ChildMinLinks
    <TextString("VLKVLPMaxCount")>
    VLK_ChildMaxLinks
    <TextString("VLKVLPListLink")>
    VLK_ChildListLink
    <TextString("VLKVLPRevisionsInherit")>
    VLK_ChildInheritLink

    <TextString("VLKNonDirectional")>
    VLK_NonDirectionalTypes
    <TextString("VLKVLPAccess")>
    VLK_NonDirectionalAccessRequired
    <TextString("VLKVLPMinCount")>
    VLK_NonDirectionalMinLinks
    <TextString("VLKVLPMaxCount")>
    VLK_NonDirectionalMaxLinks
    <TextString("VLKVLPListLink")>
    VLK_NonDirectionalListLink
    <TextString("VLKVLPRevisionsInherit")>
    VLK_NonDirectionalInheritLink

    <TextString("VLKInterTypeObjType")>
    VLK_InterTypeObjectType
    <TextString("VLKInterTypeMatchingField")>
    VLK_InterTypeMatchingField

    ''' <summary>
    ''' The groups above hold 7 STA, 3 LCY and 7 LNK members, plus 26 VLK members: 6 general, three
    ''' groups of 6, and 2 inter-type. That gives TYP_Name the value 7+3+7+26 = 43. Adding a member
    ''' anywhere above shifts this value.
    ''' </summary>
    <TextString("TYPname")>
    TYP_Name 'item 43 (0 based array)
    <TextString("TYPVersionable")>
    TYP_Versionable
    <TextString("TYPCategory")>
    TYP_Category
    <TextString("TYPObjectid")>
    TYP_Id
    <TextString("TYPDescription")>
    TYP_Description
    <TextString("TYPBaseItemType")>
    TYP_BaseItemType
    <TextString("TYPSupplementaryItemTypes")>
    TYP_SupplementalItemTypes
    <TextString("TYPLifeCycle")>
    TYP_Lifecycle
    <TextString("TYPAutoNamePrefix")>
    TYP_AutoNamePrefix
    <TextString("TYPItemColouring")>
    TYP_ItemColouring
    <TextString("TYPItemObjectSpecFormat")>
    TYP_ItemObjectSpecFormat
    <TextString("TYPCIVObjectSpecFormat")>
    TYP_VersionObjectSpecFormat
    <TextString("TYPislistallowed")>
    TYP_IsListAllowed
    <TextString("TYPIsFile")>
    TYP_IsFile
    <TextString("TYPIsChangeAgent")>
    TYP_IsChangeAgent

    <TextString("TYPUniqueness")>
    TYP_Uniqueness

    ''' <summary>
    ''' TYP_Buckets is in the TYP group, but its key carries the BKT prefix. A search of keys by the
    ''' TYP prefix would not find it.
    ''' </summary>
    <TextString("BKTBuckets")>
    TYP_Buckets


    <TextString("FLDObjectID")>
    FLD_Id
    <TextString("FLDName")>
    FLD_Name
    <TextString("FLDDefinedOn")>
    FLD_DefinedOn
    <TextString("FLDDescription")>
    FLD_Description
    <TextString("FLDFieldType")>
    FLD_FieldType
    <TextString("FLDAudit")>
    FLD_IsAudited
    <TextString("FLDAggregate")>
    FLD_AggregateField
    <TextString("FLDStoreInReportingDB")>
    FLD_StoreInReportingDb
    <TextString("FLDFDRangeLow")>
    FLD_RangeLow
    <TextString("FLDRangeHigh")>
    FLD_RangeHigh
    <TextString("FLDListValues")>
    FLD_ListValues
    <TextString("FLDTextLength")>
    FLD_MaxTextLength
    <TextString("FLDComments")>
    FLD_Comments
    ''' <summary>
    ''' FieldRule keys use the FR prefix. Each _Parent member and the plain member after it carry
    ''' the same key, as in the ReadOnly, Mandatory, validation and Comments pairs. Going from a key
    ''' string back to a member is therefore ambiguous for those pairs.
    ''' </summary>
    <TextString("FRDefaultValue")>
    FieldRule_DefaultValue
    <TextString("FRReadOnlyExpression")>
    FieldRule_ReadOnly_Parent
    <TextString("FRReadOnlyExpression")>
    FieldRule_ReadOnly
    <TextString("FRMandatoryExpression")>
    FieldRule_Mandatory_Parent
    <TextString("FRMandatoryExpression")>
    FieldRule_Mandatory
    <TextString("FRFieldColouring")>
    FieldRule_FieldColouring
    <TextString("FRSimpleValidation")>
    FieldRule_SimpleValidation_Parent
    <TextString("FRSimpleValidation")>
    FieldRule_SimpleValidation
    <TextString("FRSimpleValidationMessage")>
    FieldRule_SimpleValidationMessage_Parent
    <TextString("FRSimpleValidationMessage")>
    FieldRule_SimpleValidationMessage
    <TextString("FRCrossFieldValidation")>
    FieldRule_CrossFieldValidation_Parent
    <TextString("FRCrossFieldValidation")>
    FieldRule_CrossFieldValidation
    <TextString("FRCrossFieldValidationMessage")>
    FieldRule_CrossFieldValidationMessage_Parent
    <TextString("FRCrossFieldValidationMessage")>
    FieldRule_CrossFieldValidationMessage
    <TextString("FRConditionalValues")>
    FieldRule_ConditionalValues
    <TextString("FRComments")>
    FieldRule_Comments_Parent
    <TextString("FRComments")>
    FieldRule_Comments
    ''' <summary>
    ''' Section keys use the FS prefix and follow the same pairing: the _Parent and plain
    ''' ReadOnlyExpression, MandatoryExpression and Comments members each share one key.
    ''' </summary>
    <TextString("FSSectionID")>
    Section_Id
    <TextString("FSName")>
    Section_Name
    <TextString("FSDescription")>
    Section_Description
    <TextString("FSReadOnlyExpression")>
    Section_ReadOnlyExpression_Parent
    <TextString("FSReadOnlyExpression")>
    Section_ReadOnlyExpression
    <TextString("FSMandatoryExpression")>
    Section_MandatoryExpression_Parent
    <TextString("FSMandatoryExpression")>
    Section_MandatoryExpression
    <TextString("FSShowExpanded")>
    Section_ShowExpanded
    <TextString("FSHideFromLists")>
    Section_HideFromLists
    <TextString("FSHideFromDisplayItems")>
    Section_HideFromDisplayItem
    <TextString("FSComments")>
    Section_Comments_Parent
    <TextString("FSComments")>
    Section_Comments
    ''' <summary>
    ''' FDI_ControlFormat_CustomAction is first in the FDI group, away from the other ControlFormat
    ''' members at 255 and 257. Its numeric value is therefore lower than FDI_Id and theirs, so
    ''' sorting by value does not keep the three together.
    ''' </summary>
    <TextString("FDIControlFormat_CustomAction")>
    FDI_ControlFormat_CustomAction
    <TextString("FDIObjectID")>
    FDI_Id
    <TextString("FDILabelText")>
    FDI_LabelText
    <TextString("FDIDisplayItemLabelText")>
    FDI_DisplayItemLabelText
    <TextString("FDIHelpText")>
    FDI_HelpText
    <TextString("FDIControlHeight")>
    FDI_ControlHeightInLines
    <TextString("FDIControlWidth")>
    FDI_ControlWidthInPixels
    <TextString("FDIDisplayOnNewLine")>
    FDI_DisplayOnNewLine
    <TextString("FDILabelAlignment")>
    FDI_LabelAlignment
    <TextString("FDIPixelsBeforeLabel")>
    FDI_PixelsBeforelabel
    <TextString("FDIPixelsBeforeControl")>
    FDI_PixelsBeforeControl
    <TextString("FDILabelHeightLines")>
    FDI_LabelHeightInlines
    <TextString("FDILabelWidth")>
    FDI_LabelWidthInPixels
    <TextString("FDIHideFromLists")>
    FDI_HideFromLists
    <TextString("FDIHideFromDisplayItems")>
    FDI_HideFromDisplayItemForm
    <TextString("FDIControlFormat_ValidLink")>
    FDI_ControlFormat_ValidLink
    <TextString("FDIControlFormat_Field")>
    FDI_ControlFormat_Field
    ''' <summary>
    ''' FDI_Comments_Parent and FDI_Comments share the FDIComments key and are the last two members.
    ''' Adding new members after them is the only change that leaves every existing numeric value
    ''' unchanged.
    ''' </summary>
    <TextString("FDIComments")>
    FDI_Comments_Parent
    <TextString("FDIComments")>
    FDI_Comments
End Enum


#End Region
