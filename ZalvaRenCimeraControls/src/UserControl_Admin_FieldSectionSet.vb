' A Windows Forms user control that shows eight child admin list controls inside the groups of an
' Infragistics explorer bar: field definitions, field rules, form display items and form sections,
' each with an inherited and a local copy. Initialise must run first. It stores the host type or
' link, the item/version/link mode and the read-only flag, parents and docks each child into its
' group container, initialises the child with this control as owner, and sets inherited groups
' collapsed and local groups expanded. The Add and Remove methods pass collections to the matching
' children and then call SetContainingPanelHeight, which resizes every group and rewrites its
' caption count. The getter functions read collections back from the children. The
' "PlusInheritedCosAbstract" functions merge the inherited lists with collections from the
' session's merged root type when the host is abstract.
Option Explicit On
Option Strict On

Imports Infragistics.Win.UltraWinExplorerBar
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.GUIUtilities

Public Class UserControl_Admin_FieldSectionSet
    Implements IUpdateHandler

    ''' <summary>
    ''' The eight child controls are created along with this control, but they are not placed in any
    ''' container or initialised until Initialise runs. Each has the same layout members (pnlHeader,
    ''' lvwList, pnlButtons, Count), and SetContainingPanelHeight uses these to size its group.
    ''' </summary>
    Private mUC_FieldDefs_Inherited As New UserControl_Admin_FieldDefs
    Private mUC_FieldDefs_Local As New UserControl_Admin_FieldDefs

    Private mUC_FieldRules_Inherited As New UserControl_Admin_FieldRules
    Private mUC_FieldRules_Local As New UserControl_Admin_FieldRules

    Private mUC_FormDisplayItems_Inherited As New UserControl_Admin_FormDisplayItems
    Private mUC_FormDisplayItems_Local As New UserControl_Admin_FormDisplayItems

    Private mUC_FormSections_Inherited As New UserControl_Admin_FormSections
    Private mUC_FormSections_Local As New UserControl_Admin_FormSections


    ''' <summary>
    ''' The host item type is used when meItemVersionLink is not Link, and the host link is used
    ''' when it is. GetHostObjectID chooses between them on that basis.
    ''' </summary>
    Private mzHostItemType As ItemType
    Private mzHostLink As Link
    Private mblnReadOnly As Boolean
    ''' <summary>
    ''' Selects which merged-root collections (CI or CIV) the CosAbstract getters return. In Link
    ''' mode it makes them and HostItemTypeParentObjIDs return empty results.
    ''' </summary>
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
    ''' <summary>
    ''' Gates every CosAbstract getter: when False, they return a new empty collection whatever the
    ''' mode.
    ''' </summary>
    Private mblnIsAbstract As Boolean

    Private mblnInternalChange_NoEvent As Boolean = False
    ''' <summary>
    ''' Stored here and returned by HostItemTypeParentObjIDs, except in Link mode.
    ''' </summary>
    Private mzHostItemTypeParentObjIDs As New KeyList

    ''' <summary>
    ''' These keys must match the keys of the groups defined on UltraExplorerBar1, or every
    ''' Groups(key) lookup in this control will not find its group.
    ''' </summary>
    Private Const mcstrFieldDefsInherited As String = "FIELDDEFSINHERITED"
    Private Const mcstrFieldDefsLocal As String = "FIELDDEFSLOCAL"
    Private Const mcstrFieldRulesInherited As String = "FIELDRULESINHERITED"
    Private Const mcstrFieldRulesLocal As String = "FIELDRULESLOCAL"

    Private Const mcstrFormDisplayItemsInherited As String = "FORMDISPLAYITEMSINHERITED"
    Private Const mcstrFormDisplayItemsLocal As String = "FORMDISPLAYITEMSLOCAL"
    Private Const mcstrFormSectionsInherited As String = "FORMSECTIONSINHERITED"
    Private Const mcstrFormSectionsLocal As String = "FORMSECTIONSLOCAL"

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' Must be called once before any Add, Remove or Get call, because it gives the children their
    ''' mode, owner and read-only flag. Calling it a second time would add the same child controls
    ''' to their containers again.
    ''' </summary>
    Public Sub Initialise(ByVal rstrHeaderText As String, _
                           ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                           ByVal rblnIsAbstract As Boolean, _
                           ByVal rzHostItemType As ItemType, _
                           ByVal rzHostLink As Link, _
                           ByVal rblnReadOnly As Boolean)

        mblnReadOnly = rblnReadOnly

        meItemVersionLink = reItemVersionLink
        mblnIsAbstract = rblnIsAbstract
        mzHostItemType = rzHostItemType
        mzHostLink = rzHostLink

        lblHeader.Text = rstrHeaderText
        lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        ' With no header text, the header panel is collapsed to zero height so that the container
        ' docked with Fill takes the full area.
        If lblHeader.Text = "" Then
            pnlHeader.Height = 0
        End If


        pnlContainer.Visible = True
        pnlContainer.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill

        ' Each child is placed into the explorer bar container of its own group, so the container
        ' name decides under which captioned group the list appears.
        ExplorerBarContainer_FieldsInherited.Controls.Add(mUC_FieldDefs_Inherited)
        ExplorerBarContainer_FieldsLocal.Controls.Add(mUC_FieldDefs_Local)

        ExplorerBarContainer_RulesInherited.Controls.Add(mUC_FieldRules_Inherited)
        ExplorerBarContainer_RulesLocal.Controls.Add(mUC_FieldRules_Local)

        ExplorerBarContainer_FormDisplaytemsInherited.Controls.Add(mUC_FormDisplayItems_Inherited)
        ExplorerBarContainer_FormDisplayItemsLocal.Controls.Add(mUC_FormDisplayItems_Local)
        ExplorerBarContainer_FormSectionsInherited.Controls.Add(mUC_FormSections_Inherited)
        ExplorerBarContainer_FormSectionsLocal.Controls.Add(mUC_FormSections_Local)


        mUC_FieldDefs_Inherited.Dock = System.Windows.Forms.DockStyle.Fill
        mUC_FieldDefs_Local.Dock = System.Windows.Forms.DockStyle.Fill

        mUC_FieldRules_Inherited.Dock = System.Windows.Forms.DockStyle.Fill
        mUC_FieldRules_Local.Dock = System.Windows.Forms.DockStyle.Fill

        mUC_FormDisplayItems_Inherited.Dock = System.Windows.Forms.DockStyle.Fill
        mUC_FormDisplayItems_Local.Dock = System.Windows.Forms.DockStyle.Fill
        mUC_FormSections_Inherited.Dock = System.Windows.Forms.DockStyle.Fill
        mUC_FormSections_Local.Dock = System.Windows.Forms.DockStyle.Fill


        ' This first sizing happens before the children are initialised, so heights and captions
        ' reflect the children's state at this point. The Add and Remove methods recompute them
        ' later.
        SetContainingPanelHeight()

        ' Me is passed so each child holds a reference back to this control. The field definition
        ' children take an extra trailing True argument that the other children are not given.
        mUC_FieldDefs_Inherited.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Inherited, mblnReadOnly, True)
        mUC_FieldDefs_Local.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Local, mblnReadOnly, True)

        mUC_FieldRules_Inherited.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Inherited, mblnReadOnly)
        mUC_FieldRules_Local.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Local, mblnReadOnly)

        mUC_FormDisplayItems_Inherited.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Inherited, mblnReadOnly)
        mUC_FormDisplayItems_Local.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Local, mblnReadOnly)
        mUC_FormSections_Inherited.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Inherited, mblnReadOnly)
        mUC_FormSections_Local.Initialise("", meItemVersionLink, Me, CimeraCommonFunctions.eInheritedOrLocal.Local, mblnReadOnly)

        ' Runs after sizing. SetExplorerBarHeight restores whatever expansion state a group had,
        ' so these lines decide the starting state: inherited collapsed, local expanded.
        UltraExplorerBar1.Groups(mcstrFieldDefsInherited).Expanded = False
        UltraExplorerBar1.Groups(mcstrFieldDefsLocal).Expanded = True
        UltraExplorerBar1.Groups(mcstrFieldRulesInherited).Expanded = False
        UltraExplorerBar1.Groups(mcstrFieldRulesLocal).Expanded = True
        UltraExplorerBar1.Groups(mcstrFormDisplayItemsInherited).Expanded = False
        UltraExplorerBar1.Groups(mcstrFormDisplayItemsLocal).Expanded = True
        UltraExplorerBar1.Groups(mcstrFormSectionsInherited).Expanded = False
        UltraExplorerBar1.Groups(mcstrFormSectionsLocal).Expanded = True

    End Sub

    ''' <summary>
    ''' For each group, the wanted height is the child's header height plus the height that
    ''' lvwList.DisplaySpecificNumberofRows returns for the child's Count, plus the button panel
    ''' height, capped at 450. For example, a header of 30, rows of 200 and buttons of 40 give 270,
    ''' which is used as is. Rows of 500 would give 570, which is cut to 450. The captions are
    ''' rebuilt in the same pass so the counts stay in step with the heights.
    ''' </summary>
    Public Sub SetContainingPanelHeight()

        Dim nHeader As Integer = 33

        Dim nExtraLinesinListView As Integer = 16
        Dim nHeightPerRow As Integer = 35


        SetExplorerBarHeight(mcstrFieldDefsInherited, 450, mUC_FieldDefs_Inherited.pnlHeader.Height + mUC_FieldDefs_Inherited.lvwList.DisplaySpecificNumberofRows(mUC_FieldDefs_Inherited.Count) + mUC_FieldDefs_Inherited.pnlButtons.Height)
        SetExplorerBarHeight(mcstrFieldDefsLocal, 450, mUC_FieldDefs_Local.pnlHeader.Height + mUC_FieldDefs_Local.lvwList.DisplaySpecificNumberofRows(mUC_FieldDefs_Local.Count) + mUC_FieldDefs_Local.pnlButtons.Height)

        SetExplorerBarHeight(mcstrFieldRulesInherited, 450, mUC_FieldRules_Inherited.pnlHeader.Height + mUC_FieldRules_Inherited.lvwList.DisplaySpecificNumberofRows(mUC_FieldRules_Inherited.Count) + mUC_FieldRules_Inherited.pnlButtons.Height)
        SetExplorerBarHeight(mcstrFieldRulesLocal, 450, mUC_FieldRules_Local.pnlHeader.Height + mUC_FieldRules_Local.lvwList.DisplaySpecificNumberofRows(mUC_FieldRules_Local.Count) + mUC_FieldRules_Local.pnlButtons.Height)

        SetExplorerBarHeight(mcstrFormDisplayItemsInherited, 450, mUC_FormDisplayItems_Inherited.pnlHeader.Height + mUC_FormDisplayItems_Inherited.lvwList.DisplaySpecificNumberofRows(mUC_FormDisplayItems_Inherited.Count) + mUC_FormDisplayItems_Inherited.pnlButtons.Height)
        SetExplorerBarHeight(mcstrFormDisplayItemsLocal, 450, mUC_FormDisplayItems_Local.pnlHeader.Height + mUC_FormDisplayItems_Local.lvwList.DisplaySpecificNumberofRows(mUC_FormDisplayItems_Local.Count) + mUC_FormDisplayItems_Local.pnlButtons.Height)
        SetExplorerBarHeight(mcstrFormSectionsInherited, 450, mUC_FormSections_Inherited.pnlHeader.Height + mUC_FormSections_Inherited.lvwList.DisplaySpecificNumberofRows(mUC_FormSections_Inherited.Count) + mUC_FormSections_Inherited.pnlButtons.Height)
        SetExplorerBarHeight(mcstrFormSectionsLocal, 450, mUC_FormSections_Local.pnlHeader.Height + mUC_FormSections_Local.lvwList.DisplaySpecificNumberofRows(mUC_FormSections_Local.Count) + mUC_FormSections_Local.pnlButtons.Height)

        UltraExplorerBar1.Groups(mcstrFieldDefsInherited).Text = "Field Definition - Inherited  [" & mUC_FieldDefs_Inherited.Count.ToString & "]"
        UltraExplorerBar1.Groups(mcstrFieldDefsLocal).Text = "Field Definition - Local  [" & mUC_FieldDefs_Local.Count.ToString & "]"

        UltraExplorerBar1.Groups(mcstrFieldRulesInherited).Text = "Field Rule - Inherited  [" & mUC_FieldRules_Inherited.Count.ToString & "]"
        ' The local field rule and form display item captions show two counts, Count_Inherited and
        ' Count_Local, for example "[2,5]". The other captions show the single Count.
        UltraExplorerBar1.Groups(mcstrFieldRulesLocal).Text = "Field Rule - Local [" & mUC_FieldRules_Local.Count_Inherited.ToString & "," & mUC_FieldRules_Local.Count_Local.ToString & "]"

        UltraExplorerBar1.Groups(mcstrFormDisplayItemsInherited).Text = "Form Display Item - Inherited [" & mUC_FormDisplayItems_Inherited.Count.ToString & "]"
        UltraExplorerBar1.Groups(mcstrFormDisplayItemsLocal).Text = "Form Display Item - Local [" & mUC_FormDisplayItems_Local.Count_Inherited.ToString & "," & mUC_FormDisplayItems_Local.Count_Local.ToString & "]"
        UltraExplorerBar1.Groups(mcstrFormSectionsInherited).Text = "Form Section - Inherited [" & mUC_FormSections_Inherited.Count.ToString & "]"
        UltraExplorerBar1.Groups(mcstrFormSectionsLocal).Text = "Form Section - Local [" & mUC_FormSections_Local.Count.ToString & "]"


    End Sub

    ''' <summary>
    ''' The parameter named rintHeightMin carries the computed content height, and Math.Min keeps
    ''' the smaller of that value and rintHeightMax. The group is expanded while its container
    ''' height is assigned, then returned to its earlier Expanded value, so a group the user
    ''' collapsed stays collapsed.
    ''' </summary>
    Private Sub SetExplorerBarHeight(ByVal rstrKey As String, ByVal rintHeightMax As Integer, ByVal rintHeightMin As Integer)


        Dim blnCurrentstate As Boolean = Me.UltraExplorerBar1.Groups(rstrKey).Expanded

        Me.UltraExplorerBar1.Groups(rstrKey).Expanded = True
        Me.UltraExplorerBar1.Groups(rstrKey).Container.Height = Math.Min(rintHeightMin, rintHeightMax)
        Me.UltraExplorerBar1.Groups(rstrKey).Expanded = blnCurrentstate

    End Sub


    ''' <summary>
    ''' Each local collection goes to its matching local child, and the heights and captions are
    ''' then recomputed so the new counts show.
    ''' </summary>
    Public Sub AddFieldSectionSet_Local(ByVal rzFieldDefsLocal As FieldDefCollection, _
                          ByVal rzFieldRulesLocal As FieldRuleCollection, _
                          ByVal rzFormDisplayItemsLocal As FormDisplayItemCollection, _
                          ByVal rzFormSectionsLocal As FormSectionCollection)

        mUC_FieldDefs_Local.AddFieldDefs(rzFieldDefsLocal)
        mUC_FieldRules_Local.AddFieldRules(rzFieldRulesLocal)
        mUC_FormSections_Local.AddFormSections(rzFormSectionsLocal)
        mUC_FormDisplayItems_Local.AddFormDisplayItems(rzFormDisplayItemsLocal)

        SetContainingPanelHeight()

    End Sub

    ''' <summary>
    ''' The same set of field IDs is removed from the local definitions, rules and display items.
    ''' Local form sections are not touched by this call.
    ''' </summary>
    Public Sub RemoveFieldIDsFromFieldSectionSet_Local(ByVal rzFieldIDs As KeyList)

        mUC_FieldDefs_Local.RemoveFieldDefs(rzFieldIDs)
        mUC_FieldRules_Local.RemoveFieldRules(rzFieldIDs)
        mUC_FormDisplayItems_Local.RemoveFormDisplayItems(rzFieldIDs)

        SetContainingPanelHeight()

    End Sub
    ''' <summary>
    ''' Passes RemoveAllLinks to the local form display item child, then resizes, because the item
    ''' count shown in the caption may change.
    ''' </summary>
    Public Sub RemoveLinksFromFormDisplayItems_Local()

        mUC_FormDisplayItems_Local.RemoveAllLinks()

        SetContainingPanelHeight()

    End Sub
    ''' <summary>
    ''' Mirrors AddFieldSectionSet_Local for the four inherited children, followed by a resize and
    ''' caption refresh.
    ''' </summary>
    Public Sub AddFieldSectionSet_Inherited(ByVal rzFieldDefsInherited As FieldDefCollection, _
                          ByVal rzFieldRulesInherited As FieldRuleCollection, _
                          ByVal rzFormDisplayItemsInherited As FormDisplayItemCollection, _
                          ByVal rzFormSectionsInherited As FormSectionCollection)

        mUC_FieldDefs_Inherited.AddFieldDefs(rzFieldDefsInherited)
        mUC_FieldRules_Inherited.AddFieldRules(rzFieldRulesInherited)
        mUC_FormSections_Inherited.AddFormSections(rzFormSectionsInherited)
        mUC_FormDisplayItems_Inherited.AddFormDisplayItems(rzFormDisplayItemsInherited)

        SetContainingPanelHeight()

    End Sub
    ''' <summary>
    ''' Removes by matching collections rather than by field IDs, and does include form sections.
    ''' The heights are recomputed afterwards.
    ''' </summary>
    Public Sub RemoveFieldSectionSet_Inherited(ByVal rzFieldDefsInherited As FieldDefCollection, _
                    ByVal rzFieldRulesInherited As FieldRuleCollection, _
                    ByVal rzFormDisplayItemsInherited As FormDisplayItemCollection, _
                    ByVal rzFormSectionsInherited As FormSectionCollection)


        mUC_FieldDefs_Inherited.RemoveFieldDefs(rzFieldDefsInherited)
        mUC_FieldRules_Inherited.RemoveFieldRules(rzFieldRulesInherited)
        mUC_FormDisplayItems_Inherited.RemoveFormDisplayItems(rzFormDisplayItemsInherited)
        mUC_FormSections_Inherited.RemoveFormSections(rzFormSectionsInherited)

        SetContainingPanelHeight()

    End Sub
    ''' <summary>
    ''' Unlike the Add and Remove methods, this does not call SetContainingPanelHeight. Group
    ''' heights and caption counts keep their old values until some later call recomputes them.
    ''' </summary>
    Public Sub ClearFieldSectionSet_Inherited()

        'This sub is different to RemoveFieldSectionSet (above)
        'as it clears the ListView and the stored objects cache.
        'The above RemoveFieldSectionSet only clears the listview.

        mUC_FieldDefs_Inherited.ClearFieldDefs()
        mUC_FieldRules_Inherited.ClearFieldRules()
        mUC_FormDisplayItems_Inherited.ClearFormDisplayItems()
        mUC_FormSections_Inherited.ClearFormSections()

    End Sub

    ''' <summary>
    ''' Refreshes the four local list views in a fixed order. It does not resize the groups or
    ''' update the captions.
    ''' </summary>
    Public Sub RefreshAll_DefsRulesFDIsSections_Local()
        RefreshFieldDefs_Local()
        RefreshFieldRules_Local()
        RefreshFormDisplayItems_Local()
        RefreshFormSections_Local()

    End Sub

    Public Sub RefreshFieldDefs_Local()

        mUC_FieldDefs_Local.RefreshFieldDefListview()


    End Sub
    Public Sub RefreshFieldRules_Local()

        mUC_FieldRules_Local.RefreshFieldRulesListview()


    End Sub

    Public Sub RefreshFormDisplayItems_Local()

        mUC_FormDisplayItems_Local.RefreshFormDisplayItemsListview()

    End Sub

    Public Sub RefreshFormSections_Local()

        mUC_FormSections_Local.RefreshFormSectionsListview()

    End Sub


    ''' <summary>
    ''' These report whether the local child's list view holds an error. There is no matching check
    ''' for field definitions in this control.
    ''' </summary>
    Public Function FieldRules_Local_Error() As Boolean
        Return mUC_FieldRules_Local.ListViewContainsError
    End Function


    Public Function FormDisplayItems_Local_Error() As Boolean
        Return mUC_FormDisplayItems_Local.ListViewContainsError
    End Function
    Public Function FormSections_Local_Error() As Boolean
        Return mUC_FormSections_Local.ListViewContainsError
    End Function

    ''' <summary>
    ''' The local collection and the merged inherited-plus-abstract collection are handed to the
    ''' shared FieldDefCollection.GetFieldDef, which decides precedence between them. The merged
    ''' collection is rebuilt on every call.
    ''' </summary>
    Public Function GetFieldDefFromLocalOrInherited(ByVal rstrFieldID As String) As FieldDef
        Return FieldDefCollection.GetFieldDef(GetFieldDefsLocal, GetFieldDefsInheritedPlusInheritedCosAbstract, rstrFieldID)
    End Function

    Public Function GetFormSectionFromLocalOrInherited(ByVal rstrFormSectionID As String) As FormSection
        Return FormSectionCollection.GetFormSection(GetFormSectionsLocal, GetFormSectionsInheritedPlusInheritedCosAbstract, rstrFormSectionID)
    End Function

    Public Function GetFieldDefsLocal() As FieldDefCollection
        Return mUC_FieldDefs_Local.GetFieldDefs
    End Function

    Public Function GetFieldDefsInherited() As FieldDefCollection
        Return mUC_FieldDefs_Inherited.GetFieldDefs
    End Function

    ''' <summary>
    ''' A host whose ID is the type or link root has nothing to inherit, so an empty collection is
    ''' returned. A missing host gives "" from GetHostObjectID and does not take this shortcut.
    ''' </summary>
    Public Function GetFieldDefsInheritedPlusInheritedCosAbstract() As FieldDefCollection
        'Used to FieldID awareness/validation of fields (i.e. they are availabe from host)

        If Me.GetHostObjectID = "TYP:$ROOT" OrElse Me.GetHostObjectID = "LNK:$ROOT" Then Return New FieldDefCollection

        ' Inherited definitions are copied first. Abstract-root definitions are then added only if
        ' their ID is not already present. For example, inherited {A,B} and abstract {B,C} give A,
        ' the inherited B, then C.
        Dim nCollection As New FieldDefCollection

        For Each zFieldDef As FieldDef In GetFieldDefsInherited()
            nCollection.Add(zFieldDef)
        Next

        For Each zFieldDef As FieldDef In GetFieldDefsInheritedCosAbstract()
            If nCollection.Exists(zFieldDef.ID) = False Then
                nCollection.Add(zFieldDef)
            End If
        Next
        Return nCollection
    End Function
    ''' <summary>
    ''' Follows the same merge as the field definitions, but keyed on FieldId. An abstract rule is
    ''' therefore skipped whenever any inherited rule already exists for that field.
    ''' </summary>
    Public Function GetFieldRulesInheritedPlusInheritedCosAbstract() As FieldRuleCollection
        'Used to FieldID awareness/validation of Rules

        If Me.GetHostObjectID = "TYP:$ROOT" OrElse Me.GetHostObjectID = "LNK:$ROOT" Then Return New FieldRuleCollection

        Dim nCollection As New FieldRuleCollection

        For Each zFieldRule As FieldRule In GetFieldRulesInherited()
            nCollection.Add(zFieldRule)
        Next

        For Each zFieldRule As FieldRule In GetFieldRulesInheritedCosAbstract()
            If nCollection.Exists(zFieldRule.FieldId) = False Then
                nCollection.Add(zFieldRule)
            End If
        Next
        Return nCollection
    End Function


    ''' <summary>
    ''' Follows the same root shortcut and merge, with duplicates detected by ObjectID and the
    ''' inherited entry kept.
    ''' </summary>
    Public Function GetFormDisplayItemsInheritedPlusInheritedCosAbstract() As FormDisplayItemCollection

        If Me.GetHostObjectID = "TYP:$ROOT" OrElse Me.GetHostObjectID = "LNK:$ROOT" Then Return New FormDisplayItemCollection

        Dim nCollection As New FormDisplayItemCollection

        For Each zFormDisplayItem As FormDisplayItem In GetFormDisplayItemsInherited()
            nCollection.Add(zFormDisplayItem)
        Next

        For Each zFormDisplayItem As FormDisplayItem In GetFormDisplayItemsInheritedCosAbstract()
            If nCollection.Exists(zFormDisplayItem.ObjectID) = False Then
                nCollection.Add(zFormDisplayItem)
            End If
        Next
        Return nCollection


    End Function
    ''' <summary>
    ''' Follows the same root shortcut and merge for form sections, with duplicates detected by ID.
    ''' </summary>
    Public Function GetFormSectionsInheritedPlusInheritedCosAbstract() As FormSectionCollection

        If Me.GetHostObjectID = "TYP:$ROOT" OrElse Me.GetHostObjectID = "LNK:$ROOT" Then Return New FormSectionCollection

        Dim nCollection As New FormSectionCollection

        For Each zFormSection As FormSection In GetFormSectionsInherited()
            nCollection.Add(zFormSection)
        Next

        For Each zFormSection As FormSection In GetFormSectionsInheritedCosAbstract()
            If nCollection.Exists(zFormSection.ID) = False Then
                nCollection.Add(zFormSection)
            End If
        Next
        Return nCollection

    End Function

    Public Function GetFieldRulesLocal() As FieldRuleCollection
        Return mUC_FieldRules_Local.GetFieldRules
    End Function

    Public Function GetFieldRulesInherited() As FieldRuleCollection
        Return mUC_FieldRules_Inherited.GetFieldRules
    End Function

    Public Function GetFormDisplayItemsLocal() As FormDisplayItemCollection
        Return mUC_FormDisplayItems_Local.GetFormDisplayItems
    End Function

    Public Function GetFormDisplayItemsInherited() As FormDisplayItemCollection
        Return mUC_FormDisplayItems_Inherited.GetFormDisplayItems
    End Function
    Public Function GetFormSectionsLocal() As FormSectionCollection
        Return mUC_FormSections_Local.GetFormSections
    End Function

    Public Function GetFormSectionsInherited() As FormSectionCollection
        Return mUC_FormSections_Inherited.GetFormSections
    End Function

    ''' <summary>
    ''' A non-abstract host gets an empty collection. Otherwise, Item mode returns the CI fields of
    ''' the merged root type from the session cache, Version mode returns the CIV fields, and Link
    ''' mode returns an empty collection. A mode value outside these three cases ends the function
    ''' without a Return, so it yields Nothing.
    ''' </summary>
    Public Function GetFieldDefsInheritedCosAbstract() As FieldDefCollection
        If mblnIsAbstract = False Then Return New FieldDefCollection

        Select Case meItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIFields
            Case CimeraCommonFunctions.eItemVersionLink.Version
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIVFields
            Case CimeraCommonFunctions.eItemVersionLink.Link
                Return New FieldDefCollection
        End Select

    End Function
    ''' <summary>
    ''' Uses the same abstract and mode selection as GetFieldDefsInheritedCosAbstract, but returns
    ''' the merged root's field rules.
    ''' </summary>
    Public Function GetFieldRulesInheritedCosAbstract() As FieldRuleCollection
        If mblnIsAbstract = False Then Return New FieldRuleCollection

        Select Case meItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item

                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIFieldRules
            Case CimeraCommonFunctions.eItemVersionLink.Version
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIVFieldRules
            Case CimeraCommonFunctions.eItemVersionLink.Link
                Return New FieldRuleCollection
        End Select

    End Function
    ''' <summary>
    ''' Uses the same abstract and mode selection, but returns the merged root's display items
    ''' (CIDisplayItems or CIVDisplayItems).
    ''' </summary>
    Public Function GetFormDisplayItemsInheritedCosAbstract() As FormDisplayItemCollection
        If mblnIsAbstract = False Then Return New FormDisplayItemCollection

        Select Case meItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIDisplayItems
            Case CimeraCommonFunctions.eItemVersionLink.Version
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIVDisplayItems
            Case CimeraCommonFunctions.eItemVersionLink.Link
                Return New FormDisplayItemCollection
        End Select

    End Function
    ''' <summary>
    ''' Uses the same abstract and mode selection, but returns the merged root's sections
    ''' (CISections or CIVSections).
    ''' </summary>
    Public Function GetFormSectionsInheritedCosAbstract() As FormSectionCollection
        If mblnIsAbstract = False Then Return New FormSectionCollection

        Select Case meItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CISections
            Case CimeraCommonFunctions.eItemVersionLink.Version
                Return CimeraGlobal.gzSession.Cache.CITypes.CreateMergedROOT_NONVER_VER.CIVSections
            Case CimeraCommonFunctions.eItemVersionLink.Link
                Return New FormSectionCollection
        End Select

    End Function
    ''' <summary>
    ''' In Link mode the ID comes from the host link, and otherwise from the host item type. A host
    ''' that was not supplied yields "" instead of failing.
    ''' </summary>
    Public Function GetHostObjectID() As String
        If meItemVersionLink = CimeraCommonFunctions.eItemVersionLink.Link Then
            If mzHostLink Is Nothing Then Return ""
            Return mzHostLink.ObjectID
        Else
            If mzHostItemType Is Nothing Then Return ""
            Return mzHostItemType.ObjectID
        End If
    End Function

    ''' <summary>
    ''' Changing this affects only what the CosAbstract getters return from then on. Lists and
    ''' captions already shown are not refreshed by the setter.
    ''' </summary>
    Public Property IsAbstract() As Boolean
        Get
            Return mblnIsAbstract
        End Get
        Set(ByVal Value As Boolean)
            mblnIsAbstract = Value
        End Set
    End Property

    ''' <summary>
    ''' In Link mode the getter returns a fresh empty KeyList each time, so anything a caller adds
    ''' to it is not kept. The setter stores the value in every mode.
    ''' </summary>
    Public Property HostItemTypeParentObjIDs() As KeyList
        Get
            If meItemVersionLink = CimeraCommonFunctions.eItemVersionLink.Link Then
                Return New KeyList
            Else
                Return mzHostItemTypeParentObjIDs
            End If
        End Get
        Set(ByVal Value As KeyList)
            mzHostItemTypeParentObjIDs = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives callers direct access to the local form display item child, for operations that this
    ''' control does not forward.
    ''' </summary>
    Public ReadOnly Property UC_FormDisplayItems_Local() As UserControl_Admin_FormDisplayItems
        Get
            Return mUC_FormDisplayItems_Local
        End Get
    End Property


    ''' <summary>
    ''' Satisfies IUpdateHandler. Update notifications are accepted and no action is taken on them.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, _
                         ByVal rstrObjID As String, _
                         ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub


    Private Sub UltraExplorerBar1_ContextMenuInitializing(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.CancelableContextMenuInitializingEventArgs) Handles UltraExplorerBar1.ContextMenuInitializing

        ' Cancelling the event stops the explorer bar from showing its built-in context menu on
        ' right-click.
        e.Cancel = True

    End Sub
End Class
