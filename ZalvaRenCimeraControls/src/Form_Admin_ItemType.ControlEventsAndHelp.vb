' Handles the item type admin form's buttons, hover help and cache update broadcasts. The
' parent-clear and abstract-select buttons first call ConfirmParentItemTypeChange. It builds
' merged item types from the old and the proposed parent sets, validates the inheritance, diffs
' the inherited Item and Version field IDs and asks the user to accept any difference. Only when
' it returns True are the parent controls repopulated and RefeshDetailsAfterParentChange run. The
' lifecycle and reason buttons open modal selection forms and write the result to local controls.
' Hover handlers build HTML through the shared mzHelp formatter, resetting it with Initialise each
' time, and show it in the top web browser pane.
#Region " Imports "
Imports System.Data.SqlClient
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Utilities
Imports ZalvaRen.Cimera.Controls.CimeraConstants
Imports ZalvaRen.ExceptionHandling
Imports System.Collections.ObjectModel

#End Region

Partial Public Class Form_Admin_ItemType
    Inherits CimeraForm
    'UpdateHandler
    Implements IUpdateHandler

#Region " Enumerations, Constants & Variables "
    ''' <summary>
    ''' Modes passed to Display; here the parent display button uses eDisplay to open the parent
    ''' item type read-only.
    ''' </summary>
    Enum Mode
        eDisplay
        eAdd
        eClone
        eUpdate
    End Enum

#End Region

