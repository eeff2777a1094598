' Attaches help-manual coordinates to UI elements. Each HelpTextElement member carries a
' HelpTextElement attribute with four arguments: a manual, an element id, a chapter and an element
' name. HelpTextElementAttributes numbers those four argument positions 0 to 3 in the same order.
' Every member shown points at ExternalManual.AdminGuide. Members are grouped by chapter: Status,
' Lifecycle, Link, Valid Link, Item Type, Bucket, Field, Field Rule, Section and Form Display
' Item. Several members reuse one element id, so the id alone does not separate them; such members
' differ in element name.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Members take no explicit values, so they are numbered from 0 in declaration order: STA_Name is
''' 0, STA_Id is 1 and LCY_Name is 7. Inserting or moving a member renumbers every member after it.
''' Add new members at the end, or give explicit values wherever the numbers must stay fixed.
''' </summary>
Public Enum HelpTextElement As Integer
    ''' <summary>
    ''' Status chapter, values 0 to 6. The element name is the text stored in the attribute, not the
    ''' member name: STA_IsStatic carries "Is Static".
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "STAName", "Status", "Name")>
    STA_Name

    <HelpTextElement(ExternalManual.AdminGuide, "STAObjectId", "Status", "Id")>
    STA_Id

    <HelpTextElement(ExternalManual.AdminGuide, "STADescription", "Status", "Description")>
    STA_Description

    <HelpTextElement(ExternalManual.AdminGuide, "STAIsStatic", "Status", "Is Static")>
    STA_IsStatic

    <HelpTextElement(ExternalManual.AdminGuide, "STAIsChange", "Status", "Is Change")>
    STA_IsChange

    <HelpTextElement(ExternalManual.AdminGuide, "STAIsFinal", "Status", "Is Final")>
    STA_IsFinal

    <HelpTextElement(ExternalManual.AdminGuide, "STAIsWorkflow", "Status", "Is Workflow")>
    STA_IsWorkflow

    ''' <summary>
    ''' Lifecycle chapter starts at 7. Its id element uses "LCYObjectID", while Status uses
    ''' "STAObjectId" and Item Type uses "TYPObjectid". Ids are not case-normalised here, so copy
    ''' each spelling exactly when editing.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "LCYName", "Lifecycle", "Name")>
    LCY_Name

    <HelpTextElement(ExternalManual.AdminGuide, "LCYObjectID", "Lifecycle", "Id")>
    LCY_Id

    <HelpTextElement(ExternalManual.AdminGuide, "LCYDescription", "Lifecycle", "Description")>
    LCY_Description


    ''' <summary>
    ''' Link chapter occupies values 10 to 16.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "LNKName", "Link", "Name")>
    LNK_Name

    <HelpTextElement(ExternalManual.AdminGuide, "LNKObjectID", "Link", "Id")>
    LNK_Id

    <HelpTextElement(ExternalManual.AdminGuide, "LNKDescription", "Link", "Description")>
    LNK_Description

    <HelpTextElement(ExternalManual.AdminGuide, "LNKLinkType", "Link", "Link Type")>
    LNK_LinkType

    <HelpTextElement(ExternalManual.AdminGuide, "LNKForwardText", "Link", "Forward Text")>
    LNK_ForwardText

    <HelpTextElement(ExternalManual.AdminGuide, "LNKBackwardText", "Link", "Backward Text")>
    LNK_BackwardText

    ''' <summary>
    ''' Member name, element id and element name need not agree: LNK_LinkFields uses the id
    ''' "LNKFieldDefs" and the name "Link Fields".
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "LNKFieldDefs", "Link", "Link Fields")>
    LNK_LinkFields


    ''' <summary>
    ''' Valid Link chapter begins at 17. It holds common members first, then a parent block, a child
    ''' block, a non-directional block and two inter-type members.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKName", "Valid Link", "Name")>
    VLK_Name

    <HelpTextElement(ExternalManual.AdminGuide, "VLKObjectID", "Valid Link", "Id")>
    VLK_Id

    <HelpTextElement(ExternalManual.AdminGuide, "VLKDescription", "Valid Link", "Description")>
    VLK_Description

    <HelpTextElement(ExternalManual.AdminGuide, "VLKLink", "Valid Link", "Link")>
    VLK_Link

    <HelpTextElement(ExternalManual.AdminGuide, "VLKLinkType", "Valid Link", "LinkType")>
    VLK_LinkType

    <HelpTextElement(ExternalManual.AdminGuide, "VLKMultipleLinks", "Valid Link", "MultipleLinks")>
    VLK_MultipleLinks

    ''' <summary>
    ''' The parent and child type header members use the ids "VLKPart1" and "VLKPart2" rather than
    ''' ids built from the member name.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKPart1", "Valid Link", "ParentTypes")>
    VLK_ParentTypes

    ''' <summary>
    ''' This member's id carries the VLKVLP prefix shared by the per-direction settings below, yet
    ''' the member itself is not repeated per direction.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPValidLinkTypes", "Valid Link", "Parent/Child Item Types")>
    VLK_ParentChildItemTypes

    ''' <summary>
    ''' Each of the six per-direction settings reuses one id across the parent, child and
    ''' non-directional blocks. VLK_ParentAccessRequired, VLK_ChildAccessRequired and
    ''' VLK_NonDirectionalAccessRequired all carry "VLKVLPAccess" and differ only in element name.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPAccess", "Valid Link", "ParentAccessRequired")>
    VLK_ParentAccessRequired

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMinCount", "Valid Link", "ParentMinLinks")>
    VLK_ParentMinLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMaxCount", "Valid Link", "ParentMaxLinks")>
    VLK_ParentMaxLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPListLink", "Valid Link", "ParentListLink")>
    VLK_ParentListLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPRevisionsInherit", "Valid Link", "ParentInheritLink")>
    VLK_ParentInheritLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPCopyOnClone", "Valid Link", "ParentCopyOnClone")>
    VLK_ParentCopyOnClone


    ''' <summary>
    ''' The child block mirrors the parent block in the same setting order, so its ids line up one
    ''' to one with those above.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKPart2", "Valid Link", "ChildTypes")>
    VLK_ChildTypes

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPAccess", "Valid Link", "ChildAccessRequired")>
    VLK_ChildAccessRequired

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMinCount", "Valid Link", "ChildMinLinks")>
    VLK_ChildMinLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMaxCount", "Valid Link", "ChildMaxLinks")>
    VLK_ChildMaxLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPListLink", "Valid Link", "ChildListLink")>
    VLK_ChildListLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPRevisionsInherit", "Valid Link", "ChildInheritLink")>
    VLK_ChildInheritLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPCopyOnClone", "Valid Link", "ChildCopyOnClone")>
    VLK_ChildCopyOnClone


    ''' <summary>
    ''' The non-directional block has no types header member. It starts directly with the access
    ''' setting and repeats the same six ids.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPAccess", "Valid Link", "NonDirectionalAccessRequired")>
    VLK_NonDirectionalAccessRequired

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMinCount", "Valid Link", "NonDirectionalMinLinks")>
    VLK_NonDirectionalMinLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPMaxCount", "Valid Link", "NonDirectionalMaxLinks")>
    VLK_NonDirectionalMaxLinks

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPListLink", "Valid Link", "NonDirectionalListLink")>
    VLK_NonDirectionalListLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPRevisionsInherit", "Valid Link", "NonDirectionalInheritLink")>
    VLK_NonDirectionalInheritLink

    <HelpTextElement(ExternalManual.AdminGuide, "VLKVLPCopyOnClone", "Valid Link", "NonDirectionalCopyOnClone")>
    VLK_NonDirectionalCopyOnClone

    ''' <summary>
    ''' The two inter-type members close the Valid Link chapter, and each has its own id.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "VLKInterTypeObjType", "Valid Link", "InterTypeObjectType")>
    VLK_InterTypeObjectType

    <HelpTextElement(ExternalManual.AdminGuide, "VLKInterTypeMatchingField", "Valid Link", "InterTypeMatchingField")>
    VLK_InterTypeMatchingField

    ''' <summary>
    ''' Item Type chapter. Some ids keep lower-case spellings such as "TYPname" and
    ''' "TYPislistallowed"; keep them exactly as written.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "TYPname", "Item Type", "Name")>
    TYP_Name

    <HelpTextElement(ExternalManual.AdminGuide, "TYPVersionable", "Item Type", "Versionable")>
    TYP_Versionable

    <HelpTextElement(ExternalManual.AdminGuide, "TYPCategoryType", "Item Type", "CategoryType")>
    TYP_CategoryType

    <HelpTextElement(ExternalManual.AdminGuide, "TYPObjectid", "Item Type", "Id")>
    TYP_Id

    <HelpTextElement(ExternalManual.AdminGuide, "TYPDescription", "Item Type", "Description")>
    TYP_Description

    <HelpTextElement(ExternalManual.AdminGuide, "TYPContainerItemType", "Item Type", "ContainerItemType")>
    TYP_ContainerItemType

    <HelpTextElement(ExternalManual.AdminGuide, "TYPSupplementaryItemTypes", "Item Type", "SupplementalItemTypes")>
    TYP_SupplementalItemTypes

    <HelpTextElement(ExternalManual.AdminGuide, "TYPLifeCycle", "Item Type", "Lifecycle")>
    TYP_Lifecycle

    <HelpTextElement(ExternalManual.AdminGuide, "TYPAutoNamePrefix", "Item Type", "AutoNamePrefix")>
    TYP_AutoNamePrefix

    <HelpTextElement(ExternalManual.AdminGuide, "TYPItemColouring", "Item Type", "ItemColouring")>
    TYP_ItemColouring

    <HelpTextElement(ExternalManual.AdminGuide, "TYPItemObjectSpecFormat", "Item Type", "ItemObjectSpecFormat")>
    TYP_ItemObjectSpecFormat

    <HelpTextElement(ExternalManual.AdminGuide, "TYPCIVObjectSpecFormat", "Item Type", "VersionObjectSpecFormat")>
    TYP_VersionObjectSpecFormat

    <HelpTextElement(ExternalManual.AdminGuide, "TYPItemSorting", "Item Type", "ItemSorting")>
    TYP_ItemSorting

    <HelpTextElement(ExternalManual.AdminGuide, "TYPVersionSorting", "Item Type", "VersionSorting")>
    TYP_VersionSorting

    <HelpTextElement(ExternalManual.AdminGuide, "TYPislistallowed", "Item Type", "IsListAllowed")>
    TYP_IsListAllowed

    <HelpTextElement(ExternalManual.AdminGuide, "TYPIsFile", "Item Type", "IsFile")>
    TYP_IsFile

    <HelpTextElement(ExternalManual.AdminGuide, "TYPIsChangeAgent", "Item Type", "IsChangeAgent")>
    TYP_IsChangeAgent

    <HelpTextElement(ExternalManual.AdminGuide, "TYPUniqueness", "Item Type", "Uniqueness")>
    TYP_Uniqueness

    ''' <summary>
    ''' TYP_Buckets sits among the Item Type members, but its attribute names the "Bucket" chapter
    ''' and uses a "BKT" id. A member's prefix therefore does not fix its chapter.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "BKTBuckets", "Bucket", "Buckets")>
    TYP_Buckets


    <HelpTextElement(ExternalManual.AdminGuide, "FLDObjectID", "Field", "Id")>
    FLD_Id

    <HelpTextElement(ExternalManual.AdminGuide, "FLDName", "Field", "Name")>
    FLD_Name

    <HelpTextElement(ExternalManual.AdminGuide, "FLDDefinedOn", "Field", "DefinedOn")>
    FLD_DefinedOn

    <HelpTextElement(ExternalManual.AdminGuide, "FLDDescription", "Field", "Description")>
    FLD_Description

    <HelpTextElement(ExternalManual.AdminGuide, "FLDFieldType", "Field", "FieldType")>
    FLD_FieldType

    <HelpTextElement(ExternalManual.AdminGuide, "FLDAudit", "Field", "IsAudited")>
    FLD_IsAudited

    <HelpTextElement(ExternalManual.AdminGuide, "FLDAggregate", "Field", "AggregateField")>
    FLD_AggregateField

    <HelpTextElement(ExternalManual.AdminGuide, "FLDStoreInReportingDB", "Field", "StoreInReportingDb")>
    FLD_StoreInReportingDb

    <HelpTextElement(ExternalManual.AdminGuide, "FLDCopyOnClone", "Field", "CopyOnClone")>
    FLD_CopyOnClone

    ''' <summary>
    ''' One member covers both bounds: the id "FLDFDRangeLow" with the element name "Range High and
    ''' Low".
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FLDFDRangeLow", "Field", "Range High and Low")>
    FLD_RangeLowAndHigh

    <HelpTextElement(ExternalManual.AdminGuide, "FLDListValues", "Field", "ListValues")>
    FLD_ListValues

    <HelpTextElement(ExternalManual.AdminGuide, "FLDTextLength", "Field", "MaxTextLength")>
    FLD_MaxTextLength

    <HelpTextElement(ExternalManual.AdminGuide, "FLDComments", "Field", "Comments")>
    FLD_Comments


    ''' <summary>
    ''' Field Rule chapter. Most expression settings come in pairs: an _Parent member followed by a
    ''' plain one, both sharing one id and differing only in the element name's _Parent suffix.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FRDefaultValue", "Field Rule", "DefaultValue")>
    FieldRule_DefaultValue

    <HelpTextElement(ExternalManual.AdminGuide, "FRCalculationFormula", "Field Rule", "CalculationFormula")>
    FieldRule_CalculationFormula

    ''' <summary>
    ''' For example, FieldRule_ReadOnly_Parent and FieldRule_ReadOnly both carry
    ''' "FRReadOnlyExpression", with the names "ReadOnly_Parent" and "ReadOnly".
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FRReadOnlyExpression", "Field Rule", "ReadOnly_Parent")>
    FieldRule_ReadOnly_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRReadOnlyExpression", "Field Rule", "ReadOnly")>
    FieldRule_ReadOnly

    <HelpTextElement(ExternalManual.AdminGuide, "FRMandatoryExpression", "Field Rule", "Mandatory_Parent")>
    FieldRule_Mandatory_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRMandatoryExpression", "Field Rule", "Mandatory")>
    FieldRule_Mandatory

    <HelpTextElement(ExternalManual.AdminGuide, "FRFieldColouring", "Field Rule", "FieldColouring")>
    FieldRule_FieldColouring

    <HelpTextElement(ExternalManual.AdminGuide, "FRSimpleValidation", "Field Rule", "SimpleValidation_Parent")>
    FieldRule_SimpleValidation_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRSimpleValidation", "Field Rule", "SimpleValidation")>
    FieldRule_SimpleValidation

    <HelpTextElement(ExternalManual.AdminGuide, "FRSimpleValidationMessage", "Field Rule", "SimpleValidationMessage_Parent")>
    FieldRule_SimpleValidationMessage_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRSimpleValidationMessage", "Field Rule", "SimpleValidationMessage")>
    FieldRule_SimpleValidationMessage

    <HelpTextElement(ExternalManual.AdminGuide, "FRCrossFieldValidation", "Field Rule", "CrossFieldValidation_Parent")>
    FieldRule_CrossFieldValidation_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRCrossFieldValidation", "Field Rule", "CrossFieldValidation")>
    FieldRule_CrossFieldValidation

    <HelpTextElement(ExternalManual.AdminGuide, "FRCrossFieldValidationMessage", "Field Rule", "CrossFieldValidationMessage_Parent")>
    FieldRule_CrossFieldValidationMessage_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRCrossFieldValidationMessage", "Field Rule", "CrossFieldValidationMessage")>
    FieldRule_CrossFieldValidationMessage

    ''' <summary>
    ''' DefaultValue, CalculationFormula, FieldColouring and ConditionalValues are the rules with no
    ''' _Parent partner.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FRConditionalValues", "Field Rule", "ConditionalValues")>
    FieldRule_ConditionalValues

    <HelpTextElement(ExternalManual.AdminGuide, "FRComments", "Field Rule", "Comments_Parent")>
    FieldRule_Comments_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FRComments", "Field Rule", "Comments")>
    FieldRule_Comments


    ''' <summary>
    ''' The Section chapter repeats the _Parent pairing for its read-only, mandatory and comments
    ''' settings.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FSSectionID", "Section", "Id")>
    Section_Id

    <HelpTextElement(ExternalManual.AdminGuide, "FSName", "Section", "Name")>
    Section_Name

    <HelpTextElement(ExternalManual.AdminGuide, "FSDescription", "Section", "Description")>
    Section_Description

    <HelpTextElement(ExternalManual.AdminGuide, "FSReadOnlyExpression", "Section", "ReadOnlyExpression_Parent")>
    Section_ReadOnlyExpression_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FSReadOnlyExpression", "Section", "ReadOnlyExpression")>
    Section_ReadOnlyExpression

    <HelpTextElement(ExternalManual.AdminGuide, "FSMandatoryExpression", "Section", "MandatoryExpression_Parent")>
    Section_MandatoryExpression_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FSMandatoryExpression", "Section", "MandatoryExpression")>
    Section_MandatoryExpression

    <HelpTextElement(ExternalManual.AdminGuide, "FSShowExpanded", "Section", "ShowExpanded")>
    Section_ShowExpanded

    <HelpTextElement(ExternalManual.AdminGuide, "FSHideFromLists", "Section", "HideFromLists")>
    Section_HideFromLists

    <HelpTextElement(ExternalManual.AdminGuide, "FSHideFromDisplayItems", "Section", "HideFromDisplayItem")>
    Section_HideFromDisplayItem

    <HelpTextElement(ExternalManual.AdminGuide, "FSComments", "Section", "Comments_Parent")>
    Section_Comments_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FSComments", "Section", "Comments")>
    Section_Comments

    ''' <summary>
    ''' Form Display Item chapter. Only its Comments setting is paired with an _Parent member.
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FDIObjectID", "Form Display Item", "Id")>
    FDI_Id


    <HelpTextElement(ExternalManual.AdminGuide, "FDILabelText", "Form Display Item", "LabelText")>
    FDI_LabelText

    <HelpTextElement(ExternalManual.AdminGuide, "FDIDisplayItemLabelText", "Form Display Item", "DisplayItemLabelText")>
    FDI_DisplayItemLabelText

    <HelpTextElement(ExternalManual.AdminGuide, "FDIHelpText", "Form Display Item", "HelpText")>
    FDI_HelpText

    <HelpTextElement(ExternalManual.AdminGuide, "FDIControlHeight", "Form Display Item", "ControlHeightInLines")>
    FDI_ControlHeightInLines

    <HelpTextElement(ExternalManual.AdminGuide, "FDIControlWidth", "Form Display Item", "ControlWidthInPixels")>
    FDI_ControlWidthInPixels

    <HelpTextElement(ExternalManual.AdminGuide, "FDIDisplayOnNewLine", "Form Display Item", "DisplayOnNewLine")>
    FDI_DisplayOnNewLine

    <HelpTextElement(ExternalManual.AdminGuide, "FDILabelAlignment", "Form Display Item", "LabelAlignment")>
    FDI_LabelAlignment

    <HelpTextElement(ExternalManual.AdminGuide, "FDIPixelsBeforeLabel", "Form Display Item", "PixelsBeforelabel")>
    FDI_PixelsBeforelabel

    <HelpTextElement(ExternalManual.AdminGuide, "FDIPixelsBeforeControl", "Form Display Item", "PixelsBeforeControl")>
    FDI_PixelsBeforeControl

    <HelpTextElement(ExternalManual.AdminGuide, "FDILabelWidth", "Form Display Item", "LabelWidthInPixels")>
    FDI_LabelWidthInPixels

    <HelpTextElement(ExternalManual.AdminGuide, "FDIHideFromLists", "Form Display Item", "HideFromLists")>
    FDI_HideFromLists

    <HelpTextElement(ExternalManual.AdminGuide, "FDIHideFromDisplayItemFormExpression", "Form Display Item", "HideFromDisplayItemForm")>
    FDI_HideFromDisplayItemFormExpression

    ''' <summary>
    ''' Each of the three control-format members has its own id. Their element names start with
    ''' "ControlFormat_" while their member names say "DisplayFormat_".
    ''' </summary>
    <HelpTextElement(ExternalManual.AdminGuide, "FDIDisplayFormat_ValidLink", "Form Display Item", "ControlFormat_ValidLink")>
    FDI_DisplayFormat_ValidLink

    <HelpTextElement(ExternalManual.AdminGuide, "FDIDisplayFormat_Field", "Form Display Item", "ControlFormat_Field")>
    FDI_DisplayFormat_Field

    <HelpTextElement(ExternalManual.AdminGuide, "FDIDisplayFormat_CustomAction", "Form Display Item", "ControlFormat_CustomAction")>
    FDI_DisplayFormat_CustomAction

    <HelpTextElement(ExternalManual.AdminGuide, "FDIComments", "Form Display Item", "Comments_Parent")>
    FDI_Comments_Parent

    <HelpTextElement(ExternalManual.AdminGuide, "FDIComments", "Form Display Item", "Comments")>
    FDI_Comments

End Enum

''' <summary>
''' Values are the positions of the four HelpTextElement attribute arguments. For STA_Name,
''' ExternalManual (0) is AdminGuide, ElementId (1) is "STAName", Chapter (2) is "Status" and
''' ElementName (3) is "Name". Changing these values, or the order of the attribute arguments,
''' breaks that correspondence.
''' </summary>
Public Enum HelpTextElementAttributes As Integer
    ExternalManual = 0
    ElementId = 1
    Chapter = 2
    ElementName = 3
End Enum
