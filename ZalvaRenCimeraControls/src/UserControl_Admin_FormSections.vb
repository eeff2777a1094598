' A Windows Forms user control that lists the form sections of an item, version or link for an
' administrator and lets them add, override, edit, delete and reorder those sections. The sections
' live in mzFormSections, and every change rebuilds the list view from that collection, so list
' row order and collection order stay in step. Inheritance is resolved through the parent
' UserControl_Admin_FieldSectionSet, which provides the inherited sections and is refreshed after
' each edit. Initialise must be called before any other member, because the parent reference, mode
' and read-only flag it stores are used everywhere else.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_FormSections
    Inherits System.Windows.Forms.UserControl
    Implements IUpdateHandler

    ''' <summary>
    ''' Working copy of the sections this control shows. GetFormSections returns this same instance,
    ''' so callers see later edits until Initialise or ClearFormSections replaces it with a new
    ''' collection.
    ''' </summary>
    Private mzFormSections As New ZalvaRen.Cimera.Common.FormSectionCollection
    ''' <summary>
    ''' The owning field-section-set control. It supplies inherited sections for resolving inherited
    ''' values, the host object ID for new sections, and the layout refresh after edits.
    ''' </summary>
    Private mzParentFieldSectionSet As UserControl_Admin_FieldSectionSet
    ''' <summary>
    ''' Whether this control shows the parent's inherited sections or the local ones. The mode
    ''' decides colouring, inheritance resolution, read-only state and which sections the edit
    ''' dialog is offered.
    ''' </summary>
    Private meInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal
    ''' <summary>
    ''' True when the caller asked for read-only or the control is in Inherited mode. Edit buttons
    ''' are then hidden and a double-click only displays the section.
    ''' </summary>
    Private mblnReadOnly As Boolean
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink

    ''' <summary>
    ''' Set by LoadFormSection when any row had to be shown in red because an inherited value has no
    ''' parent. It is reset at the start of every rebuild and exposed through ListViewContainsError.
    ''' </summary>
    Private mblnListViewContainsError As Boolean = False
    ''' <summary>
    ''' Raised only while the list view is being rebuilt, to mark selection changes made during that
    ''' time as internal.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Resets the control for a new host and must run before sections are added. It clears the
    ''' collection, stores the context, lays out the header and list, and builds the Create button's
    ''' two-option menu.
    ''' </summary>
    Public Sub Initialise(ByVal rstrHeaderText As String, _
                          ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                          ByVal rzParentFieldSectionSet As UserControl_Admin_FieldSectionSet, _
                          ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                          ByVal rblnReadOnly As Boolean)

        ' Start with an empty Form Section Collection
        '--------------------------------------------
        mzFormSections = New ZalvaRen.Cimera.Common.FormSectionCollection

        meItemVersionLink = reItemVersionLink
        mzParentFieldSectionSet = rzParentFieldSectionSet
        meInheritedOrLocal = reInheritedOrLocal
        ' Inherited sections are never editable here, whatever the caller passes. For example,
        ' rblnReadOnly = False with Inherited mode still gives True.
        mblnReadOnly = rblnReadOnly Or meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited


        ' Sorting stays off because move, update and delete map a list row index straight to a
        ' position in mzFormSections. Reordering the rows on screen would break that mapping.
        lvwList.IsSortOnColumnClickEnabled = False      ' Added 9 Mar 2007 as standard else these are inconsistent with all other screens
        lvwList.Sorting = SortOrder.None

        lblHeader.Text = rstrHeaderText
        lblHeader.Dock = DockStyle.Fill
        ' An empty header collapses its panel to zero height, so no blank strip is left above the
        ' list.
        If lblHeader.Text = "" Then
            pnlHeader.Height = 0
        End If

        pnlFields.Height = 0

        InitialiseListView()
        lvwList.Dock = DockStyle.Fill

        SetButtonVisibilities()

        ' Set up Create button options for Inherited
        Dim lctxMenu_create As New ContextMenu()
        ' Both menu entries share one handler. The Tag carries Local or Inherited, and
        ' AddMenuItemSelected reads it back to choose between a new local section and an override
        ' of an inherited one.
        Dim lzMenuItem_AddLocal As New TaggedMenuItem("Create a new Form Section", AddressOf AddMenuItemSelected, CimeraCommonFunctions.eInheritedOrLocal.Local)
        lctxMenu_create.MenuItems.Add(lzMenuItem_AddLocal)
        ' Supported (only) By Parent
        Dim lzMenuItem_new_inheritedSection As New TaggedMenuItem("Override an inherited Form Section", AddressOf AddMenuItemSelected, CimeraCommonFunctions.eInheritedOrLocal.Inherited)
        lctxMenu_create.MenuItems.Add(lzMenuItem_new_inheritedSection)
        cmdCreateFormSection.ContextMenu = lctxMenu_create

    End Sub

    ''' <summary>
    ''' Builds the twelve columns. Their order must match the order in which LoadFormSection adds
    ''' the name and its eleven sub-items.
    ''' </summary>
    Private Sub InitialiseListView()

        lvwList.Items.Clear()
        lvwList.Columns.Clear()

        ' The Mandatory column below shows the mandatory expression string, not a flag.
        lvwList.Columns.Add("Name")
        lvwList.Columns.Add("Description")
        lvwList.Columns.Add("Preferred Position")
        lvwList.Columns.Add("Position Negotiation")
        lvwList.Columns.Add("ReadOnly Expression")
        lvwList.Columns.Add("Mandatory")
        lvwList.Columns.Add("Threshold Colours")
        lvwList.Columns.Add("Show Expanded")
        lvwList.Columns.Add("Hide From Lists")
        lvwList.Columns.Add("Hide From Display Item")
        lvwList.Columns.Add("Comments")
        lvwList.Columns.Add("ID")

        ' Single selection is required because display, update, delete and move all act only on
        ' SelectedItems(0).
        lvwList.MultiSelect = False

        ' Make the columns clickable for sorting
        lvwList.HeaderStyle = ColumnHeaderStyle.Clickable

    End Sub

    ''' <summary>
    ''' Appends the given sections in their order to the working collection, then rebuilds the whole
    ''' list rather than adding rows one at a time.
    ''' </summary>
    Public Sub AddFormSections(ByVal rzFormSections As ZalvaRen.Cimera.Common.FormSectionCollection)
        ' Add to the array
        '-----------------
        Dim lzLocalFormSection As FormSection

        For Each lzLocalFormSection In rzFormSections
            mzFormSections.Add(lzLocalFormSection)
        Next

        ' Resort the listview to show all sections
        '-----------------------------------------
        PopulateFormSectionsListview()
    End Sub

    ''' <summary>
    ''' Removes sections by ID, not by object reference, so a different instance with the same ID is
    ''' also removed.
    ''' </summary>
    Public Sub RemoveFormSections(ByVal rzFormSections As ZalvaRen.Cimera.Common.FormSectionCollection)
        ' Remove from the array
        '----------------------
        Dim lzFormSecLocalInherited As FormSection

        For Each lzFormSecLocalInherited In rzFormSections
            mzFormSections.Remove(lzFormSecLocalInherited.ID)
        Next

        ' Resort the listview without removed sections
        '---------------------------------------------
        PopulateFormSectionsListview()

    End Sub

    ''' <summary>
    ''' Replaces the collection instead of emptying it. A collection obtained earlier through
    ''' GetFormSections keeps its contents.
    ''' </summary>
    Public Sub ClearFormSections()
        mzFormSections = New ZalvaRen.Cimera.Common.FormSectionCollection
        PopulateFormSectionsListview()
    End Sub

    Public Sub RefreshFormSectionsListview()
        PopulateFormSectionsListview()
    End Sub

    ''' <summary>
    ''' Clears and reloads every row from mzFormSections inside BeginUpdate/EndUpdate, so the list
    ''' repaints once. Any exception is shown in the error dialog instead of being thrown to the
    ''' caller.
    ''' </summary>
    Private Sub PopulateFormSectionsListview()

        Try
            ' Avoid recursive calls if events are not being disabled for nested Control Enabling/Disabling
            '--------------------------------------------------------------------------------------------
            mblnInternalChange_NoEvent = True
            ' Cleared here so that only rows built in this pass can set it back to True.
            mblnListViewContainsError = False

            lvwList.BeginUpdate()
            lvwList.Items.Clear()

            For Each lzFormSection As FormSection In mzFormSections
                LoadFormSection(lzFormSection)
            Next

            ' Column widths are fitted only after all rows exist, so the widest values are taken
            ' into account.
            lvwList.ResizeColumnsToFit()

        Catch lzException As Exception
            ' A failing section stops the loop, so rows after it are not shown. EndUpdate still
            ' runs in Finally.
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(lzException))
        Finally
            lvwList.EndUpdate()
        End Try

        ' Reset after the Try block, so the flag is lowered whether or not loading failed.
        mblnInternalChange_NoEvent = False
    End Sub

    ''' <summary>
    ''' Turns one section into a list row. Each displayed value comes from the section itself, or
    ''' from the parent's inherited section with the same ID when the value is marked as inherited.
    ''' The row is coloured blue in Inherited mode, green for a local override, and red for an
    ''' unresolvable inherit.
    ''' </summary>
    Private Sub LoadFormSection(ByVal rzFormSection As ZalvaRen.Cimera.Common.FormSection)

        Dim lstrName As String = rzFormSection.Name
        Dim lstrDescription As String = rzFormSection.Description
        ' TrimStart("e"c) removes every leading lowercase e from the enum member name. A member
        ' named eAbc would therefore show as Abc.
        Dim lstrPreferredPosition As String = rzFormSection.PreferredPosition.ToString.TrimStart("e"c)
        Dim lstrPositionNegotiation As String = rzFormSection.PositionNegotiation.ToString.TrimStart("e"c)
        Dim lstrReadOnlyExpression As String = rzFormSection.ReadOnlyExpressionString
        Dim lstrMandatoryExpression As String = rzFormSection.MandatoryExpressionString
        Dim lstrThresholdColours As String = rzFormSection.Thresholds.ToString
        Dim lstrShowExpanded As String = rzFormSection.ShowExpanded.ToString.TrimStart("e"c)
        ' The three display flags and the comments are looked up in the parent by this section's
        ' ID whenever they are set to Inherit, whichever mode the control is in.
        If rzFormSection.ShowExpanded = FormDisplayItem.InheritableBoolean.Inherit Then
            lstrShowExpanded = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).ShowExpanded.ToString.TrimStart("e"c)
        End If
        Dim lstrHideFromLists As String = rzFormSection.HideFromLists.ToString.TrimStart("e"c)
        If rzFormSection.HideFromLists = FormDisplayItem.InheritableBoolean.Inherit Then
            lstrHideFromLists = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).HideFromLists.ToString.TrimStart("e"c)
        End If
        Dim lstrHideFromDisplayItem As String = rzFormSection.HideFromDisplayItem.ToString.TrimStart("e"c)
        If rzFormSection.HideFromDisplayItem = FormDisplayItem.InheritableBoolean.Inherit Then
            lstrHideFromDisplayItem = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).HideFromDisplayItem.ToString.TrimStart("e"c)
        End If
        Dim lstrComments As String = rzFormSection.Comments
        If rzFormSection.Comments = "#I" Then
            lstrComments = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).Comments
        End If

        ' Becomes True if any inherited value cannot be resolved. It forces the row red and flags
        ' the whole list.
        Dim lblnRedText As Boolean = False
        ' Set up Inheritance checks, querying the parent's inherited sections
        '--------------------------------------------------------------------
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            ' The parent has a section with this ID, so this local section overrides it. Each
            ' field still marked inherit takes the parent's value for display.
            If mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract.Exists(rzFormSection.ID) Then
                If lstrName = "#I" Then
                    lstrName = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).Name
                End If
                If lstrDescription = "#I" Then
                    lstrDescription = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).Description
                End If
                If rzFormSection.PreferredPosition = PreferredPositionEnum.Inherit Then
                    lstrPreferredPosition = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).PreferredPosition.ToString.TrimStart("e"c)
                End If
                If rzFormSection.PositionNegotiation = PositionNegotiationEnum.Inherit Then
                    lstrPositionNegotiation = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(rzFormSection.ID).PositionNegotiation.ToString.TrimStart("e"c)
                End If
            Else
                ' No parent section shares this ID, so each inherit marker is replaced by an
                ' explanatory message and the row is marked as an error.
                If lstrName = "#I" Then
                    lstrName = "Name set to Inherit but no parent"
                    lblnRedText = True
                End If
                If lstrDescription = "#I" Then
                    lstrDescription = "Description set to Inherit but no parent"
                    lblnRedText = True
                End If
                If rzFormSection.PreferredPosition = PreferredPositionEnum.Inherit Then
                    lstrPreferredPosition = "Preferred Position set to Inherit but no parent"
                    lblnRedText = True
                End If
                If rzFormSection.PositionNegotiation = PositionNegotiationEnum.Inherit Then
                    lstrPositionNegotiation = "Position Negotiation set to Inherit but no parent"
                    lblnRedText = True
                End If
            End If
        End If

        ' Load the Form Section as a list item
        Dim lzItem As New CimeraListViewItem(lstrName)

        ' The section object is kept on the row. Display, update and delete read it back from Tag
        ' instead of searching the collection.
        lzItem.Tag = rzFormSection

        ' Description is cut to 40 characters. Expressions, thresholds and comments are cut to 50
        ' characters. Position and flag columns are added in full.
        lzItem.SubItemsAddTruncated(lstrDescription, 40)
        lzItem.SubItems.Add(lstrPreferredPosition)
        lzItem.SubItems.Add(lstrPositionNegotiation)

        lzItem.SubItemsAddTruncated(lstrReadOnlyExpression, 50)
        lzItem.SubItemsAddTruncated(lstrMandatoryExpression, 50)

        lzItem.SubItemsAddTruncated(lstrThresholdColours, 50)
        lzItem.SubItems.Add(lstrShowExpanded)
        lzItem.SubItems.Add(lstrHideFromLists)
        lzItem.SubItems.Add(lstrHideFromDisplayItem)
        lzItem.SubItemsAddTruncated(lstrComments, 50)
        lzItem.SubItems.Add(rzFormSection.ID)

        ' The colour checks run in order, and the last one that matches wins. Red therefore
        ' overrides the green or blue set before it.
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited Then    ' Show inherited in blue
            lzItem.ForeColor = Color.Blue
        End If

        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            If mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract.Exists(rzFormSection.ID) = True Then
                lzItem.ForeColor = Color.Green
            End If
        End If

        ' Red wins over blue or green, and it records the error for ListViewContainsError.
        If lblnRedText Then
            lzItem.ForeColor = Color.Red
            mblnListViewContainsError = True
        End If

        lvwList.Items.Add(lzItem)

    End Sub

    ''' <summary>
    ''' Count of sections in the working collection. It can differ from the rows shown if a rebuild
    ''' stopped on an error.
    ''' </summary>
    Function Count() As Integer
        Return mzFormSections.Count
    End Function

    ''' <summary>
    ''' Returns the live collection, not a copy, so changes made by the caller affect this control
    ''' directly.
    ''' </summary>
    Public Function GetFormSections() As ZalvaRen.Cimera.Common.FormSectionCollection
        Return mzFormSections
    End Function

    Private Sub SetButtonVisibilities()
        ' Based on the ReadOnly status of the overall screen
        ' and records having been selected or not
        '---------------------------------------------------
        If mblnReadOnly Then
            ' Read-only mode hides the edit buttons outright. The Display button stays visible so
            ' the section can still be viewed.
            cmdMoveFormSectionUp.Visible = False
            cmdMoveFormSectionDown.Visible = False
            cmdCreateFormSection.Visible = False
            cmdUpdateFormSection.Visible = False
            cmdDeleteFormSection.Visible = False
        End If

        ' Every button except Create starts disabled and is enabled again only when exactly one
        ' row is selected.
        cmdCreateFormSection.Enabled = True
        cmdDisplayFormSection.Enabled = False
        cmdUpdateFormSection.Enabled = False
        cmdDeleteFormSection.Enabled = False
        cmdMoveFormSectionUp.Enabled = False
        cmdMoveFormSectionDown.Enabled = False

        If lvwList.SelectedItems.Count = 1 Then
            cmdDisplayFormSection.Enabled = True
            cmdUpdateFormSection.Enabled = True
            cmdDeleteFormSection.Enabled = True
            cmdMoveFormSectionUp.Enabled = True
            cmdMoveFormSectionDown.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' A double-click edits the section, or only displays it when the control is read-only.
    ''' </summary>
    Private Sub lvwFormSections_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.DoubleClick
        If mblnReadOnly Then
            DisplayFormSection()
        Else
            UpdateFormSection()
        End If
    End Sub

    Private Sub lvwFormSections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.SelectedIndexChanged
        SetButtonVisibilities()
    End Sub

    ''' <summary>
    ''' Reads the Local or Inherited tag from the chosen menu item and passes it to AddFormSection
    ''' as the kind of section to create.
    ''' </summary>
    Private Sub AddMenuItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lzTaggedMenuItem As TaggedMenuItem
        lzTaggedMenuItem = CType(sender, TaggedMenuItem)
        Dim leInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal
        leInheritedOrLocal = CType(lzTaggedMenuItem.Tag, CimeraCommonFunctions.eInheritedOrLocal)
        AddFormSection(leInheritedOrLocal)
    End Sub

    Private Sub cmdDisplayFormSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayFormSection.Click
        DisplayFormSection()
    End Sub

    Private Sub DisplayFormSection()
        ' First check there is an Form Section to display!
        If lvwList.SelectedItems.Count = 0 Then
            ' When nothing is selected but the list has exactly one row, that row is selected
            ' automatically. With two or more rows the user must pick one.
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Form Section selected")
                Exit Sub
            End If
        End If

        Dim lzFormSection As FormSection
        Dim lzFormSectionUpdate As FormSection = Nothing

        ' The row's Tag holds the section that LoadFormSection attached.
        lzFormSection = CType(lvwList.SelectedItems(0).Tag, FormSection)

        ' IDs of every section of this kind across the session cache, handed to the dialog for its
        ' checks on unique keys.
        Dim lzAllSectionIDs As KeyList = GetAllSectionIDsAcrossCache()


        Dim lResult As DialogResult
        ' Opens the dialog in display mode with no host ID. Any returned section is not applied,
        ' so the collection is unchanged.
        lResult = Form_Admin_FormSection.DisplayModal(Form_Admin_FormSection.Mode.eDisplay, _
                                                      meItemVersionLink, _
                                                      meInheritedOrLocal, _
                                                      CimeraCommonFunctions.eInheritedOrLocal.Inherited, _
                                                      Nothing, _
                                                      GetFormSectionsInherited, _
                                                      mzFormSections, _
                                                      lzAllSectionIDs, _
                                                      lzFormSection, _
                                                      lzFormSectionUpdate)
        If lResult <> Windows.Forms.DialogResult.OK Then Exit Sub

    End Sub

    ''' <summary>
    ''' The button only opens its context menu at the button's top-left corner. The real work
    ''' happens in the menu handler.
    ''' </summary>
    Private Sub cmdCreateFormSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFormSection.Click
        ' Either way, show the Create Context Menu
        '------------------------------------------
        cmdCreateFormSection.ContextMenu.Show(cmdCreateFormSection, New System.Drawing.Point(1, 1))
    End Sub

    ''' <summary>
    ''' Creates a new section through the dialog and appends it to the collection. For an override,
    ''' it first checks that at least one inherited section is not yet overridden locally, comparing
    ''' by ID.
    ''' </summary>
    Private Sub AddFormSection(ByVal reNewSection_OverrideInheritedOrNewLocal As CimeraCommonFunctions.eInheritedOrLocal)
        Dim lzFormSectionUpdate As FormSection
        Dim lzAllSectionIDs As KeyList = GetAllSectionIDsAcrossCache()

        ' Check that not all inherited sections have already been overridden
        '-------------------------------------------------------------------
        Dim lblnAllAlreadyOveridden As Boolean
        Dim lzFormSection As FormSection
        ' In Inherited mode GetFormSectionsInherited returns an empty collection. The loop then
        ' never runs, the flag stays True, and the all-overridden message is shown.
        If reNewSection_OverrideInheritedOrNewLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited Then
            lblnAllAlreadyOveridden = True
            For Each lzFormSection In GetFormSectionsInherited()
                If Not mzFormSections.Exists(lzFormSection.ID) Then
                    lblnAllAlreadyOveridden = False
                End If
            Next

            If lblnAllAlreadyOveridden Then
                MsgBox("All Inherited Sections have already been overridden.")
                Exit Sub
            End If
        End If

        Dim lResult As DialogResult
        ' Unlike the display and update calls, this one passes the chosen menu tag and no existing
        ' section. The dialog returns the new section in lzFormSectionUpdate.
        lResult = Form_Admin_FormSection.DisplayModal(Form_Admin_FormSection.Mode.eAdd, _
                                                      meItemVersionLink, _
                                                      meInheritedOrLocal, _
                                                      reNewSection_OverrideInheritedOrNewLocal, _
                                                      mzParentFieldSectionSet.GetHostObjectID, _
                                                      GetFormSectionsInherited(), _
                                                      mzFormSections, _
                                                      lzAllSectionIDs, _
                                                      Nothing, _
                                                      lzFormSectionUpdate)
        If lResult <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Add to the array
        '-----------------
        mzFormSections.Add(lzFormSectionUpdate)

        ' Rebuilds the list and makes the parent refresh and re-measure around the new section.
        SortOutScreenAfterUpdates()

    End Sub

    Private Sub cmdUpdateFormSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateFormSection.Click
        UpdateFormSection()
    End Sub

    ''' <summary>
    ''' Edits the selected section through the dialog. The old entry is removed by ID and the edited
    ''' one is inserted at the row's former index, so the section keeps its place in the order.
    ''' </summary>
    Private Sub UpdateFormSection()
        ' First check there is a Form Section to update!
        '-----------------------------------------------
        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Form Section selected")
                Exit Sub
            End If
        End If

        Dim lzFormSectionUpdate As FormSection
        ' The index is captured before the dialog opens, because the list is rebuilt afterwards
        ' and the selection is lost.
        Dim lzFormSection As FormSection = CType(lvwList.SelectedItems(0).Tag, FormSection)
        Dim lintIndex As Integer = lvwList.SelectedItems(0).Index

        Dim lzAllSectionIDs As KeyList = GetAllSectionIDsAcrossCache()

        Dim lResult As DialogResult
        ' The override parameter is always Inherited here, whichever mode the control is in.
        lResult = Form_Admin_FormSection.DisplayModal(Form_Admin_FormSection.Mode.eUpdate, _
                                                      meItemVersionLink, _
                                                      meInheritedOrLocal, _
                                                      CimeraCommonFunctions.eInheritedOrLocal.Inherited, _
                                                      mzParentFieldSectionSet.GetHostObjectID, _
                                                      GetFormSectionsInherited(), _
                                                      mzFormSections, _
                                                      lzAllSectionIDs, _
                                                      lzFormSection, _
                                                      lzFormSectionUpdate)
        If lResult <> Windows.Forms.DialogResult.OK Then Exit Sub


        ' The old section is removed by its original ID, so the edited section can be inserted
        ' even if its ID changed.
        mzFormSections.Remove(lzFormSection.ID)

        ' Add to the array
        '-----------------
        mzFormSections.AddAfter(lzFormSectionUpdate, lintIndex)

        ' After the rebuild no row is selected, so the same index is selected again and scrolled
        ' into view below. For example, editing the row at index 3 leaves index 3 selected.
        SortOutScreenAfterUpdates()

        ' Ensure the updated item is selected and in the visible area.
        lvwList.Items.Item(lintIndex).Selected = True
        lvwList.Items.Item(lintIndex).EnsureVisible()

    End Sub

    Private Sub cmdDeleteFormSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFormSection.Click
        DeleteFormSection()
    End Sub

    ''' <summary>
    ''' Removes the selected section by ID after a Yes/No confirmation, then rebuilds the screen. A
    ''' No answer leaves everything unchanged.
    ''' </summary>
    Private Sub DeleteFormSection()
        ' First check there is a Form Section to delete!
        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Field Rule selected")
                Exit Sub
            End If
        End If

        ' Main delete part of process
        Dim lstrMsg As String
        Dim lzFormSection As FormSection = CType(lvwList.SelectedItems(0).Tag, FormSection)

        lstrMsg = "Are you sure you want to delete the Form Section for " & lzFormSection.Name & "?"
        ' Choosing No returns before anything is removed.
        If MsgBox(lstrMsg, MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.No Then Exit Sub

        mzFormSections.Remove(lzFormSection.ID)

        SortOutScreenAfterUpdates()

    End Sub


    ''' <summary>
    ''' Layout on the parent is suspended while the list is rebuilt, the parent's local display
    ''' items are refreshed and its panel height is recalculated, so it is laid out only once at
    ''' ResumeLayout.
    ''' </summary>
    Private Sub SortOutScreenAfterUpdates()

        ' SuspendLayout and ResumeLayout must stay paired, and nothing between them handles
        ' exceptions.
        mzParentFieldSectionSet.SuspendLayout()

        PopulateFormSectionsListview()
        mzParentFieldSectionSet.RefreshFormDisplayItems_Local()
        mzParentFieldSectionSet.SetContainingPanelHeight()

        mzParentFieldSectionSet.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Chooses the cache source for section IDs from the item/version/link setting. Item and
    ''' Version read different ID lists from the same CI-type call. Link reads from the links cache.
    ''' </summary>
    Private Function GetAllSectionIDsAcrossCache() As KeyList

        ' Get section Ids for ensuring unique keys
        '-----------------------------------------
        Select Case meItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item
                Return gzSession.Cache.CITypes.GetFormSections_All(Nothing).ItemSectionIds

            Case CimeraCommonFunctions.eItemVersionLink.Version
                Return gzSession.Cache.CITypes.GetFormSections_All(Nothing).VersionSectionIds

            Case CimeraCommonFunctions.eItemVersionLink.Link
                Return gzSession.Cache.Links.GetFormSections_All()
        End Select

        ' Reached only when meItemVersionLink is none of the three values, in which case the
        ' dialog receives Nothing.
        Return Nothing
    End Function


    ''' <summary>
    ''' Local sections can override the parent's inherited sections, so those are returned. In
    ''' Inherited mode there is nothing further up, and an empty collection is returned instead of
    ''' Nothing.
    ''' </summary>
    Private ReadOnly Property GetFormSectionsInherited() As ZalvaRen.Cimera.Common.FormSectionCollection
        Get
            If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
                Return mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract()
            Else
                Return New FormSectionCollection
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lets the host check, after a rebuild, whether any row showed an unresolved inherit.
    ''' </summary>
    Public ReadOnly Property ListViewContainsError() As Boolean
        Get
            Return mblnListViewContainsError
        End Get
    End Property

    Private Sub MoveFormSectionUp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveFormSectionUp.Click
        MoveFormSectionUp1()
    End Sub

    Private Sub cmdMoveDisplayItemDown1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveFormSectionDown.Click
        MoveFormSectionDown1()
    End Sub

    ''' <summary>
    ''' Moves the selected section one place up in both the list view and mzFormSections. The
    ''' collection positions passed to Swap are the list indices plus one. Selecting row 2, for
    ''' example, moves the row to index 1 and swaps collection positions 3 and 2.
    ''' </summary>
    Private Sub MoveFormSectionUp1()
        Dim lintIndex As Integer

        ' Need to select something first
        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintIndex = lvwList.SelectedItems(0).Index

        ' The top row cannot move up, and returning here keeps the collection unchanged as well.
        If lintIndex = 0 Then
            Exit Sub
        End If

        ' The list row is moved first. The collection swap below must use the matching positions,
        ' or the two orders drift apart.
        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)

        ' Update the underlying collection as well
        mzFormSections.Swap(lintIndex + 1, lintIndex)

        ' Ensure the moved item is in the visible area.
        lvwList.Items.Item(lintIndex - 1).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Moves the selected section one place down. Row index 2, for example, becomes index 3 and
    ''' collection positions 3 and 4 are swapped, using the same plus-one offset as the move up.
    ''' </summary>
    Private Sub MoveFormSectionDown1()
        Dim lintIndex As Integer

        ' Need to select something first
        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        lintIndex = lvwList.SelectedItems(0).Index

        ' The last row cannot move down, so nothing is swapped.
        If lintIndex = lvwList.Items.Count - 1 Then
            Exit Sub
        End If

        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Down)

        ' Update the underlying collection as well
        mzFormSections.Swap(lintIndex + 1, lintIndex + 2)
        lvwList.Items.Item(lintIndex + 1).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Required by IUpdateHandler. Object update notifications need no action in this control, so
    ''' the body is empty.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, _
                             ByVal rstrObjID As String, _
                             ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) _
                             Implements IUpdateHandler.UpdateHandler

        ' Nothing required for managed globals
        '-------------------------------------

    End Sub

End Class
