' Shows an editable list of field rules for one field section set, keeping a FieldRuleCollection
' and a list view in step. Initialise must run first, because it stores the parent set and
' item/version/link mode that every row build reads. Add, remove, create, update, delete and move
' operations change the collection and then rebuild or reorder the list view. Rows are coloured by
' whether the rule is inherited, local over an inherited field, or on an unknown field. After a
' create, update or delete, the parent set is asked to recompute its containing panel height.
Imports ZalvaRen.Cimera.Common


Public Class UserControl_Admin_FieldRules
    Inherits System.Windows.Forms.UserControl
    Implements IUpdateHandler

    ''' <summary>
    ''' The rules in the order they are displayed. Move operations keep this order in step with the
    ''' list view rows.
    ''' </summary>
    Private mzFieldRules As New FieldRuleCollection
    ''' <summary>
    ''' Owning set. It supplies field definitions, the host object ID, inherited rules and the panel
    ''' height recalculation used throughout.
    ''' </summary>
    Private mzParentFieldSectionSet As UserControl_Admin_FieldSectionSet

    ''' <summary>
    ''' Chooses the row colouring and which inherited rules are handed to the edit dialog.
    ''' </summary>
    Private meInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal
    ''' <summary>
    ''' True when either the caller asked for read-only or the rules are inherited. It hides the
    ''' editing buttons and makes a double-click display a rule instead of updating it.
    ''' </summary>
    Private mblnReadOnly As Boolean
    ''' <summary>
    ''' Decides whether the "Field Defined on" column is resolved as an item type, an item type
    ''' version or a link.
    ''' </summary>
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
    ''' <summary>
    ''' Set by LoadFieldRule when any rule's field ID has no definition. It is reset at the start of
    ''' each rebuild, so it reflects only the latest population.
    ''' </summary>
    Private mblnListViewContainsError As Boolean = False
    Private mblnInternalChange_NoEvent As Boolean = False

    Public Sub New()
        ' in an InheritsFrom scenario this method will be called plenty of times so for performance
        ' be sure to keep it minimal.
        ' In .net all the termination code ends up in Dispose (deterministic Destructors
        ' as you know them in C++ dont exist but Dispose can do everything)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Resets the control for a new set of rules; any earlier rules are discarded. Inherited mode
    ''' forces read-only whatever rblnReadOnly says, e.g. Inherited with False still gives
    ''' mblnReadOnly = True.
    ''' </summary>
    Public Sub Initialise(ByVal rstrHeaderText As String, _
                          ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                          ByVal rzParentFieldSectionSet As UserControl_Admin_FieldSectionSet, _
                          ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                          ByVal rblnReadOnly As Boolean)

        mzFieldRules = New FieldRuleCollection
        meInheritedOrLocal = reInheritedOrLocal
        mblnReadOnly = (rblnReadOnly Or meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited)
        meItemVersionLink = reItemVersionLink
        mzParentFieldSectionSet = rzParentFieldSectionSet

        ' no sorting on list view
        lvwList.IsSortOnColumnClickEnabled = False
        lvwList.Sorting = SortOrder.None

        lblHeader.Text = rstrHeaderText
        lblHeader.Dock = DockStyle.Fill
        ' With no header text the header panel collapses to zero height rather than showing an
        ' empty strip.
        If lblHeader.Text = "" Then
            pnlHeader.Height = 0
        End If

        pnlFields.Height = 0

        InitialiseListView()

        lvwList.Dock = DockStyle.Fill

        SetButtonVisibilities()

    End Sub

    ''' <summary>
    ''' Defines 14 columns. LoadFieldRule adds subitems in this exact order, so the two must be
    ''' changed together.
    ''' </summary>
    Private Sub InitialiseListView()

        lvwList.Items.Clear()
        lvwList.Columns.Clear()

        lvwList.Columns.Add("Field Name")
        lvwList.Columns.Add("Field Type")
        lvwList.Columns.Add("Field Defined on")
        lvwList.Columns.Add("Default Value")

        lvwList.Columns.Add("Read Only Expression")
        lvwList.Columns.Add("Mandatory Expression")
        lvwList.Columns.Add("Threshold Colours")
        lvwList.Columns.Add("Simple Validation")
        lvwList.Columns.Add("Simple Validation Msg")
        lvwList.Columns.Add("Cross Field Validation")
        lvwList.Columns.Add("Cross Field Validation Msg")
        lvwList.Columns.Add("Conditional Values")
        lvwList.Columns.Add("Comments")

        lvwList.Columns.Add("Field ID")

        lvwList.MultiSelect = False
        lvwList.HeaderStyle = ColumnHeaderStyle.Clickable

    End Sub

    ''' <summary>
    ''' Appends each rule in turn and then rebuilds the whole list once, rather than once per rule.
    ''' </summary>
    Public Sub AddFieldRules(ByVal rzFieldRules As FieldRuleCollection)

        For Each lzFieldRule As FieldRule In rzFieldRules
            mzFieldRules.Add(lzFieldRule)
        Next

        PopulateFieldRulesListview()

    End Sub

    ''' <summary>
    ''' Removes by the incoming collection's keys, so the rules are matched by field ID, not by
    ''' object.
    ''' </summary>
    Public Sub RemoveFieldRules(ByVal rzFieldRules As FieldRuleCollection)
        RemoveFieldRules(rzFieldRules.KeyList)
    End Sub


    Public Sub RemoveFieldRules(ByVal rzFieldIDs As KeyList)

        ' The list is rebuilt even when none of the IDs were present.
        mzFieldRules.RemoveIfExists(rzFieldIDs)
        PopulateFieldRulesListview()

    End Sub

    ''' <summary>
    ''' Replaces the collection object. A collection obtained earlier from GetFieldRules still holds
    ''' the old rules.
    ''' </summary>
    Public Sub ClearFieldRules()

        mzFieldRules = New FieldRuleCollection
        PopulateFieldRulesListview()

    End Sub

    Public Sub RefreshFieldRulesListview()
        PopulateFieldRulesListview()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from mzFieldRules. Any exception is shown through the error form, and
    ''' EndUpdate in the Finally always releases the list view's drawing suspension.
    ''' </summary>
    Private Sub PopulateFieldRulesListview()

        Select Case True

            Case Else

                Try

                    mblnInternalChange_NoEvent = True

                    ' Cleared before loading so that only rows from this rebuild can set it again.
                    mblnListViewContainsError = False
                    lvwList.BeginUpdate()

                    lvwList.Items.Clear()

                    For Each lzFieldRule As FieldRule In mzFieldRules
                        LoadFieldRule(lzFieldRule)
                    Next

                    ' Columns are sized after all rows exist, so widths fit the longest value.
                    lvwList.ResizeColumnsToFit()

                Catch ex As Exception

                    Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

                Finally

                    lvwList.EndUpdate()

                End Try

        End Select

        mblnInternalChange_NoEvent = False
    End Sub

    ''' <summary>
    ''' Builds one row: the name and type come from the parent's local or inherited field
    ''' definitions, and the "defined on" name comes from the session cache. The rule is stored in
    ''' Tag, where the display, update and delete actions read it back.
    ''' </summary>
    Private Sub LoadFieldRule(ByVal rzFieldRule As FieldRule)

        Dim lblnFieldError As Boolean = False

        Dim lzListView_FieldRule As CimeraListViewItem
        Dim lstrField As String
        Dim lstrFieldType As String
        Dim lzfieldDef As FieldDef = mzParentFieldSectionSet.GetFieldDefFromLocalOrInherited(rzFieldRule.FieldId)
        Dim lstrHostObjectID As String
        Dim lzHostObjectType As ItemType


        lstrFieldType = ""

        ' An unknown field ID still gets a row, showing the ID in the name, with a blank type; the
        ' row is later painted red.
        If lzfieldDef Is Nothing Then
            lstrField = "Unknown Field ID '" & rzFieldRule.FieldId & "'"
            lblnFieldError = True
        Else
            lstrField = lzfieldDef.Name
            lstrFieldType = lzfieldDef.GetFieldTypeDescription()
        End If

        lzListView_FieldRule = New CimeraListViewItem(lstrField)
        lzListView_FieldRule.Tag = rzFieldRule
        lzListView_FieldRule.SubItems.Add(lstrFieldType)

        ' Looks up the owning item type, version or link by field definition ID. A miss leaves a
        ' blank cell so the later columns stay aligned.
        Select Case meItemVersionLink

            Case CimeraCommonFunctions.eItemVersionLink.Item
                Dim lzItemTypeItem As ItemType = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rzFieldRule.FieldId, Nothing)
                If lzItemTypeItem IsNot Nothing Then
                    lzListView_FieldRule.SubItems.Add(lzItemTypeItem.Name)
                Else
                    lzListView_FieldRule.SubItems.Add("")
                End If
            Case CimeraCommonFunctions.eItemVersionLink.Version
                Dim lzItemTypeVersion As ItemType = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rzFieldRule.FieldId, Nothing)
                If lzItemTypeVersion IsNot Nothing Then
                    lzListView_FieldRule.SubItems.Add(lzItemTypeVersion.Name)
                Else
                    lzListView_FieldRule.SubItems.Add("")
                End If
            Case Else  'Link
                Dim lzLink As Link = CimeraGlobal.gzSession.Cache.Links.GetLinkUsingFieldDefId(rzFieldRule.FieldId, Nothing)
                If lzLink IsNot Nothing Then
                    lzListView_FieldRule.SubItems.Add(lzLink.Name)
                Else
                    lzListView_FieldRule.SubItems.Add("")
                End If
        End Select

        lzListView_FieldRule.SubItems.Add(rzFieldRule.DefaultValue)

        ' When the host object is a known item type, the rule's expressions are rendered in
        ' readable form against that type. Otherwise the stored strings are shown instead.
        lstrHostObjectID = mzParentFieldSectionSet.GetHostObjectID

        If gzSession.Cache.CITypes.Exists(lstrHostObjectID) Then

            lzHostObjectType = gzSession.Cache.CITypes.Item(lstrHostObjectID)

            ' Each readable value goes through SubItemsAddTruncated with a limit of 40, keeping
            ' wide expressions from stretching the columns.
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.ReadOnlyExpressionStringUserReadable(lzHostObjectType), 40)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.MandatoryExpressionStringUserReadable(lzHostObjectType), 40)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.ThresholdsUserReadable(lzHostObjectType).ToString, 40)

            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.SimpleValidation, 40)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.SimpleValidationMessageString, 40)

            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.CrossFieldValidationUserReadable(lzHostObjectType), 40)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.CrossFieldValidationMessageString, 40)

            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.ConditionalValuesUserReadable(lzHostObjectType).ToString, 40)

            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.Comments, 40)
        Else
            ' In this branch only the message and comment columns are truncated; the expression
            ' columns are added as stored.
            lzListView_FieldRule.SubItems.Add(rzFieldRule.ReadOnlyExpressionString)
            lzListView_FieldRule.SubItems.Add(rzFieldRule.MandatoryExpressionString)
            lzListView_FieldRule.SubItems.Add(rzFieldRule.Thresholds.ToString)

            lzListView_FieldRule.SubItems.Add(rzFieldRule.SimpleValidation)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.SimpleValidationMessageString, 40)

            lzListView_FieldRule.SubItems.Add(rzFieldRule.CrossFieldValidation)
            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.CrossFieldValidationMessageString, 40)

            lzListView_FieldRule.SubItems.Add(rzFieldRule.ConditionalValues.ToString)

            lzListView_FieldRule.SubItemsAddTruncated(rzFieldRule.Comments, 40)
        End If

        ' The field ID is always the last column, matching "Field ID" in InitialiseListView.
        lzListView_FieldRule.SubItems.Add(rzFieldRule.FieldId)

        ' Colour precedence: blue for inherited rules, green for a local rule on a field that also
        ' appears among the inherited or abstract definitions, and red for an unknown field, which
        ' overrides both because it is applied last.
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited Then
            lzListView_FieldRule.ForeColor = Color.Blue
        End If

        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            If mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract.Exists(rzFieldRule.FieldId) Then
                lzListView_FieldRule.ForeColor = Color.Green
            End If
        End If


        If lblnFieldError Then
            lzListView_FieldRule.ForeColor = Color.Red
            mblnListViewContainsError = True
        End If

        lvwList.Items.Add(lzListView_FieldRule)

    End Sub

    Public Function Count() As Integer
        Return mzFieldRules.Count
    End Function

    ''' <summary>
    ''' Counts rules whose field ID is among the parent's inherited field definitions. This uses
    ''' GetFieldDefsInherited, not the abstract-inclusive list used for the green colouring.
    ''' </summary>
    Public Function Count_Inherited() As Integer

        Dim lintCount As Integer
        Dim lzFieldRule As FieldRule

        For Each lzFieldRule In mzFieldRules

            If mzParentFieldSectionSet.GetFieldDefsInherited.Exists(lzFieldRule.FieldId) Then
                lintCount += 1
            End If

        Next

        Return lintCount

    End Function

    ''' <summary>
    ''' Derived rather than counted. For example, with 5 rules of which 2 are on inherited fields,
    ''' this returns 5 - 2 = 3.
    ''' </summary>
    Public Function Count_Local() As Integer
        Return (Count() - Count_Inherited)
    End Function

    ''' <summary>
    ''' Returns the control's own collection, not a new one, so changes made through it skip the
    ''' list rebuild until RefreshFieldRulesListview is called.
    ''' </summary>
    Public Function GetFieldRules() As FieldRuleCollection
        Return mzFieldRules
    End Function

    ''' <summary>
    ''' Called from Initialise and on every selection change. Visibility depends only on read-only
    ''' mode, while Enabled depends on having exactly one selected row. Display stays visible even
    ''' in read-only mode.
    ''' </summary>
    Private Sub SetButtonVisibilities()

        If mblnReadOnly Then
            cmdMoveUp1.Visible = False
            cmdMoveDown1.Visible = False
            cmdMoveUp5.Visible = False
            cmdMoveDown5.Visible = False
            cmdCreateFieldRule.Visible = False
            cmdUpdateFieldRule.Visible = False
            cmdDeleteFieldRule.Visible = False
        End If

        cmdCreateFieldRule.Enabled = True
        cmdDisplayFieldRule.Enabled = False
        cmdUpdateFieldRule.Enabled = False
        cmdDeleteFieldRule.Enabled = False
        cmdMoveUp1.Enabled = False
        cmdMoveDown1.Enabled = False
        cmdMoveUp5.Enabled = False
        cmdMoveDown5.Enabled = False


        If lvwList.SelectedItems.Count = 1 Then
            cmdDisplayFieldRule.Enabled = True
            cmdUpdateFieldRule.Enabled = True
            cmdDeleteFieldRule.Enabled = True
            cmdMoveUp1.Enabled = True
            cmdMoveDown1.Enabled = True
            cmdMoveUp5.Enabled = True
            cmdMoveDown5.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Double-click opens the same dialog as the buttons: display when read-only, update otherwise.
    ''' </summary>
    Private Sub lvwFieldRules_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.DoubleClick

        If mblnReadOnly Then
            DisplayFieldRule()
        Else
            UpdateFieldRule()
        End If

    End Sub

    Private Sub lvwFieldRules_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.SelectedIndexChanged
        SetButtonVisibilities()
    End Sub

    Private Sub cmdDisplayFieldRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayFieldRule.Click
        DisplayFieldRule()
    End Sub

    ''' <summary>
    ''' With no selection and exactly one row, that row is selected automatically. With no selection
    ''' and zero or several rows, the user is told and nothing opens.
    ''' </summary>
    Private Sub DisplayFieldRule()
        '************************************************************
        ' Purpose : Display the selected fieldRule
        '
        ' Inputs  : None
        '
        ' Returns : Nothing
        '
        ' Assumes : None
        '************************************************************
        Dim lzFieldRule As FieldRule
        ' Receives the dialog's output rule, which display mode does not use.
        Dim lzFieldRule_Dummy As FieldRule = Nothing


        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Rule selected")
                Exit Sub
            End If
        End If

        lzFieldRule = CType(lvwList.SelectedItems(0).Tag, FieldRule)

        ' The dialog receives both the inherited and local field definitions and both rule sets so
        ' it can show the rule in context. The result is ignored beyond the early exit.
        If Form_Admin_FieldRule.DisplayModal(Form_Admin_FieldRule.Mode.eDisplay, _
                                              Me.meItemVersionLink, _
                                              mzParentFieldSectionSet.GetHostObjectID, _
                                              Me.meInheritedOrLocal, _
                                              mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract, _
                                              mzParentFieldSectionSet.GetFieldDefsLocal, _
                                              GetFieldRulesInherited, _
                                              mzFieldRules, _
                                              lzFieldRule, _
                                              lzFieldRule_Dummy) <> DialogResult.OK Then
            Exit Sub
        End If


    End Sub

    Private Sub cmdCreateFieldRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFieldRule.Click
        CreateFieldRule()
    End Sub

    ''' <summary>
    ''' Opens the dialog in add mode with no original rule. Only on OK is the returned rule appended
    ''' to the end of the collection and the screen refreshed.
    ''' </summary>
    Private Sub CreateFieldRule()
        '************************************************************
        ' Purpose : Try & create the FieldRule
        '
        ' Inputs  : Nothing
        '
        ' Returns : Nothing
        '
        ' Assumes : Nothing
        '************************************************************


        Dim lzFieldRule_Local As FieldRule

        If Form_Admin_FieldRule.DisplayModal(Form_Admin_FieldRule.Mode.eAdd, _
                                             Me.meItemVersionLink, _
                                             mzParentFieldSectionSet.GetHostObjectID, _
                                             Me.meInheritedOrLocal, _
                                             mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract, _
                                             mzParentFieldSectionSet.GetFieldDefsLocal, _
                                             GetFieldRulesInherited, _
                                             mzFieldRules, _
                                             Nothing, _
                                             lzFieldRule_Local) <> DialogResult.OK Then
            Exit Sub
        End If

        mzFieldRules.Add(lzFieldRule_Local)

        SortOutScreenAfterUpdates()

    End Sub

    Private Sub cmdUpdateFieldRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateFieldRule.Click
        UpdateFieldRule()
    End Sub

    ''' <summary>
    ''' Replaces the selected rule with the dialog's result at the same position, then reselects
    ''' that row. Selection follows the same single-row fallback as DisplayFieldRule.
    ''' </summary>
    Private Sub UpdateFieldRule()
        '************************************************************
        ' Purpose : Try & update the FieldRule
        '
        ' Inputs  : Nothing
        '
        ' Returns : Nothing
        '
        ' Assumes : Nothing
        '************************************************************
        Dim lzFieldRule_Original As FieldRule
        Dim lzFieldRule_New As FieldRule
        Dim lintListViewIndex As Integer

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Rule selected")
                Exit Sub
            End If
        End If

        lzFieldRule_Original = CType(lvwList.SelectedItems(0).Tag, FieldRule)
        ' The index is captured before the dialog opens, because the rebuild afterwards clears the
        ' selection.
        lintListViewIndex = lvwList.SelectedItems(0).Index


        If Form_Admin_FieldRule.DisplayModal(Form_Admin_FieldRule.Mode.eUpdate, _
                                              Me.meItemVersionLink, _
                                              mzParentFieldSectionSet.GetHostObjectID, _
                                              Me.meInheritedOrLocal, _
                                              mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract, _
                                              mzParentFieldSectionSet.GetFieldDefsLocal, _
                                              GetFieldRulesInherited, _
                                              mzFieldRules, _
                                              lzFieldRule_Original, _
                                              lzFieldRule_New) <> DialogResult.OK Then
            Exit Sub
        End If

        ' If the FieldRule name or right menu options are changed, the changes are saved and are also replected instantly in the Preview environment.
        mzFieldRules.Remove(lzFieldRule_Original.FieldId)
        ' Removing by field ID and then adding at the old list index keeps the rule's position in
        ' the order.
        mzFieldRules.AddAfter(lzFieldRule_New, lintListViewIndex)

        SortOutScreenAfterUpdates()

        ' After the rebuild the row at the saved index is the updated rule; it is reselected and
        ' scrolled into view.
        lvwList.Items(lintListViewIndex).Selected = True
        lvwList.Items(lintListViewIndex).EnsureVisible()

    End Sub

    ''' <summary>
    ''' Deletes the selected rule after a Yes/No confirmation. The same single-row fallback applies
    ''' when nothing is selected.
    ''' </summary>
    Private Sub cmdDeleteFieldRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFieldRule.Click
        '************************************************************
        ' Purpose : Try & delete the fieldRule
        '
        ' Inputs  : Nothing
        '
        ' Returns : Nothing
        '
        ' Assumes : Nothing
        '************************************************************
        Dim lzFieldRule As FieldRule
        Dim lstrMsg As String

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Rule selected")
                Exit Sub
            End If
        End If

        lzFieldRule = CType(lvwList.SelectedItems(0).Tag, FieldRule)
        lstrMsg = "Are you sure you want to delete the Field Rule for " & lzFieldRule.FieldId & "?"
        If MsgBox(lstrMsg, MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.No Then Exit Sub


        ' If the FieldRule name or right menu options are changed, the changes are saved and are also replected instantly in the Preview environment.
        mzFieldRules.Remove(lzFieldRule.FieldId)
        SortOutScreenAfterUpdates()

    End Sub

    ''' <summary>
    ''' Layout of the parent set is suspended while the row count changes and the panel height is
    ''' recomputed, so the parent relays out once at the end.
    ''' </summary>
    Private Sub SortOutScreenAfterUpdates()

        mzParentFieldSectionSet.SuspendLayout()
        PopulateFieldRulesListview()
        mzParentFieldSectionSet.SetContainingPanelHeight()
        mzParentFieldSectionSet.ResumeLayout()

    End Sub

    Private Sub cmdMoveFieldRuleUp1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp1.Click
        MoveFieldRuleItemUp1()
    End Sub

    Private Sub cmdMoveFieldRuleDown1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown1.Click
        MoveFieldRuleDown1()
    End Sub

    ''' <summary>
    ''' Repeats the single-step move five times. Each step stops at the top row, so a row at index 2
    ''' moves only two places.
    ''' </summary>
    Private Sub cmdMoveFieldRuleUp5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp5.Click
        For lintCount As Integer = 1 To 5
            MoveFieldRuleItemUp1()
        Next
    End Sub

    Private Sub cmdMoveFieldRuleDown5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown5.Click
        For lintCount As Integer = 1 To 5
            MoveFieldRuleDown1()
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected row up one place in both the list view and the collection. The first row
    ''' is left unchanged.
    ''' </summary>
    Private Sub MoveFieldRuleItemUp1()

        Dim lintCurrentItemIndex As Integer

        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintCurrentItemIndex = lvwList.SelectedItems(0).Index

        If lintCurrentItemIndex = 0 Then
            Exit Sub
        End If

        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)
        ' The collection's Swap is given positions one higher than the list view indexes. For
        ' example, a row at view index 3 moving up swaps positions 4 and 3, matching view rows 3
        ' and 2.
        mzFieldRules.Swap((lintCurrentItemIndex + 1), lintCurrentItemIndex)
        ' The row now sits at the previous index, which is scrolled into view.
        lvwList.Items(lintCurrentItemIndex - 1).EnsureVisible()

    End Sub

    ''' <summary>
    ''' Mirror of the up move. The last row is left unchanged, and a row at view index 2 swaps
    ''' collection positions 3 and 4.
    ''' </summary>
    Private Sub MoveFieldRuleDown1()

        Dim lintCurrentItemIndex As Integer

        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintCurrentItemIndex = lvwList.SelectedItems(0).Index
        If lintCurrentItemIndex = (lvwList.Items.Count - 1) Then
            Exit Sub
        End If

        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Down)
        mzFieldRules.Swap((lintCurrentItemIndex + 1), (lintCurrentItemIndex + 2))
        lvwList.Items(lintCurrentItemIndex + 1).EnsureVisible()      ' SAS 25827

    End Sub


    ''' <summary>
    ''' Local rules are edited against the parent's inherited and abstract rules. For inherited
    ''' rules the dialog gets an empty collection instead.
    ''' </summary>
    Private ReadOnly Property GetFieldRulesInherited() As FieldRuleCollection
        '    Returns the collection of Inherited FieldRules
        Get

            If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
                Return mzParentFieldSectionSet.GetFieldRulesInheritedPlusInheritedCosAbstract
            Else
                Return New FieldRuleCollection
            End If
        End Get
    End Property


    ''' <summary>
    ''' True only if the latest rebuild found a rule whose field ID had no definition.
    ''' </summary>
    Public ReadOnly Property ListViewContainsError() As Boolean
        Get
            Return mblnListViewContainsError
        End Get
    End Property


    ''' <summary>
    ''' Satisfies IUpdateHandler; notifications passed here leave the control's rules and list
    ''' unchanged.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, _
                             ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) _
                             Implements ZalvaRen.Cimera.Controls.IUpdateHandler.UpdateHandler

    End Sub

End Class