#Region " Controls Events "
    ''' <summary>
    ''' The current abstract list is passed as both the old and the new abstract set, so the diff
    ''' reflects only removing the parent; cancelling here leaves the parent and all details
    ''' untouched.
    ''' </summary>
    Private Sub cmdParentItemTypeClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParentItemTypeClear.Click
        If ConfirmParentItemTypeChange(GetParentItemTypeID(), GetAbstractItemTypeIDs(), "", GetAbstractItemTypeIDs()) = False Then Exit Sub
        PopulateParentItemType("")
        RefeshDetailsAfterParentChange()
    End Sub

    ''' <summary>
    ''' Both callers run this only after the parent or abstract controls hold the new values, so the
    ''' inherited controls and both field section sets rebuild from the updated parents.
    ''' </summary>
    Private Sub RefeshDetailsAfterParentChange()
        PopulateControls_InheritedItemType()
        mUC_CIFieldSectionSet.RefreshAll_DefsRulesFDIsSections_Local()
        mUC_CIVFieldSectionSet.RefreshAll_DefsRulesFDIsSections_Local()
    End Sub

    Private Sub cmdParentItemTypeDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParentItemTypeDisplay.Click
        ' Opens the current parent item type, not the one being edited, through the same Display
        ' entry point, in read-only mode.
        Display(GetParentItemTypeID(), Mode.eDisplay)
    End Sub

    Private Sub cmdAbstractItemTypesSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbstractItemTypesSelect.Click
        Dim rstrText As String
        Dim rzSelItemTypes As ItemTypeCollection

        rstrText = "An Item Type can inherit from one Parent Item Type which itself inherits (directly or indirectly) from the Root Item Type.  It can also inherit from multiple 'Abstract' Item Types.  An Abstract Item Type is one that does not inherit from the Root Type."
        rzSelItemTypes = New ItemTypeCollection
        ' The dialog is preloaded with the current abstract IDs and offers only Supplemental item
        ' types; anything other than OK exits with no change, otherwise the chosen types come back
        ' in rzSelItemTypes.
        If Form_Admin_SelectTYPList.DisplayModal(GetAbstractItemTypeIDs, ItemTypes.ItemTypeCategoryFlags.Supplemental, True, "Select Abstract Parent Item Types", rstrText, rzSelItemTypes) <> Windows.Forms.DialogResult.OK Then Exit Sub
        'Type selected so confirm parent types
        If ConfirmParentItemTypeChange(GetParentItemTypeID(), GetAbstractItemTypeIDs, GetParentItemTypeID(), rzSelItemTypes.KeyList) = False Then Exit Sub
        ' Reached only after confirmation; the selected key list replaces the whole abstract list,
        ' and the parent is unchanged because it was passed as both old and new parent.
        PopulateAbstractItemTypes(rzSelItemTypes.KeyList)
        RefeshDetailsAfterParentChange()
    End Sub
    ''' <summary>
    ''' Returns True when the proposed parent set adds or removes no inherited fields, or when the
    ''' user accepts the listed changes. Returns False on inheritance validation errors, on Cancel,
    ''' or on any exception, with errors shown to the user. Example: old merged Item fields {A,B}
    ''' and new {B,C} give one addition (C) and one deletion (A), so rintCnt is 2 and the user sees
    ''' C listed as inherited and A as no longer available.
    ''' </summary>
    Private Function ConfirmParentItemTypeChange(ByVal rstrOldParentTypeID As String, ByVal rzOldAbstractParentTypeIDs As KeyList, ByVal rstrNewParentTypeID As String, ByVal rzNewAbstractParentTypeIDs As KeyList) As Boolean
        Dim rstrDiffs As String
        Dim rintCnt As Integer
        Dim rzOldConsolidatedItemType As ItemType
        Dim rzNewConsolidatedItemType As ItemType
        Dim rzCompareOldCIFields As StringsListComparisonResults
        Dim rzCompareOldCIVFields As StringsListComparisonResults
        Dim rzNewCIFields As KeyList
        Dim rzNewCIVFields As KeyList
        Dim rzOldCIFields As KeyList
        Dim rzOldCIVFields As KeyList

        Try

            'Get the Old consoidated item type
            rzOldConsolidatedItemType = gzSession.Cache.CITypes.BuildMergedItemType(GetParentObjIDs(rstrOldParentTypeID, rzOldAbstractParentTypeIDs), Nothing)
            ' Start from empty key lists so that, when BuildMergedItemType returns Nothing, the
            ' old side compares as having no fields at all.
            rzOldCIFields = New KeyList
            rzOldCIVFields = New KeyList
            If IsNothing(rzOldConsolidatedItemType) = False Then
                rzOldCIFields = rzOldConsolidatedItemType.CIFields.KeyList
                rzOldCIVFields = rzOldConsolidatedItemType.CIVFields.KeyList
            End If

            'Check the new parent type does not cause validation errors
            Dim rzCacheValidationMessages As New CacheValidationMessages
            ' Validation runs against the proposed parents, this item type's own ID and name,
            ' before anything new is merged; any message at all (RC above zero) is shown as a
            ' validation error and the change is refused.
            ItemType.CacheValidation_Inheritance(gzSession.Cache, GetParentObjIDs(rstrNewParentTypeID, rzNewAbstractParentTypeIDs), GetItemTypeID, GetName, rzCacheValidationMessages)
            If rzCacheValidationMessages.RC > 0 Then
                Dim rzEI As New ErrorInfo
                rzCacheValidationMessages.AddToValidationError("Item Type", GetName, rzEI)
                Form_ErrorDisplay.Display(rzEI)
                Return False
            End If
            ' Get the new parent item
            rzNewConsolidatedItemType = gzSession.Cache.CITypes.BuildMergedItemType(GetParentObjIDs(rstrNewParentTypeID, rzNewAbstractParentTypeIDs), Nothing)
            ' Same empty default as the old side: no merged type means every old field is reported
            ' as removed.
            rzNewCIFields = New KeyList
            rzNewCIVFields = New KeyList
            If IsNothing(rzNewConsolidatedItemType) = False Then
                rzNewCIFields = rzNewConsolidatedItemType.CIFields.KeyList
                rzNewCIVFields = rzNewConsolidatedItemType.CIVFields.KeyList
            End If

            ' Additions are later looked up by name in the new merged type and Deletions in the
            ' old one, which matches the order of the arguments passed here.
            rzCompareOldCIFields = Strings.Compare(rzOldCIFields, rzNewCIFields)
            rzCompareOldCIVFields = Strings.Compare(rzOldCIVFields, rzNewCIVFields)

            'Check fields CI fields 
            If rzCompareOldCIFields.Additions.Count > 0 Then
                ' Build list of added fields
                rstrDiffs = rstrDiffs & "The following Item fields will be inherited: " & vbNewLine
                ' Each field name goes on its own tab-indented line; rintCnt totals the entries of
                ' all four lists and decides whether the user is asked at all.
                For Each rstrObjId As String In rzCompareOldCIFields.Additions
                    rstrDiffs = rstrDiffs & vbTab & rzNewConsolidatedItemType.CIFields.Item(rstrObjId).Name & vbNewLine
                    rintCnt += 1
                Next
            End If
            ' Removed fields exist only in the old merged type, so their names are read from
            ' rzOldConsolidatedItemType.
            If rzCompareOldCIFields.Deletions.Count > 0 Then
                ' Build list of removed fields
                rstrDiffs = rstrDiffs & vbNewLine & "The following Item fields will no longer be inherited and so will be unavailable: " & vbNewLine
                For Each rstrObjId As String In rzCompareOldCIFields.Deletions
                    rstrDiffs = rstrDiffs & vbTab & rzOldConsolidatedItemType.CIFields.Item(rstrObjId).Name & vbNewLine
                    rintCnt += 1
                Next
            End If

            'Check fields CIV fields 
            If rzCompareOldCIVFields.Additions.Count > 0 Then
                ' Build list of added fields
                rstrDiffs = rstrDiffs & vbNewLine & "The following Version fields will be inherited: " & vbNewLine
                ' Version fields are reported the same way as Item fields, under their own
                ' heading.
                For Each rstrObjId As String In rzCompareOldCIVFields.Additions
                    rstrDiffs = rstrDiffs & vbTab & rzNewConsolidatedItemType.CIVFields.Item(rstrObjId).Name & vbNewLine
                    rintCnt += 1
                Next
            End If
            If rzCompareOldCIVFields.Deletions.Count > 0 Then
                ' Build list of removed fields
                rstrDiffs = rstrDiffs & vbNewLine & "The following Version fields will no longer be inherited and so will be unavailable: " & vbNewLine
                ' As with Item fields, removed Version field names come from the old merged type.
                For Each rstrObjId As String In rzCompareOldCIVFields.Deletions
                    rstrDiffs = rstrDiffs & vbTab & rzOldConsolidatedItemType.CIVFields.Item(rstrObjId).Name & vbNewLine
                    rintCnt += 1
                Next
            End If


            ' With no field differences the change is accepted silently, even though the parent
            ' IDs themselves changed.
            If rintCnt = 0 Then Return True
            rstrDiffs = rstrDiffs & "Do you wish to continue?"
            ' OK accepts the change; Cancel or closing the box returns False and the caller keeps
            ' the old parents.
            If MsgBox(rstrDiffs, MsgBoxStyle.OkCancel, "Accept changes") = MsgBoxResult.Ok Then Return True
            Return False
        Catch ex As Exception
            ' Any failure while merging or comparing is wrapped by CIG047, displayed, and treated
            ' as a refusal so the controls stay unchanged.
            Form_ErrorDisplay.Display(CIG047(ex))
            Return False
        End Try
    End Function

    Private Sub cmdLifeCycleSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLifeCycleSelect.Click
        Dim rzSelLifeCycles As LifeCycleCollection
        Dim rzLifeCycles As KeyList

        ' The current local lifecycle ID is wrapped in a key list so the selection dialog can show
        ' it as the current choice.
        rzLifeCycles = New KeyList(GetLifeCycleID_Local())
        rzSelLifeCycles = New LifeCycleCollection
        ' On OK only the first selected lifecycle is used (the collection is indexed from 1); an
        ' empty selection leaves the local lifecycle as it was.
        If Form_Admin_SelectLCY.DisplayModal(Nothing, Nothing, rzLifeCycles, False, "Select Lifecycle", "", rzSelLifeCycles) <> Windows.Forms.DialogResult.OK Then Exit Sub
        'Lifecycle selected
        If rzSelLifeCycles.Count > 0 Then PopulateLifecycle_Local(rzSelLifeCycles.Item(1).ObjectID)
    End Sub

    Private Sub cmdLifeCycleDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLifeCycleDisplay.Click
        ' A local lifecycle takes precedence; when none is set the inherited one is shown instead.
        If GetLifeCycleID_Local() <> "" Then
            Form_Admin_LifeCycle.Display(GetLifeCycleID_Local(), Form_Admin_LifeCycle.Mode.eDisplay)
        Else
            Form_Admin_LifeCycle.Display(GetLifeCycleID_Inherited(), Form_Admin_LifeCycle.Mode.eDisplay)
        End If
    End Sub


    Private Sub cmdLifecycleClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLifeCycleClear.Click
        ' Blanking the local lifecycle means the lifecycle inherited from the parent applies.
        PopulateLifecycle_Local("")
    End Sub

    Private Sub cmdSelectReasonItemTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReasonItemTypesSelect.Click
        Dim rstrText As String
        Dim rzSelItemTypes As ItemTypeCollection

        ' Explanatory text shown inside the selection dialog, naming the item type being edited.
        rstrText = "Items of which Item Types can be used as Reason Objects for items of Item Type '" & GetName() & "'." & vbNewLine & _
            "This list contains all Item Types that can be used as a Reason, i.e they have 'Change Agent' set and their Lifecycle contains at least one Status that is set as a 'Change' status."
        rzSelItemTypes = New ItemTypeCollection
        ' The dialog lists Creatable item types with the current reason types preselected;
        ' anything but OK leaves the list unchanged.
        If Form_Admin_SelectTYPList.DisplayModal(GetReasonItemTypes, ItemTypes.ItemTypeCategoryFlags.Creatable, False, "Select the Item Types that can be used as a ""Reason"" for " & GetName(), rstrText, rzSelItemTypes) <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The selected key list replaces the whole reason list; unlike parent changes, no
        ' confirmation step is involved.
        PopulateReasonItemTypes_Local(rzSelItemTypes.KeyList)

    End Sub

