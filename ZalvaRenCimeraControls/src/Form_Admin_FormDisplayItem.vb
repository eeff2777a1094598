Partial Public Class Form_Admin_FormDisplayItem
   Inherits CimeraForm
   Implements IUpdateHandler

#Region "Class/Form Level Variables"

   Private mzFormDisplayItemOriginal As ZalvaRen.Cimera.Common.FormDisplayItem
   Private meMode As Mode
   Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
   Private meNewFDI_Field_Link_CustomAction_RI As eFormDisplayItemType
   Private meInheritedOrLocalFormDisplayItem As CimeraCommonFunctions.eInheritedOrLocal       ' Identifies whether the class being inherited, a form display item that was inherited, or a local form display item
   Private mstrHostObjectID As String
   Private mzHostItemTypeParentObjIDs As ZalvaRen.Cimera.Common.KeyList
   ''' <summary>
   ''' The inherited and local collections are held separately for field definitions, display items
   ''' and sections. A maintainer must keep each inherited/local pair consistent when one side
   ''' changes.
   ''' </summary>
   Private mzFieldDefsInherited As ZalvaRen.Cimera.Common.FieldDefCollection
   Private mzFieldDefsLocal As ZalvaRen.Cimera.Common.FieldDefCollection
   Private mzFormDisplayItemsInherited As ZalvaRen.Cimera.Common.FormDisplayItemCollection
   Private mzFormDisplayItemsLocal As ZalvaRen.Cimera.Common.FormDisplayItemCollection
   Private mzFormSectionsInherited As ZalvaRen.Cimera.Common.FormSectionCollection
   Private mzFormSectionsLocal As ZalvaRen.Cimera.Common.FormSectionCollection
   ''' <summary>
   ''' Holds a single inherited display item, distinct from the inherited collection above.
   ''' </summary>
   Private mzFormDisplayItemInherited As ZalvaRen.Cimera.Common.FormDisplayItem
   ''' <summary>
   ''' A constant, so the same text is used wherever no object has been selected.
   ''' </summary>
   Private Const mcstr_NoObjectSelected As String = "No Object Selected"

   Public Enum Mode
      eDisplay
      eAdd
      eUpdate
   End Enum
   ''' <summary>
   ''' The kinds of item this form edits; FormDisplayItem.DisplayItemTypeOf tells them from an ID.
   ''' </summary>
   Public Enum eFormDisplayItemType
      Field
      ValidLink
      CustomAction
      RelatedItems
   End Enum
   ''' <summary>
   ''' The ID chosen for a Field or a Valid Link. Typed IDs (Custom Action, Related Items) are read
   ''' from the name box and carry these prefixes.
   ''' </summary>
   Private mstrFieldName_FLD_VLK_CA_RI_ObjectID As String = ""
   Private Const mcstr_CustomActionPrefix As String = "CA:"
   Private Const mcstr_RelatedItemsPrefix As String = "RI:"
   ''' <summary>
   ''' Set while the screen itself sets cboFDIType, so that cboFDIType_ValueChanged acts only on
   ''' the user's choice.
   ''' </summary>
   Private mblnSettingFDIType As Boolean
   Private mzHelp As New HelpTextFormatter

#End Region


#Region "Attribute User Controls"
   ' **************************************************************************
   ' ************************* Attribute User Controls ***********************
   ' **************************************************************************
#Region "Attribute User Controls - Standard Form Display Item Attributes"

   ''' <summary>
   ''' Each attribute has a pair of controls, an Inherited one and a Local one. When adding or
   ''' removing an attribute, change both halves of the pair. Because these fields are declared
   ''' WithEvents, any Handles clauses bound to them detach from the old control and attach to the
   ''' new one whenever a field is reassigned.
   ''' </summary>
   Private WithEvents muc_Att_Section_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_Section_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_ControlHeight_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_ControlHeight_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_ControlWidth_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_ControlWidth_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_LabelText_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_LabelText_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_DisplayItemLabelText_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_DisplayItemLabelText_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_HelpText_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_HelpText_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PreferredPosition_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PreferredPosition_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PositionNegotiation_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PositionNegotiation_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_DisplayOnNewLine_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_DisplayOnNewLine_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_LabelAlignment_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_LabelAlignment_Local As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PixelsBeforeLabel_Inherited As usercontrol_admin_attributeMaintain
   Private WithEvents muc_Att_PixelsBeforeLabel_Local As usercontrol_admin_attributeMaintain
#End Region


#End Region

#Region "Windows Form Designer generated code"

   ''' <summary>
   ''' Designer container for components that are not controls, such as the ErrorProvider and
   ''' ToolTip.
   ''' </summary>
   Private components As System.ComponentModel.IContainer

#End Region

#Region "IUpdateHandler Interface"

   ''' <summary>
   ''' A change to the Field or Valid Link on show refreshes the name shown for it.
   ''' </summary>
   Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
      Dim lstrObjectID As String = GetFieldName_FLD_VLK_CA_RI_ObjectID()
      If rstrObjID <> "" AndAlso (rstrObjID = lstrObjectID OrElse rstrObjID = GetValidLinkID()) Then
         PopulateFieldName_FLD_VLK_CA_RI(lstrObjectID, GetFormDisplayItemType())
      End If
   End Sub

#End Region

End Class
