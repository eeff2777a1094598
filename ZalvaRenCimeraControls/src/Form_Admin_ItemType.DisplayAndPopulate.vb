' Builds and runs the add, clone, display and update dialog for an ItemType, and moves the
' ItemType's properties into and out of its controls. The shared Display overloads look the type
' up in the session cache, create the form, call Initialise and show it unless the error code is
' above 4. Initialise sets the mode, keeps the original ItemType and works on a clone of it. It
' then fills the local controls, merges the inherited values from the chosen parents, and sets
' what is editable for the mode. Parent IDs live in control Tags, and the Get functions read them
' back.
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar

Imports ZalvaRen.Cimera.Common

Partial Public Class Form_Admin_ItemType
    ' ********************************************************************************

    Inherits CimeraForm
    Implements IUpdateHandler

    ' ********************************************************************************

    'Hook into CimeraControl/CimeraForm framework.
    Shared Shadows Function DisplayAdd() As Integer

        ' Nothing is passed on purpose. Display then skips the cache lookup, and Initialise gets
        ' Nothing, which only the eAdd branch can take.
        Dim uItemType As ItemType = Nothing

        Display(uItemType, Form_Admin_ItemType.Mode.eAdd)

    End Function
    ''' <summary>
    ''' Checks the ID against the cache first. An unknown ID shows error CIG044 and returns 4, and
    ''' no form is built.
    ''' </summary>
    Shared Shadows Function Display(ByVal rstrItemTypeObjID As String, ByVal reMode As Form_Admin_ItemType.Mode) As Integer

        If CimeraGlobal.gzSession.Cache.CITypes.Exists(rstrItemTypeObjID) = False Then
            CimeraGUIError.CIG044("ItemType", rstrItemTypeObjID)
            Return 4
        End If

        Return Display(CimeraGlobal.gzSession.Cache.CITypes.Item(rstrItemTypeObjID), reMode)

    End Function
    ''' <summary>
    ''' Return code rules: 0 means the form is shown. 1 to 4 means the error is shown as a warning
    ''' and the form is still shown. Above 4, for example 8, the error is shown, the form is
    ''' disposed and 8 is returned.
    ''' </summary>
    Shared Shadows Function Display(ByVal rzItemType As ItemType, ByVal reMode As Form_Admin_ItemType.Mode) As Integer

        Dim uForm As Form_Admin_ItemType
        Dim uRM As ItemType
        Dim uErr As ErrorInfo

        uForm = New Form_Admin_ItemType
        uErr = New ErrorInfo

        If Not (rzItemType Is Nothing) Then
            ' GetTypeDef is fetched again by ObjectID rather than using the caller's instance. For
            ' eAdd, uRM stays Nothing.
            uRM = CimeraGlobal.gzSession.Cache.CITypes.GetTypeDef(rzItemType.ObjectID)
        End If

        uForm.Initialise(uRM, reMode, uErr)

        If uErr.RC > 0 Then Form_ErrorDisplay.Display(uErr)

        If uErr.RC > 4 Then
            'Can't do anything (eg. no appropriate data passed to form).
            'No point in displaying form (it IS still dead).
            uForm.Dispose()
            uForm = Nothing

            Return uErr.RC
        End If

        'VALID FORM TO BE DISPLAYED
        'RC is either 0 or, if >0, is just a warning.

        uForm.Show()

        Select Case reMode
            Case Form_Admin_ItemType.Mode.eAdd, Form_Admin_ItemType.Mode.eClone
                ' Focus is set only after Show, because a control on a hidden form cannot take
                ' focus. New and cloned types start at the name, and read-only or update views
                ' start on the close/cancel button.
                uForm.txtName.Focus()
            Case Form_Admin_ItemType.Mode.eDisplay
                uForm.cmdCancel.Focus()
            Case Form_Admin_ItemType.Mode.eUpdate
                uForm.cmdCancel.Focus()
        End Select

    End Function
    ''' <summary>
    ''' The order matters. meMode must be set before any Populate call, and the parent controls must
    ''' be filled before PopulateControls_InheritedItemType reads their Tags. The post-initialise
    ''' snapshot and the update-handler registration come last, after the form is fully populated.
    ''' </summary>
    Private Sub Initialise(ByRef rzRawItemType As ItemType, ByVal reMode As Form_Admin_ItemType.Mode, ByVal rzErr As ErrorInfo)

        LoadLocationAndSize()

        meMode = reMode

        ' Length limits: 50 characters for ID and name, and 250 for the description.
        txtObjID.MaxLength = 50

        txtName.MaxLength = 50

        txtDescription.MaxLength = 250

        If meMode = Form_Admin_ItemType.Mode.eAdd Then
            ' In eAdd, mzRawItemTypeWorking is never assigned, so the eAdd branches below must not
            ' read it.
            mzRawItemTypeOriginal = rzRawItemType
        Else
            mzRawItemTypeOriginal = rzRawItemType   'for testing in FormIsDirty(), since clone Form contains a copy, whereas the original is in the Cache.
            ' Every non-add mode edits this clone, so the cached instance held in
            ' mzRawItemTypeOriginal is left unchanged while the form is open.
            mzRawItemTypeWorking = rzRawItemType.Clone
            If meMode = Form_Admin_ItemType.Mode.eClone Then
                'Form is in clone mode.  An ItemType will be created as a new instance in the server.
                'Form operates on copy of ItemType to be cloned.  This retains ObjectID etc until
                'new ObjectID is created by server.
                mstrClonedItemTypeID = rzRawItemType.ObjectID
            End If
        End If

        txtHeading.Text = CimeraGlobal.gzSession.Cache.CITypeDescription

        PopulateHelpText()

        pnlItemFields.Dock = DockStyle.Fill 'pnlItemFields constructed to contain Item FieldSectionSet.
        pnlVersionFields.Dock = DockStyle.Fill 'pnlVersionFields constructed to contain Version FieldSectionSet.

        pnlItemFields.Controls.Add(mUC_CIFieldSectionSet)
        pnlVersionFields.Controls.Add(mUC_CIVFieldSectionSet)

        mUC_CIFieldSectionSet.Dock = DockStyle.Fill
        mUC_CIVFieldSectionSet.Dock = DockStyle.Fill

        Dim blnIsAbstract As Boolean
        ' The field section sets are treated as abstract when there is no original type (eAdd) or
        ' none of its parents is a root inheritor. Example: parents {TYP:X}, where X is not a root
        ' inheritor, gives True.
        If mzRawItemTypeOriginal Is Nothing Then
            blnIsAbstract = True
        Else
            blnIsAbstract = GetItemTypeRootInheritor(mzRawItemTypeOriginal.ParentTypeObjectIDs) Is Nothing
        End If

        mUC_CIFieldSectionSet.Initialise("", CimeraCommonFunctions.eItemVersionLink.Item, blnIsAbstract, mzRawItemTypeOriginal, Nothing, meMode = Form_Admin_ItemType.Mode.eDisplay)
        mUC_CIVFieldSectionSet.Initialise("", CimeraCommonFunctions.eItemVersionLink.Version, blnIsAbstract, mzRawItemTypeOriginal, Nothing, meMode = Form_Admin_ItemType.Mode.eDisplay)

        PopulateHelpText("")

        Select Case meMode

            Case Form_Admin_ItemType.Mode.eDisplay, Form_Admin_ItemType.Mode.eClone, Form_Admin_ItemType.Mode.eUpdate

                If meMode = Form_Admin_ItemType.Mode.eClone Then
                    ' A clone gets no ID here. The textbox stays empty unless an administrator
                    ' types one (see Initialise_AddCloneUpdateDisplay).
                    txtObjID.Text = ""
                Else
                    PopulateObjectID(mzRawItemTypeWorking.ObjectID)
                End If

                PopulateName(mzRawItemTypeWorking.Name)
                PopulateDescription(mzRawItemTypeWorking.Description)

                ' The same parent list is split in two. The root-inheritor parent goes to
                ' txtParentItemType, and every other parent goes to txtAbstractItemTypes.
                PopulateParentItemType(mzRawItemTypeWorking.ParentTypeObjectIDs)
                PopulateAbstractItemTypes(mzRawItemTypeWorking.ParentTypeObjectIDs)

                PopulateAutoGenPrefix_Local(mzRawItemTypeWorking.AutoGeneratedIDPrefix)
                PopulateLifecycle_Local(mzRawItemTypeWorking.LifeCycleObjectID)
                PopulateThresholds_Local(mzRawItemTypeWorking.Thresholds)

                PopulateIsCreatable(mzRawItemTypeWorking.IsCreatable)
                PopulateIsVersionable(mzRawItemTypeWorking.IsVersionable)
                PopulateIsFile_Local(mzRawItemTypeWorking.IsFile)
                PopulateIsChangeAgent_Local(mzRawItemTypeWorking.IsChangeAgent)
                PopulateIsListingAllowed(mzRawItemTypeWorking.IsListAllowed)
                PopulateObjectSpecItem_Local(mzRawItemTypeWorking.CIObjectSpecFormat)
                PopulateObjectSpecVersion_Local(mzRawItemTypeWorking.CIVObjectSpecFormat)
                PopulateReasonItemTypes_Local(mzRawItemTypeWorking.ReasonTypeObjectIDs)

                ' Inherited values must be loaded before local ones, because this call clears and
                ' rebuilds the inherited views from the parent IDs just placed in the Tags.
                PopulateControls_InheritedItemType()
                PopulateControls_RawItemType(mzRawItemTypeWorking)

                If meMode = Form_Admin_ItemType.Mode.eClone Then
                    'Remove ALL UNACCESSABLE locally owned fields from clone FieldSectionSets.
                    'Local FieldSectionSets may be populated with unaccessable fields
                    'if the User is admin.
                    'NB Inherited FieldSections cannot be edited (so no need to strip out
                    'unaccessable inherited fields in PopulateControls_InheritedItemType.
                    'This routine can be called on fields which are current in the FieldSectionSet
                    'without problem.
                    mUC_CIFieldSectionSet.RemoveFieldIDsFromFieldSectionSet_Local(mzRawItemTypeWorking.CIFields.KeyList)
                    ' Both the Item and the Version section sets are stripped, each using the key
                    ' list of its own field collection.
                    mUC_CIVFieldSectionSet.RemoveFieldIDsFromFieldSectionSet_Local(mzRawItemTypeWorking.CIVFields.KeyList)
                    'Furthermore, remove any links to these (and any other) fields from DisplayItem fields.
                    'eg. An invisible but accessable field could have a link in the info or buttons display items.
                    mUC_CIFieldSectionSet.RemoveLinksFromFormDisplayItems_Local()
                    mUC_CIVFieldSectionSet.RemoveLinksFromFormDisplayItems_Local()
                End If

            Case Form_Admin_ItemType.Mode.eAdd
                PopulateObjectID("")
                PopulateName("")
                PopulateDescription("")
                PopulateParentItemType("")
                ' A new type starts with no parents, so the inherited pass below finds no merged
                ' type and fills every inherited control with its empty default.
                PopulateAbstractItemTypes(New KeyList)

                PopulateAutoGenPrefix_Local("")
                PopulateLifecycle_Local("")
                PopulateThresholds_Local(New ItemThresholds)

                ' These defaults are also what the post-initialise snapshot records, so they count
                ' as the starting state rather than as user changes.
                PopulateIsCreatable(True)   'Default to True (will be most common value).
                PopulateIsVersionable(False)
                PopulateIsFile_Local(False)
                PopulateIsChangeAgent_Local(False)
                PopulateIsListingAllowed(True)  'Default to True (will be most common value).
                PopulateObjectSpecItem_Local("")
                PopulateObjectSpecVersion_Local("")
                PopulateReasonItemTypes_Local(New KeyList)

                PopulateControls_InheritedItemType()
        End Select

        ' These three boxes are read-only in every mode. They show names, while their Tags carry
        ' the IDs, and they change only through the Select buttons.
        txtAbstractItemTypes.ReadOnly = True
        txtLifecycle_Local.ReadOnly = True
        txtReasonItemTypes_Local.ReadOnly = True

        Initialise_AddCloneUpdateDisplay()

        ' Taken after every Populate call and control setup, so it reflects exactly what the user
        ' first sees.
        mzItemTypePostInitialise = GetItemTypeFromScreen()

        ' Registers the form with the global update-handler list through its IUpdateHandler
        ' implementation. This is done only once initialisation has finished.
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub
    ''' <summary>
    ''' Sets the caption, button set and editability for meMode. The ToString calls rely on
    ''' mzRawItemTypeWorking, which exists only in non-add modes, and eAdd never reaches them.
    ''' </summary>
    Private Sub Initialise_AddCloneUpdateDisplay()

        Select Case meMode
            Case Form_Admin_ItemType.Mode.eAdd
                Me.Text = "Create New ItemType"
            Case Form_Admin_ItemType.Mode.eClone
                Me.Text = "Clone ItemType " & mzRawItemTypeWorking.ToString
            Case Form_Admin_ItemType.Mode.eDisplay
                Me.Text = "Display ItemType " & mzRawItemTypeWorking.ToString
            Case Form_Admin_ItemType.Mode.eUpdate
                Me.Text = "Update ItemType " & mzRawItemTypeWorking.ToString
            Case Else
                System.Diagnostics.Debug.Assert(False, "meMode value not accounted for in Select statement.")
        End Select

        If meMode = Form_Admin_ItemType.Mode.eDisplay Then
            cmdOK.Visible = False
            cmdApply.Visible = False

            cmdCancel.Text = "&Close"
            ' In display mode, cmdUpdateMode is shown in place of OK/Apply. The edit modes hide it
            ' in the Else branch.
            cmdUpdateMode.Visible = True

            txtObjID.ReadOnly = True
            txtName.ReadOnly = True
            txtDescription.ReadOnly = True

            txtAutoGenPrefix_Local.ReadOnly = True
            cmdParentItemTypeClear.Visible = False
            cmdParentItemTypeSelect.Visible = False
            cmdAbstractItemTypesSelect.Visible = False
            cmdLifeCycleSelect.Visible = False
            cmdLifeCycleClear.Visible = False
            txtThresholds_Local.ReadOnly = True
            txtObjectSpecItem_Local.ReadOnly = True
            txtObjectSpecVersion_Local.ReadOnly = True
            cmdReasonItemTypesSelect.Visible = False
            txtReasonItemTypes_Local.ReadOnly = True

            ' The lifecycle Display button is kept only if a local or an inherited lifecycle ID is
            ' in a Tag. PopulateLifecycle stores "" when the ID is not in the cache.
            If GetLifeCycleID_Local() = "" And GetLifeCycleID_Inherited() = "" Then
                cmdLifeCycleDisplay.Visible = False
            End If

            txtObjID.BackColor = Color.WhiteSmoke
            txtName.BackColor = Color.WhiteSmoke
            txtDescription.BackColor = Color.WhiteSmoke
            txtParentItemType.BackColor = Color.WhiteSmoke
            txtAbstractItemTypes.BackColor = Color.WhiteSmoke
            txtAutoGenPrefix_Local.BackColor = Color.WhiteSmoke
            optAutoGenPrefix_Local.BackColor = Color.WhiteSmoke
            txtLifecycle_Local.BackColor = Color.WhiteSmoke
            txtThresholds_Local.BackColor = Color.WhiteSmoke
            optIsCreatable.BackColor = Color.WhiteSmoke
            optIsFile_Local.BackColor = Color.WhiteSmoke
            optIsListingAllowed.BackColor = Color.WhiteSmoke
            optIsChangeAgent_Local.BackColor = Color.WhiteSmoke
            txtObjectSpecItem_Local.BackColor = Color.WhiteSmoke
            txtObjectSpecVersion_Local.BackColor = Color.WhiteSmoke
            cmdReasonItemTypesSelect.BackColor = Color.WhiteSmoke
            txtReasonItemTypes_Local.BackColor = Color.WhiteSmoke

        Else
            'meMode = Form_Admin_ItemType.Mode.eUpdate or meMode = Form_Admin_ItemType.Mode.eClone or meMode = Form_Admin_ItemType.Mode.eAdd

            cmdOK.Visible = True

            Select Case meMode
                Case Form_Admin_ItemType.Mode.eUpdate
                    ' Only update mode offers Apply. Add and clone have a single Create action.
                    cmdOK.Text = "&Update"
                    cmdApply.Visible = True
                Case Form_Admin_ItemType.Mode.eAdd, Form_Admin_ItemType.Mode.eClone
                    cmdOK.Text = "Cre&ate"
                    cmdApply.Visible = False
            End Select

            cmdCancel.Text = "&Cancel"
            cmdUpdateMode.Visible = False

        End If

        ' The ID is editable only when both conditions hold. Example: an administrator cloning
        ' gets an editable ID. The same user in update mode, or a non-administrator in add mode,
        ' gets a read-only grey box.
        If (meMode = Form_Admin_ItemType.Mode.eClone Or meMode = Form_Admin_ItemType.Mode.eAdd) And CimeraGlobal.gzSession.User.IsAdministrator Then
            txtObjID.ReadOnly = False
        Else
            'DISPLAY, UPDATE or ADD without Administrator rights
            txtObjID.ReadOnly = True
            txtObjID.BackColor = Color.WhiteSmoke
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds every inherited view from the parents currently on screen (Tags), so it can be
    ''' called again after the parents change. Clearing first stops the inherited sections from
    ''' piling up.
    ''' </summary>
    Private Sub PopulateControls_InheritedItemType()

        'Clear form views of inherited fields sectionsets
        mUC_CIFieldSectionSet.ClearFieldSectionSet_Inherited()
        mUC_CIVFieldSectionSet.ClearFieldSectionSet_Inherited()

        Dim uRMI As ItemType
        ' BuildMergedItemType merges all parents in GetParentObjIDs order. A Nothing result is
        ' treated as "no inheritance", and every inherited control is reset.
        uRMI = CimeraGlobal.gzSession.Cache.CITypes.BuildMergedItemType(GetParentObjIDs, Nothing)

        If uRMI Is Nothing Then

            PopulateAutoGenPrefix_Inherited("")
            PopulateLifecycle_Inherited("")
            PopulateThresholds_Inherited(New ItemThresholds)
            PopulateIsFile_Inherited(False)
            PopulateIsChangeAgent_Inherited(False)
            PopulateObjectSpecItem_Inherited("")
            PopulateObjectSpecVersion_Inherited("")
            PopulateReasonItemTypes_Inherited(New KeyList)

            'Item is not inheriting from any other
            mUC_CIFieldSectionSet.HostItemTypeParentObjIDs = New KeyList
            mUC_CIVFieldSectionSet.HostItemTypeParentObjIDs = New KeyList

        Else

            ' The section sets get the same parent list that was just merged, so their view of the
            ' host's parents matches the inherited sections added next.
            mUC_CIFieldSectionSet.HostItemTypeParentObjIDs = GetParentObjIDs()
            mUC_CIVFieldSectionSet.HostItemTypeParentObjIDs = GetParentObjIDs()
            mUC_CIFieldSectionSet.AddFieldSectionSet_Inherited(uRMI.CIFields, uRMI.CIFieldRules, uRMI.CIDisplayItems, uRMI.CISections)
            mUC_CIVFieldSectionSet.AddFieldSectionSet_Inherited(uRMI.CIVFields, uRMI.CIVFieldRules, uRMI.CIVDisplayItems, uRMI.CIVSections)

            PopulateAutoGenPrefix_Inherited(uRMI.AutoGeneratedIDPrefix)
            PopulateLifecycle_Inherited(uRMI.LifeCycleObjectID)
            PopulateThresholds_Inherited(uRMI.Thresholds)
            PopulateIsFile_Inherited(uRMI.IsFile)
            PopulateIsChangeAgent_Inherited(uRMI.IsChangeAgent)
            PopulateObjectSpecItem_Inherited(uRMI.CIObjectSpecFormat)
            PopulateObjectSpecVersion_Inherited(uRMI.CIVObjectSpecFormat)
            PopulateReasonItemTypes_Inherited(uRMI.ReasonTypeObjectIDs)

        End If

    End Sub
    ''' <summary>
    ''' Fills only the local field views, Item first and then Version. Each panel's height is
    ''' recalculated straight after its own sections are added.
    ''' </summary>
    Private Sub PopulateControls_RawItemType(ByVal rzItemType As ItemType)

        'Fill form views of local fields and sections
        mUC_CIFieldSectionSet.AddFieldSectionSet_Local(rzItemType.CIFields, _
                                                        rzItemType.CIFieldRules, _
                                                        rzItemType.CIDisplayItems, _
                                                        rzItemType.CISections)


        mUC_CIFieldSectionSet.SetContainingPanelHeight()

        'Fill form views of local fields and sections
        mUC_CIVFieldSectionSet.AddFieldSectionSet_Local(rzItemType.CIVFields, _
                                                        rzItemType.CIVFieldRules, _
                                                        rzItemType.CIVDisplayItems, _
                                                        rzItemType.CIVSections)

        mUC_CIVFieldSectionSet.SetContainingPanelHeight()

    End Sub

    Private Sub PopulateObjectID(ByVal rstrObjectID As String)
        txtObjID.Text = rstrObjectID
    End Sub
    ''' <summary>
    ''' Normalises the typed ID: spaces are trimmed, the text is upper-cased and "TYP:" is added if
    ''' missing. Examples: " abc " becomes "TYP:ABC", "typ:abc" becomes "TYP:ABC" unchanged, and a
    ''' blank box returns "".
    ''' </summary>
    Private Function GetItemTypeID() As String
        Dim uID As String
        uID = txtObjID.Text.Trim(" "c).ToUpper

        If uID = "" Then Return ""
        If uID.StartsWith("TYP:") Then Return uID
        Return "TYP:" & uID
    End Function
    Private Sub PopulateName(ByVal rstrName As String)
        txtName.Text = rstrName
    End Sub
    Private Function GetName() As String
        ' Only space characters are trimmed. Tabs or line breaks at the ends are kept.
        Return txtName.Text.Trim(" "c)
    End Function
    Private Sub PopulateDescription(ByVal rstrDescription As String)
        txtDescription.Text = rstrDescription
    End Sub
    Private Function GetDescription() As String
        Return txtDescription.Text.Trim(" "c)
    End Function
    Private Sub PopulateAutoGenPrefix_Inherited(ByVal rstrAutoGenPrefix As String)
        If rstrAutoGenPrefix = "" Then
            txtAutoGenPrefix_Inherited.Text = "Do not use an automatic prefix"
        Else
            txtAutoGenPrefix_Inherited.Text = "Use a prefix of """ & rstrAutoGenPrefix & """"
        End If
    End Sub
    ''' <summary>
    ''' The option value "0" or "1" records whether a prefix is used. An empty prefix turns the
    ''' option off, so GetAutoGenPrefix returns "" and not the box text.
    ''' </summary>
    Private Sub PopulateAutoGenPrefix_Local(ByVal rstrAutoGenPrefix As String)
        If rstrAutoGenPrefix = "" Then
            txtAutoGenPrefix_Local.Text = ""
            optAutoGenPrefix_Local.Value = "0"
        Else
            txtAutoGenPrefix_Local.Text = rstrAutoGenPrefix
            optAutoGenPrefix_Local.Value = "1"
        End If
    End Sub
    Private Function GetAutoGenPrefix() As String
        Select Case CStr(optAutoGenPrefix_Local.Value)
            Case "0"
                Return ""
            Case "1"
                ' The text is returned untrimmed. If option "1" is chosen with an empty box, the
                ' result is "".
                Return txtAutoGenPrefix_Local.Text
        End Select
    End Function
    Private Sub PopulateParentItemType(ByVal rstrParentItemTypeID As String)
        PopulateParentItemType(New KeyList(rstrParentItemTypeID))
    End Sub
    ''' <summary>
    ''' Shows the root-inheritor parent by name and keeps its ID in Tag. When there is none, the Tag
    ''' is set to "" and both section sets switch to abstract.
    ''' </summary>
    Private Sub PopulateParentItemType(ByVal rzParentItemTypes As KeyList)

        Dim uT As ItemType
        uT = GetItemTypeRootInheritor(rzParentItemTypes)

        If Not (uT Is Nothing) Then
            txtParentItemType.Text = uT.Name
            txtParentItemType.Tag = uT.ObjectID
            mUC_CIFieldSectionSet.IsAbstract = False
            mUC_CIVFieldSectionSet.IsAbstract = False
        Else
            txtParentItemType.Text = ""
            txtParentItemType.Tag = ""
            mUC_CIFieldSectionSet.IsAbstract = True 'Item does not inherit from a configurable Item Type.  Only configurable field views can be edited.
            mUC_CIVFieldSectionSet.IsAbstract = True 'Item does not inherit from a configurable Item Type.  Only configurable field views can be edited.
        End If

    End Sub
    ''' <summary>
    ''' Scans every parent and keeps the last one the cache reports as a root inheritor. It returns
    ''' Nothing when there is no match or the list is empty.
    ''' </summary>
    Private Function GetItemTypeRootInheritor(ByVal rzParentItemTypes As KeyList) As ItemType

        Dim uParentType As String

        For Each uParentType In rzParentItemTypes
            If CimeraGlobal.gzSession.Cache.CITypes.IsRootInheritor(uParentType) Then
                GetItemTypeRootInheritor = CimeraGlobal.gzSession.Cache.CITypes.Item(uParentType)
            End If
        Next

    End Function
    Private Function GetParentItemTypeID() As String
        Return DirectCast(txtParentItemType.Tag, String)
    End Function
    ''' <summary>
    ''' Collects the parents that are not root inheritors. Their names go into the textbox one per
    ''' line, and their IDs go into the Tag for GetAbstractItemTypeIDs.
    ''' </summary>
    Private Sub PopulateAbstractItemTypes(ByVal rzParentItemTypes As KeyList)

        Dim uT As ItemType
        Dim uN As Strings
        Dim uObjIDs As KeyList
        Dim uParentType As String

        uN = New Strings
        uObjIDs = New KeyList

        For Each uParentType In rzParentItemTypes
            If Not CimeraGlobal.gzSession.Cache.CITypes.IsRootInheritor(uParentType) Then
                uT = CimeraGlobal.gzSession.Cache.CITypes.Item(uParentType)
                uN.Add(uT.Name)
                uObjIDs.Add(uT.ObjectID)
            End If
        Next

        txtAbstractItemTypes.Text = uN.ToStringCRLF
        txtAbstractItemTypes.Tag = uObjIDs
    End Sub
    Private Function GetAbstractItemTypeIDs() As KeyList
        Return txtAbstractItemTypes.Tag
    End Function
    Private Function GetParentObjIDs() As KeyList
        Return GetParentObjIDs(GetParentItemTypeID(), GetAbstractItemTypeIDs())
    End Function
    ''' <summary>
    ''' Rebuilds one parent list with the root parent first. Example: "TYP:A" plus {TYP:B, TYP:C}
    ''' gives {TYP:A, TYP:B, TYP:C}. An empty parent is left out, and a Nothing abstract list adds
    ''' nothing.
    ''' </summary>
    Private Function GetParentObjIDs(ByVal rstrParent As String, ByVal rzAbstractParents As KeyList) As KeyList
        GetParentObjIDs = New KeyList
        If rstrParent <> "" Then GetParentObjIDs.Add(rstrParent)
        If Not (rzAbstractParents Is Nothing) Then GetParentObjIDs.AddRange(rzAbstractParents)
    End Function
    Private Sub PopulateLifecycle_Local(ByVal rstrLifecycleID As String)
        PopulateLifecycle(txtLifecycle_Local, rstrLifecycleID)
    End Sub
    Private Sub PopulateLifecycle_Inherited(ByVal rstrLifecycleID As String)
        PopulateLifecycle(txtLifecycle_Inherited, rstrLifecycleID)
    End Sub
    ''' <summary>
    ''' Shared by the local and inherited boxes. Text shows the lifecycle name and Tag holds its ID.
    ''' An ID not in the cache, including "", blanks both, so the matching Get function returns "".
    ''' </summary>
    Private Sub PopulateLifecycle(ByVal txtBox As Infragistics.Win.UltraWinEditors.UltraTextEditor, ByVal rstrLifecycleID As String)
        If CimeraGlobal.gzSession.Cache.LifeCycles.Exists(rstrLifecycleID) Then
            Dim uRM As LifeCycle
            uRM = CimeraGlobal.gzSession.Cache.LifeCycles.Item(rstrLifecycleID)
            txtBox.Text = uRM.Name
            txtBox.Tag = rstrLifecycleID
        Else
            txtBox.Text = ""
            txtBox.Tag = ""
        End If
    End Sub
    Private Function GetLifeCycleID_Local() As String
        Return DirectCast(txtLifecycle_Local.Tag, String)
    End Function
    Private Function GetLifeCycleID_Inherited() As String
        Return DirectCast(txtLifecycle_Inherited.Tag, String)
    End Function
    Private Function GetThresholds() As ItemThresholds
        ' GetThresholds looks a bit daft (converting from Cr/Lf to a separator character and then back again)
        ' but these functions are also called to generate the data for storing in revision history.
        Dim uStr As String
        ' Example: "a" CrLf "b" becomes "a" & ChrW(3) & "b", which ItemThresholds then splits on
        ' ChrW(3).
        uStr = txtThresholds_Local.Text.Replace(ControlChars.CrLf, CStr(ChrW(3)))
        Return New ItemThresholds(uStr, ChrW(3))
    End Function
    ''' <summary>
    ''' The option value is stored as the string "1" or "0", and GetIsCreatable maps it back.
    ''' </summary>
    Private Sub PopulateIsCreatable(ByVal rblnIsCreatable As Boolean)
        If rblnIsCreatable Then
            optIsCreatable.Value = "1"
        Else
            optIsCreatable.Value = "0"
        End If
    End Sub
    Private Function GetIsCreatable() As Boolean
        Select Case CStr(optIsCreatable.Value)
            Case "0"
                Return False
            Case "1"
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Setting Checked can raise the checkbox change event. mblnIgnoreEvents stays True for all of
    ''' these assignments and is cleared at the end.
    ''' </summary>
    Private Sub PopulateIsVersionable(ByVal rblnIsVersionable As Boolean)

        mblnIgnoreEvents = True

        If rblnIsVersionable Then
            chkIsVersionable.Checked = True
            ' A versionable type splits its fields into Stem and Version tabs. The Version tab,
            ' its object-spec panel and its default text appear only in this branch.
            UltraTabControl1.Tabs("ITEM").Text = "Stem Fields"
            UltraTabControl1.Tabs("VERSION").Visible = True
            lblItemObjectSpec.Text = "Stem Object Spec format"
            pnlObjectSpecVersion.Enabled = True
            txtObjSpecItemDefault.Text = "Default value: [^[FLD:O$CITYPE]^] [FLD:A$CINAME]"
            txtObjSpecVerDefault.Text = "Default value (appended to Stem Object Spec, separated by a '-') : [FLD:A$CIVERSIONNAME] (^[FLD:O$CISTATUS]^)"
        Else
            chkIsVersionable.Checked = False
            UltraTabControl1.Tabs("ITEM").Text = "Item Fields"
            UltraTabControl1.Tabs("VERSION").Visible = False
            lblItemObjectSpec.Text = "Item Object Spec format"
            pnlObjectSpecVersion.Enabled = False
            ' Without versions, the status field is part of the item's own default spec. The
            ' version default is blanked.
            txtObjSpecItemDefault.Text = "Default value: [^[FLD:O$CITYPE]^] [FLD:A$CINAME] (^[FLD:O$CISTATUS]^)"
            txtObjSpecVerDefault.Text = ""
        End If

        mblnIgnoreEvents = False

    End Sub
    Private Function GetIsVersionable() As Boolean
        Return chkIsVersionable.Checked
    End Function
    Private Sub PopulateIsFile_Local(ByVal rblnIsFile As Boolean)
        If rblnIsFile Then
            optIsFile_Local.Value = "1"
        Else
            optIsFile_Local.Value = "0"
        End If
    End Sub
    ''' <summary>
    ''' Inherited values are shown as descriptive text, not as an option control, so the user cannot
    ''' edit them here.
    ''' </summary>
    Private Sub PopulateIsFile_Inherited(ByVal rblnIsFile As Boolean)
        If rblnIsFile Then
            txtIsFile_Inherited.Text = "Yes - and so are ALL inheriting Types"
        Else
            txtIsFile_Inherited.Text = "No"
        End If
    End Sub

End Class