#End Region

#Region " MouseHover "

    ''' <summary>
    ''' Each hover handler builds a fresh HTML topic and passes it to PopulateHelpText; some also
    ''' fire on MouseEnter so the pane updates as soon as the pointer arrives.
    ''' </summary>
    Private Sub txtName_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.MouseHover, lblName.MouseHover
        PopulateHelpText(GetHelpText_Name)
    End Sub
    Private Sub chkVersionable_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsVersionable.MouseHover
        PopulateHelpText(GetHelpText_Versionable)
    End Sub
    Private Sub txtObjID_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtObjID.MouseEnter, txtObjID.MouseHover, lblObjectID.MouseHover
        PopulateHelpText(GetHelpText_ID)
    End Sub
    Private Sub txtDesc_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.MouseEnter, txtDescription.MouseHover, lblDescription.MouseHover
        PopulateHelpText(GetHelpText_Description)
    End Sub
    Private Sub txtParentItemType_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParentItemType.MouseHover, lblParentItemType.MouseHover
        PopulateHelpText(GetHelpText_ParentItemType)
    End Sub
    Private Sub txtAbstractItemType_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbstractItemTypes.MouseHover, lblAbstractParentItemTypes.MouseHover, cmdAbstractItemTypesSelect.MouseHover
        PopulateHelpText(GetHelpText_AbstractItemType)
    End Sub
    Private Sub txtAutoGenPrefix_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoGenPrefix_Local.MouseEnter, txtAutoGenPrefix_Local.MouseHover, txtAutoGenPrefix_Inherited.MouseHover, lblAutoGenPrefix.MouseHover, lblAutoGenPrefix_Local.MouseEnter, lblAutoGenPrefix_Local.MouseHover, optAutoGenPrefix_Local.MouseHover
        PopulateHelpText(GetHelpText_AutoGenPrefix)
    End Sub
    Private Sub txtThreshold_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThresholds_Local.MouseHover, txtThresholds_Inherited.MouseHover, lblThresholds.MouseHover
        PopulateHelpText(GetHelpText_Threshold)
    End Sub
    Private Sub txtLifeCycle_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLifecycle_Local.MouseHover, cmdLifeCycleClear.MouseHover, cmdLifeCycleDisplay.MouseHover, cmdLifeCycleSelect.MouseHover, lblLifecycle.MouseHover, txtLifecycle_Inherited.MouseHover
        PopulateHelpText(GetHelpText_LifeCycle)
    End Sub

    ''' <summary>
    ''' Shows the given HTML string in the top help browser pane.
    ''' </summary>
    Private Sub PopulateHelpText(ByVal rstrText As String)
        ucWebBrowser_HelpText_Top.DisplayHTML(rstrText)
    End Sub
    ''' <summary>
    ''' The parameterless overload does not touch the browser; it fills three fixed labels with
    ''' plain help text for the flags, Object Spec and reasons areas.
    ''' </summary>
    Private Sub PopulateHelpText()
        lblHelp_Flags.Text = "Creatable : Can an Item be created with this Item Type. Creatable Item Types cannot be inherited from." & vbNewLine & vbNewLine & _
            "File : Does this Item Type represent a File object - not currently used." & vbNewLine & vbNewLine & _
            "Change Agent : Can an Item of this Item Type be used as an Agent for Change/Reason " & vbNewLine & vbNewLine & _
            "Listing Allowed : This determines what is displayed when this Item Type is selected in the Item Explorer. If 'Yes' then a list of all Items are displayed If 'No' then a Simple Query form is presented to specify the criteria of the Items to display. Used when there are too many items to want to list them all."
        lblHelp_ObjectSpec.Text = "The Object Spec of an Item states how it is described when referred to anywhere other than on the Display Item screen. For Example if A has a relationship with B, then on the Item Display screen for A there will be a reference to B and its ObjectSpec will be used.  Similarly when B is displayed then, if there is a FormDisplayItem for the ValidLink, then the ObjectSpec for A will be used." & vbNewLine & _
            "Format : put the Object ID of the Field in square brackets. e.g. [FLD:OBJECTID]" & vbNewLine & _
            "If the Field required is defined in the metadata (e.g. the Status) then put the Field between '^'s. e.g. ^[FLD:O$CISTATUS]^" & vbNewLine & _
            "If the Item Type is Versionable then the Version Object Spec will always be prefixed with its Stem Object Spec"
        lblHelp_Reasons.Text = "A list of the Item Types that can be used as a 'Reason' for Items of this Item Type." & vbNewLine & _
            "Such Item Types must have 'Change Agent' set to 'Yes', and must have a Lifecycle that contains at least one Status that has 'IsChange' set to True."
    End Sub
    ''' <summary>
    ''' Initialise resets the shared mzHelp formatter, so each topic starts empty; without it text
    ''' from the previous hover would remain.
    ''' </summary>
    Private Function GetHelpText_Name() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Name")
        mzHelp.AddText("The presented name of the Item Type. Unlike the ID, the Name can change as all internal references to the Item Type use the ID and not the Name.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_Versionable() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Versionable")
        mzHelp.AddText("Can versions be created for Items of this Type. Can only be set at the creation of the Item Type.")
        mzHelp.AddText("If an Item is Versionable, and wants to be creatable, then it must (directly or indirectly) inhert from the Versionable type(#EXTYP:$VER#/EX).")
        mzHelp.AddText("If an Item is NOT Versionable, and wants to be creatable, then it must (directly or indirectly) inhert from the Non Versionable type(#EXTYP:$NONVER#/EX).")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_ID() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Object ID")
        mzHelp.AddText("The immutable ID of the Item Type. This can be set when creating an Item Type (format is '#EXTYP:&lt;something unique&gt;#/EX'). But cannot later be changed.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_Description() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Description")
        mzHelp.AddText("An optional description of the Item Type.")
        Return mzHelp.HTMLToString()
    End Function
    ''' <summary>
    ''' Appends the common inheritance paragraph to the caller's formatter; both callers ignore the
    ''' return value and read the formatter afterwards.
    ''' </summary>
    Private Function GetHelpText_ParentInfo(ByRef rzHelp As HelpTextFormatter) As String
        rzHelp.AddText("Item Types can 'inherit' other Item Types by specifying one to be the parent of another. When an Item Type is inherited all the Fields, Rules, Display Items and Sections from the parent are treated as if they were defined on the child.  This feature allows Fields to be defined once and used in multiple places.")
    End Function
    ''' <summary>
    ''' Combines the shared inheritance paragraph with parent-specific rules, separated by NewLine
    ''' calls.
    ''' </summary>
    Private Function GetHelpText_ParentItemType() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Parent Item Types")
        GetHelpText_ParentInfo(mzHelp)
        mzHelp.NewLine()
        mzHelp.AddText("Every Item Type may inherit from one, and only one, parent ItemType that inherits (directly or indirectly) from the Root ItemType (#EXTYP:$ROOT#/EX).")
        mzHelp.AddText("If the ItemType is to be versionable then it should inherit (directly or indirectly) from the 'Versionable' ItemType (#EXTYP:$VER#/EX).")
        mzHelp.AddText("If the ItemType is not to be versionable then it should inherit (directly or indirectly) from the 'Non Versionable' ItemType (#EXTYP:$NONVER#/EX).")
        mzHelp.AddText("If it does not inherit from #EXTYP:$ROOT#/EX then it is an 'abstract' Item Type, it cannot be created and can only be used by being inherited.")
        mzHelp.NewLine()
        mzHelp.AddText("Note: ItemTypes '#EXTYP:$NONVER#/EX' and '#EXTYP:$VER#/EX' both inherit from #EXTYP:$ROOT#/EX.")
        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Reuses the same inheritance paragraph, then adds the abstract-parent rule.
    ''' </summary>
    Private Function GetHelpText_AbstractItemType() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Abstract Parent Item Types")
        GetHelpText_ParentInfo(mzHelp)
        mzHelp.NewLine()
        mzHelp.AddText("An Item Type may inherit from zero or many 'abstract' Item Types (i.e. an Item Type that does not inherit from #EXTYP:$ROOT#/EX and is therefore not Creatable).")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_AutoGenPrefix() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Generate Item Name")
        mzHelp.AddText("If a prefix is specified then Items of this Item Type will have their Names generated automatically by Cimera and they will not be able to be changed. The generated name will be the Prefix value concatenated with the next available sequence number.")
        mzHelp.NewLine()
        mzHelp.AddText("The next available sequence number can be zero padded to make it a fixed length. This is achieved by adding a number of $ symbols after the prefix representing the number of numberic digits. So for example PR$$$$ will result in the first generated name being PR0001.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_LifeCycle() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Lifecycle")
        mzHelp.AddText("The Lifecycle that items of this Item Type will have. Leave blank to use the Lifecycle inherited from its parent.")
        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Uses its own new formatter instead of mzHelp because the Shared overload builds into
    ''' whatever formatter it is given, and a new one starts empty.
    ''' </summary>
    Private Function GetHelpText_Threshold() As String
        Dim rzHelp As New HelpTextFormatter
        GetHelpText_Threshold(rzHelp)
        Return rzHelp.HTMLToString
    End Function

    ''' <summary>
    ''' Shared so other forms can embed threshold help in their own formatter; it does not call
    ''' Initialise, so callers must pass an empty or deliberately prefilled formatter.
    ''' </summary>
    Public Shared Function GetHelpText_Threshold(ByRef rzHelp As HelpTextFormatter) As String
        rzHelp.AddHead("Threshold Colours")
        rzHelp.AddText("Set the background & foreground colours of the Item if a specific condition is met. The condition can be based on any field on the current Item.")
        rzHelp.AddText("Symbolics can be used in the expressions to represent, for example, the contents of another field.")
        rzHelp.NewLine()
        rzHelp.AddText("A Threshold is a collection of Condition-BackColour-ForeColour sets.")
        rzHelp.AddExample("     condition1 | backcolour1 | forecolour1")
        rzHelp.AddExample(vbTab & "    condition2 | backcolour2 | forecolour2")
        rzHelp.NewLine()
        rzHelp.AddText("Each condition is evaluated in order and if equates to 'True' then the Item has its background/foreground colours set to the specified colours.")
        rzHelp.AddText("If either of the background or foreground colours are not set then the default colour will be used.")
        rzHelp.AddText("Both the '|' characters MUST be specified even if the colour is blank.")
        rzHelp.NewLine()
        rzHelp.AddText("Symbolics")
        rzHelp.AddText("     #EX[FLD:?MYFIELDID]#/EX  the ID of the Field to test")
        rzHelp.AddText("     #EX[NOW]#/EX      substitute the current date in format yyyy-MM-dd")
        rzHelp.AddText("     #EX[NOW+999]#/EX  substitute the current date and add the specified number of days")
        rzHelp.AddText("     #EX[NOW-999]#/EX  substitute the current date and subtract the specified number of days")
        rzHelp.AddText("     #EXNOW#/EX can have a suffix of D, H or M to indicate whether to add/subtract days, minutes or hours (default days)")
        rzHelp.AddText("     #EXNOW#/EX can have a suffix of WD, WH or WM to indicate whether to add/subtract working days, minutes or hours")
        rzHelp.NewLine()
        rzHelp.AddText("e.g.")
        rzHelp.AddExample("     AND([FLD:INUM] > 20, [FLD:AMYFIELD] = 'pear')      | #00FF00 | #121212")
        rzHelp.AddExample("     OR ([FLD:INUM] > 10, [FLD:AMYDATE] > '2000-07-31') | #00FF00 |        ")
        rzHelp.AddText("If the contents of the field 'FLD:INUM' is over 20, AND the contents of field 'FLD:AMYFIELD' is 'pear' then set the background colour to green (#00FF00) and the foreground colour to #121212.  If that condition is not met then if the contents of field 'FLD:INUM' is over 10, or the date 'FLD:AMYDATE' is after 31st July 2000 then set the background colour to green (#00FF00) but do not change the back colour. If neither conditions are met the normal colours are used.")
        rzHelp.NewLine()
        ' Ends the topic with the expression help that Form_Admin_FieldRule appends to the same
        ' formatter.
        Form_Admin_FieldRule.GetHelpText_Expression(rzHelp)
    End Function

#End Region

#Region " UpdateHandler "

    'UpdateHandler
    'this sub is called when an update is broadcast by the cache to the client.  
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' The broadcast is forwarded to both field section set controls, Item fields first and
        ' then Version fields; the form takes no other action on it.
        mUC_CIFieldSectionSet.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        mUC_CIVFieldSectionSet.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
    End Sub

#End Region

End Class
