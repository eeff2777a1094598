' Shows and edits an ordered list of form display items (fields, valid links, custom actions and
' related items) for one host, inside a parent field-section-set control. It keeps a private
' collection and a listview whose rows mirror that collection one to one, in the same order.
' Initialise must run first, because it stores the parent control, the Item/Version/Link mode and
' the inherited-or-local mode that every later lookup, colour and button rule reads. Items arrive
' through AddFormDisplayItems or the modal create dialog, and each change to the collection is
' followed by a full rebuild of the rows. During that rebuild each "#I" text or -1 number is
' resolved from the parent's inherited display item with the same ObjectID. The move buttons swap
' the listview rows and the collection entries separately, so the two orders stay aligned only
' while both swaps use matching positions.
Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

Partial Public Class UserControl_Admin_FormDisplayItems
    Implements IUpdateHandler

    ''' <summary>
    ''' The items this control edits, in display order. The move methods treat listview row N
    ''' (0-based) as position N+1 of this collection, so any change that reorders one side must
    ''' reorder the other.
    ''' </summary>
    Private mzFormDisplayItems As New ZalvaRen.Cimera.Common.FormDisplayItemCollection
    ''' <summary>
    ''' Parent control that supplies inherited and local field definitions, sections and display
    ''' items for resolving inherited values. Its layout is suspended and its panel height
    ''' recomputed after button-driven edits. It stays Nothing until Initialise runs, so any
    ''' populate before that fails.
    ''' </summary>
    Private mzParentFieldSectionSet As UserControl_Admin_FieldSectionSet
    ''' <summary>
    ''' Inherited forces read-only, turns every row blue and makes GetFormDisplayItemsInherited
    ''' return an empty collection. Local allows editing and lets rows whose field is inherited show
    ''' green.
    ''' </summary>
    Private meInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal
    Private mblnReadOnly As Boolean
    ''' <summary>
    ''' Decides whether the Valid Link menu entry exists, where the Defined On column is looked up,
    ''' and which display-item collection of each ancestor type is searched for a link.
    ''' </summary>
    Private meItemVersionLink As CimeraCommonFunctions.eItemVersionLink
    ''' <summary>
    ''' Cleared at the start of every rebuild and set by LoadFormDisplayItem when a row has an
    ''' unknown field, link or section, so it describes only the most recent rebuild.
    ''' </summary>
    Private mblnListViewContainsError As Boolean = False
    ''' <summary>
    ''' True while PopulateFormDisplayItemsListview rebuilds the rows. It is reset after the Try
    ''' block, so it is cleared even when loading a row raises an error.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False

    ''' <summary>
    ''' Designer constructor only; the control is not usable until Initialise has supplied the
    ''' parent set and the modes.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Prepares the control for one host: it resets the collection, stores the modes and parent,
    ''' builds the columns, sets the button states and builds the create menu. Any items added
    ''' before this call are discarded, so call it before AddFormDisplayItems.
    ''' </summary>
    Public Sub Initialise(ByVal rstrHeaderText As String, _
                            ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
                            ByVal rzParentFieldSectionSet As UserControl_Admin_FieldSectionSet, _
                            ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                            ByVal rblnReadOnly As Boolean)

        ' Initialises the control. Sets what is displayed

        mzFormDisplayItems = New ZalvaRen.Cimera.Common.FormDisplayItemCollection
        meItemVersionLink = reItemVersionLink
        mzParentFieldSectionSet = rzParentFieldSectionSet
        meInheritedOrLocal = reInheritedOrLocal
        ' Read-only when the caller asks for it or when the list holds inherited items. For
        ' example, rblnReadOnly False with Inherited still gives True.
        mblnReadOnly = rblnReadOnly Or meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited

        ' Must not show Sorting arrows on FDI listview
        lvwList.IsSortOnColumnClickEnabled = False
        ' Sorting stays off because the update and move methods use row indexes directly as
        ' collection positions. A sorted view would make them replace or swap the wrong items.
        lvwList.Sorting = SortOrder.None

        ' Set the display header if supplied.  If not, collapse the header panel
        lblHeader.Text = rstrHeaderText
        lblHeader.Dock = DockStyle.Fill
        ' An empty header text collapses the header panel to zero height instead of leaving a
        ' blank strip.
        If lblHeader.Text = "" Then
            pnlHeader.Height = 0
        End If

        ' Set the height of the FieldPanel to zero. It will be resized according 
        ' to the height of the comntained control
        pnlFields.Height = 0

        ' The columns must exist before any populate, since LoadFormDisplayItem appends subitems
        ' in exactly this column order.
        Call InitialiseListView()

        ' Set the listviews to fill the panel
        lvwList.Dock = DockStyle.Fill

        ' No row is selected yet, so this leaves only the create button enabled.
        Call SetButtonVisibilities()

        ' Each menu entry carries its eFormDisplayItemType in its tag. All entries share
        ' AddMenuItemSelected, which reads that tag to know which kind of item to create.
        Dim zContextMenu As New ContextMenu
        Dim zNewMenuItem As TaggedMenuItem
        zNewMenuItem = New TaggedMenuItem("Create a Display item for a Field", New EventHandler(AddressOf AddMenuItemSelected), Form_Admin_FormDisplayItem.eFormDisplayItemType.Field)
        zContextMenu.MenuItems.Add(zNewMenuItem)

        ' In Link mode the menu has three entries: Field, Custom Action and Related Items.
        If meItemVersionLink <> CimeraCommonFunctions.eItemVersionLink.Link Then
            ' Don't cater for Links on FDIs for LINKS
            zNewMenuItem = New TaggedMenuItem("Create a Display item for a Valid Link", New EventHandler(AddressOf AddMenuItemSelected), Form_Admin_FormDisplayItem.eFormDisplayItemType.ValidLink)
            zContextMenu.MenuItems.Add(zNewMenuItem)
        End If

        zNewMenuItem = New TaggedMenuItem("Create a Display item for a Custom Action", New EventHandler(AddressOf AddMenuItemSelected), Form_Admin_FormDisplayItem.eFormDisplayItemType.CustomAction)
        zContextMenu.MenuItems.Add(zNewMenuItem)

        zNewMenuItem = New TaggedMenuItem("Create a Display item for a Related Items", New EventHandler(AddressOf AddMenuItemSelected), Form_Admin_FormDisplayItem.eFormDisplayItemType.RelatedItems)
        zContextMenu.MenuItems.Add(zNewMenuItem)

        ' The click handler opens this menu at the button's top-left corner, so a plain left click
        ' on the create button offers the types.
        cmdCreateFormDisplayItem.ContextMenu = zContextMenu

    End Sub

    ''' <summary>
    ''' Builds 23 columns. Their order is the contract with LoadFormDisplayItem, which adds the
    ''' label text and then one subitem per remaining column. Adding or reordering a column needs
    ''' the matching change in every branch there.
    ''' </summary>
    Private Sub InitialiseListView()
        lvwList.Items.Clear()
        lvwList.Columns.Clear()
        lvwList.Columns.Add("Label Text")
        lvwList.Columns.Add("Field/Link Name")
        lvwList.Columns.Add("Display Item Label Text")
        lvwList.Columns.Add("Field Type")
        lvwList.Columns.Add("Defined On")
        lvwList.Columns.Add("Link Direction")
        lvwList.Columns.Add("Section")
        lvwList.Columns.Add("Height")
        lvwList.Columns.Add("Width")
        lvwList.Columns.Add("Help Text")
        lvwList.Columns.Add("Preferred Position")
        lvwList.Columns.Add("Position Negotiation")
        lvwList.Columns.Add("New Line")
        lvwList.Columns.Add("Label Alignment")
        lvwList.Columns.Add("Pixels Before Label")
        lvwList.Columns.Add("Pixels Before Control")
        lvwList.Columns.Add("Label Width")
        lvwList.Columns.Add("Label Lines")
        lvwList.Columns.Add("Hide from lists")
        lvwList.Columns.Add("Hide from Display Item")
        lvwList.Columns.Add("Control Format")
        lvwList.Columns.Add("Comments")
        lvwList.Columns.Add("Object ID")

        ' Single selection matches the rest of the code, which only ever acts on SelectedItems(0).
        lvwList.MultiSelect = False
        lvwList.HeaderStyle = ColumnHeaderStyle.Clickable
    End Sub

    ''' <summary>
    ''' Appends each given item to the existing collection without clearing it first, then rebuilds
    ''' every row, not only the new ones.
    ''' </summary>
    Public Sub AddFormDisplayItems(ByVal rzFormDisplayItems As ZalvaRen.Cimera.Common.FormDisplayItemCollection)

        ' Adds the provided FormDisplayItems to the list

        Dim zFormDisplayItem As FormDisplayItem

        For Each zFormDisplayItem In rzFormDisplayItems
            ' Add the items to the collection
            mzFormDisplayItems.Add(zFormDisplayItem)
        Next

        ' Then populate the listview
        PopulateFormDisplayItemsListview()
    End Sub

    ''' <summary>
    ''' Overload that removes by the given collection's keys, delegating to the KeyList version.
    ''' </summary>
    Public Sub RemoveFormDisplayItems(ByVal rzFormDisplayItems As ZalvaRen.Cimera.Common.FormDisplayItemCollection)

        ' Removes the provided FormDisplayItems from the list

        RemoveFormDisplayItems(rzFormDisplayItems.KeyList)
    End Sub

    ''' <summary>
    ''' Removes the listed object IDs and rebuilds the rows. Unlike the button-driven edits, it does
    ''' not suspend or resize the parent's layout.
    ''' </summary>
    Public Sub RemoveFormDisplayItems(ByVal rzFieldIDs As ZalvaRen.Cimera.Common.KeyList)

        ' Removes the provided FormDisplayItems from the list

        ' Then populate the listview
        mzFormDisplayItems.RemoveIfExists(rzFieldIDs)
        PopulateFormDisplayItemsListview()
    End Sub

    Public Sub RemoveAllLinks()
        ' Removes entries whose keys start with "VLK:". The subset is taken from this collection's
        ' own key list, so every key passed to Remove is present.
        mzFormDisplayItems.Remove(mzFormDisplayItems.KeyList.GetSubset_StartsWith("VLK:"))
        PopulateFormDisplayItemsListview()
    End Sub

    ''' <summary>
    ''' Replaces the collection with a new empty instance. A collection obtained earlier from
    ''' GetFormDisplayItems keeps its old items and is no longer linked to this control.
    ''' </summary>
    Public Sub ClearFormDisplayItems()

        ' Removes all FormDisplayItems from the list

        mzFormDisplayItems = New ZalvaRen.Cimera.Common.FormDisplayItemCollection
        PopulateFormDisplayItemsListview()
    End Sub

    ''' <summary>
    ''' Re-resolves every row against the parent's current data without changing the collection.
    ''' </summary>
    Public Sub RefreshFormDisplayItemsListview()
        PopulateFormDisplayItemsListview()
    End Sub

    ''' <summary>
    ''' Rebuilds all rows from the collection in order, so row index and collection order line up
    ''' again. It also recomputes the error flag from scratch.
    ''' </summary>
    Private Sub PopulateFormDisplayItemsListview()
        Try
            mblnInternalChange_NoEvent = True
            mblnListViewContainsError = False

            ' BeginUpdate stops redrawing during the rebuild; EndUpdate in Finally restores it
            ' even when a row fails.
            lvwList.BeginUpdate()
            lvwList.Items.Clear()
            Dim zFormDisplayItem As ZalvaRen.Cimera.Common.FormDisplayItem
            For Each zFormDisplayItem In mzFormDisplayItems
                LoadFormDisplayItem(zFormDisplayItem)
            Next
            ' Columns are sized only after every row is loaded, so widths fit the widest value in
            ' each column.
            lvwList.ResizeColumnsToFit()

        Catch ex As Exception
            ' An exception in any row is reported and swallowed. The list keeps the rows added
            ' before the failure, and the later rows are missing.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        Finally
            lvwList.EndUpdate()
        End Try

        mblnInternalChange_NoEvent = False
    End Sub

    ''' <summary>
    ''' Builds one row for an item. It starts with the label and the type-specific columns (name,
    ''' display label, type, defined on, link direction), then adds the 17 shared settings columns.
    ''' Each "#I" string or -1 number is resolved from the parent's inherited display item with the
    ''' same ObjectID. The row's tag holds the item itself, which display, update and delete read
    ''' back from the selected row.
    ''' </summary>
    Private Sub LoadFormDisplayItem(ByVal rzFormDisplayItem As FormDisplayItem)

        ' Loads the provided FormDisplayItem into the form listview

        Dim zFieldDef As FieldDef
        Dim zItemType As ItemType
        Dim zLink As ZalvaRen.Cimera.Common.Link
        Dim zListViewItem As ListViewItem
        Dim strSectionName As String
        Dim strHeight As String
        Dim strWidth As String
        Dim strHelpText As String
        Dim strControlFormat As String
        Dim strPreferredPosition As String
        Dim strDisplayOnNewLine As String
        Dim strPositionNegotiation As String
        Dim strLabelAlignment As String
        Dim strPixelsBeforeLabel As String
        Dim strPixelsBeforeControl As String
        Dim strLabelWidth As String
        Dim strLabelLines As String
        Dim strHideFromLists As String
        Dim strHideFromDisplayItem As String
        Dim strComments As String
        Dim bolError As Boolean = False

        ' Get the Label Text for the DisplayItem
        ' This is specified at the FDI level, unless it is specified as custom at the 
        ' DisplayItem level
        Dim strTempFormDisplayItemLabelText As String
        ' Prefixing "" turns a Nothing label into an empty string, so the row shows blank text.
        strTempFormDisplayItemLabelText = "" & rzFormDisplayItem.LabelText
        ' "#I" means inherit: the text is copied from the inherited display item with the same
        ' ObjectID. For example, a local item labelled "#I" shows the parent's label.
        If strTempFormDisplayItemLabelText = "#I" Then
            strTempFormDisplayItemLabelText = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).LabelText
        End If

        ' Get the Custom DisplayItem Label text
        Dim strTempDisplayItemLabelText As String
        strTempDisplayItemLabelText = "" & rzFormDisplayItem.DisplayItemLabelText
        If strTempDisplayItemLabelText = "#I" Then
            strTempDisplayItemLabelText = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).DisplayItemLabelText
        End If


        ' Get the field name and Field Type
        If CimeraGlobal.gzSession.Cache.IsField(rzFormDisplayItem.ObjectID) Then
            ' Need to determine this by looking in the gcInheritedOrLocal collections as the 
            ' DisplayItem may be on a field inherited from a parent with the same ID but the 
            ' field is inherited from the parent.
            zFieldDef = mzParentFieldSectionSet.GetFieldDefFromLocalOrInherited(rzFormDisplayItem.ObjectID)
            ' An unknown field ID still gets its name, display label and type columns (as blanks
            ' and a message), so the later columns stay aligned. The row is flagged as an error.
            If zFieldDef Is Nothing Then
                zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
                zListViewItem.SubItems.Add("Unknown Field ID '" & rzFormDisplayItem.ObjectID & "'")
                zListViewItem.SubItems.Add("")
                zListViewItem.SubItems.Add("")
                bolError = True
            Else
                zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
                zListViewItem.SubItems.Add(zFieldDef.Name)
                zListViewItem.SubItems.Add(strTempDisplayItemLabelText)
                ' Field type enum name with its leading "e" removed; for example, "eText" shows as
                ' "Text".
                zListViewItem.SubItems.Add((zFieldDef.Type.ToString).TrimStart("e"c))
            End If

            ' Get the Name of the Item/Version from which the Field is inherited (or locally defined)
            ' No need to go through the GetXXXLocalOrInherited method as we want the name of the defining item/version
            zItemType = Nothing
            ' The Defined On column names the item type, version or link that owns this field ID.
            ' A lookup that finds nothing leaves the column blank.
            Select Case meItemVersionLink
                Case CimeraCommonFunctions.eItemVersionLink.Item
                    ' Get the Item defining the field and
                    zItemType = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rzFormDisplayItem.ObjectID, Nothing)
                    If Not zItemType Is Nothing Then
                        zListViewItem.SubItems.Add(zItemType.Name)
                    Else
                        zListViewItem.SubItems.Add("")
                    End If
                Case CimeraCommonFunctions.eItemVersionLink.Version
                    zItemType = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rzFormDisplayItem.ObjectID, Nothing)
                    If Not zItemType Is Nothing Then
                        zListViewItem.SubItems.Add(zItemType.Name)
                    Else
                        zListViewItem.SubItems.Add("")
                    End If
                Case Else
                    zLink = CimeraGlobal.gzSession.Cache.Links.GetLinkUsingFieldDefId(rzFormDisplayItem.ObjectID, Nothing)
                    If Not zLink Is Nothing Then
                        zListViewItem.SubItems.Add(zLink.Name)
                    Else
                        zListViewItem.SubItems.Add("")
                    End If
            End Select

            ' Fields have no link direction, so that column is blank.
            zListViewItem.SubItems.Add("")
            zListViewItem.Font = New System.Drawing.Font(zListViewItem.Font, FontStyle.Regular)

        ElseIf CimeraGlobal.gzSession.Cache.IsValidLink(rzFormDisplayItem.ObjectID) Then
            ' The key resolves to the link and its direction. The direction fills the Link
            ' Direction column even when the link itself is unknown.
            Dim zValidLinkAndDirection As ValidLinkAndDirection = CimeraGlobal.gzSession.Cache.ValidLinks.GetValidLinkFromKey(rzFormDisplayItem.ObjectID)
            ' An unknown link keeps the type column as "Link" and is flagged as an error.
            If zValidLinkAndDirection.ValidLink Is Nothing Then
                zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
                zListViewItem.SubItems.Add("Unknown Link ID '" & rzFormDisplayItem.ObjectID & "'")
                zListViewItem.SubItems.Add("")
                zListViewItem.SubItems.Add("Link")
                bolError = True
            Else
                zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
                zListViewItem.SubItems.Add(zValidLinkAndDirection.ValidLink.Name)
                zListViewItem.SubItems.Add(strTempDisplayItemLabelText)
                zListViewItem.SubItems.Add("Link")
            End If

            ' Get the names of the ItemTypes from which this Link is accessible, using the DisplayItems of the host ItemType
            Dim azPTs As New ZalvaRen.Cimera.Common.ItemTypeCollection
            Dim azPT_ParentObjIDs As KeyList
            ' Starts from the host's parent type IDs, adds the host itself when it has an ID, and
            ' then expands the set to all ancestors.
            azPT_ParentObjIDs = mzParentFieldSectionSet.HostItemTypeParentObjIDs
            If mzParentFieldSectionSet.GetHostObjectID <> "" Then
                azPT_ParentObjIDs.AddIfNotPresent(mzParentFieldSectionSet.GetHostObjectID)
            End If
            Dim zAncestorIDs As KeyList = CimeraGlobal.gzSession.Cache.CITypes.GetAncestors(azPT_ParentObjIDs)
            azPTs = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(zAncestorIDs, ItemTypes.eRawOrBuilt.eRaw)
            Dim zzstrItemTypeNames As New ZalvaRen.Cimera.Common.Strings
            Dim zzFDIs As New FormDisplayItemCollection
            ' For a link, the Defined On column lists each ancestor type whose item or version
            ' display items include this link key. In Link mode nothing is assigned here, so
            ' zzFDIs stays the empty collection created above and no names are added.
            For Each zzItemType As ItemType In azPTs
                Select Case meItemVersionLink
                    Case CimeraCommonFunctions.eItemVersionLink.Link
                        ' DisplayItems are not applicable for LINKS
                    Case CimeraCommonFunctions.eItemVersionLink.Item
                        zzFDIs = zzItemType.CIDisplayItems
                    Case CimeraCommonFunctions.eItemVersionLink.Version
                        zzFDIs = zzItemType.CIVDisplayItems
                End Select
                If zzFDIs.GetValidLinkKeys.Contains(rzFormDisplayItem.ObjectID) Then
                    zzstrItemTypeNames.Add(zzItemType.Name)
                End If
            Next
            zListViewItem.SubItems.Add(zzstrItemTypeNames.ToString)
            zListViewItem.SubItems.Add(zValidLinkAndDirection.Direction.ToString)

            ' Dark red marks link rows, but the inherited, local and error colours applied at the
            ' end of this method replace it.
            zListViewItem.ForeColor = Color.DarkRed
        ElseIf CimeraGlobal.gzSession.Cache.IsCustomAction(rzFormDisplayItem.ObjectID) Then
            zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
            ' Custom action IDs carry an "@CA:" prefix, which is stripped for the name column; for
            ' example, "@CA:Approve" shows "Approve".
            zListViewItem.SubItems.Add(rzFormDisplayItem.ObjectID.Replace("@CA:", ""))
            zListViewItem.SubItems.Add("")
            zListViewItem.SubItems.Add("Custom Action")
            zListViewItem.SubItems.Add("")
            zListViewItem.SubItems.Add("")
            zListViewItem.Font = New System.Drawing.Font(zListViewItem.Font, FontStyle.Regular)
            zListViewItem.ForeColor = Color.DarkMagenta
        ElseIf CimeraGlobal.gzSession.Cache.IsRelatedItems(rzFormDisplayItem.ObjectID) Then
            zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
            ' Related-items IDs are shown without their "@RI:" prefix, in the same way as custom
            ' actions.
            zListViewItem.SubItems.Add(rzFormDisplayItem.ObjectID.Replace("@RI:", ""))
            zListViewItem.SubItems.Add("")
            zListViewItem.SubItems.Add("Related Items")
            zListViewItem.SubItems.Add("")
            zListViewItem.SubItems.Add("")
            zListViewItem.Font = New System.Drawing.Font(zListViewItem.Font, FontStyle.Regular)
            zListViewItem.ForeColor = Color.DarkBlue
        Else
            ' An unrecognised ID shows a message and adds a row naming it, and bolError is not set.
            ' Moves and updates assume one row per collection entry in the same order. Its
            ' inherited settings cannot be looked up, so the row ends here.
            MsgBox("Invalid Field/Valid Link ID of '" & rzFormDisplayItem.ObjectID & "' passed to LoadFormDisplayItem")
            zListViewItem = New ListViewItem(strTempFormDisplayItemLabelText)
            zListViewItem.SubItems.Add("Unknown ID '" & rzFormDisplayItem.ObjectID & "'")
            zListViewItem.Tag = rzFormDisplayItem
            lvwList.Items.Add(zListViewItem)
            Exit Sub
        End If

        ' Assign the FDI object to the listviewitem's tag property
        zListViewItem.Tag = rzFormDisplayItem

        ' Get Section Name
        Dim strTempSectionID As String
        ' The section name is resolved in two stages. First, an inherited "#I" section ID is
        ' replaced by the inherited item's section ID. Then a section whose own name is "#I" takes
        ' its name from the inherited sections with that ID.
        strTempSectionID = rzFormDisplayItem.SectionID
        If rzFormDisplayItem.SectionID = "#I" Then
            strTempSectionID = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).SectionID
        End If
        Dim zFormSection As FormSection
        zFormSection = mzParentFieldSectionSet.GetFormSectionFromLocalOrInherited(strTempSectionID)
        If Not zFormSection Is Nothing Then
            If zFormSection.Name = "#I" Then
                strSectionName = mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract().Item(strTempSectionID).Name
            Else
                strSectionName = zFormSection.Name
            End If
        Else
            ' An unknown section shows the item's own SectionID, which is "#I" when the ID was
            ' inherited, and flags the row.
            strSectionName = "Unknown ID '" & rzFormDisplayItem.SectionID & "'"
            bolError = True
        End If

        ' Resolve Height ----------
        If rzFormDisplayItem.ControlHeight = -1 Then
            ' -1 means inherit, so the height comes from the inherited item. IntegerToLiteral then
            ' shows -2 as "Default", -1 as "Inherit" and any other value as digits. For example,
            ' an inherited 120 gives "120".
            strHeight = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).ControlHeight)
        Else
            strHeight = IntegerToLiteral(rzFormDisplayItem.ControlHeight)
        End If

        ' Resolve Width ----------
        If rzFormDisplayItem.ControlWidth = -1 Then
            strWidth = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).ControlWidth)
        Else
            strWidth = IntegerToLiteral(rzFormDisplayItem.ControlWidth)
        End If

        ' Resolve HelpText ----------
        strHelpText = rzFormDisplayItem.HelpText
        If strHelpText = "#I" Then
            strHelpText = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).HelpText
        End If

        ' Resolve PreferredPosition ----------
        strPreferredPosition = rzFormDisplayItem.PreferredPosition.ToString.TrimStart("e"c)
        ' Enum settings are formatted first and replaced only when the stored value is -1. In that
        ' case the inherited enum's name, without its leading "e", is shown instead.
        If rzFormDisplayItem.PreferredPosition = -1 Then
            strPreferredPosition = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).PreferredPosition.ToString.TrimStart("e"c)
        End If

        ' Resolve PositionNegotiation ----------
        strPositionNegotiation = rzFormDisplayItem.PositionNegotiation.ToString.TrimStart("e"c)
        If rzFormDisplayItem.PositionNegotiation = -1 Then
            strPositionNegotiation = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).PositionNegotiation.ToString.TrimStart("e"c)
        End If

        ' Resolve DisplayOnNewLine ----------
        strDisplayOnNewLine = rzFormDisplayItem.DisplayOnNewLine.ToString.TrimStart("e"c)
        If rzFormDisplayItem.DisplayOnNewLine = -1 Then
            strDisplayOnNewLine = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).DisplayOnNewLine.ToString.TrimStart("e"c)
        End If

        ' Resolve LabelAlignment ----------
        strLabelAlignment = rzFormDisplayItem.LabelAlignment.ToString.TrimStart("e"c)
        If rzFormDisplayItem.LabelAlignment = -1 Then
            strLabelAlignment = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).LabelAlignment.ToString.TrimStart("e"c)
        End If

        ' Resolve PixelsBeforeLabel ----------
        If rzFormDisplayItem.PixelsBeforeLabel = -1 Then
            strPixelsBeforeLabel = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).PixelsBeforeLabel)
        Else
            strPixelsBeforeLabel = IntegerToLiteral(rzFormDisplayItem.PixelsBeforeLabel)
        End If

        ' Resolve PixelsBeforeControl ----------
        If rzFormDisplayItem.PixelsBeforeControl = -1 Then
            strPixelsBeforeControl = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).PixelsBeforeControl)
        Else
            strPixelsBeforeControl = IntegerToLiteral(rzFormDisplayItem.PixelsBeforeControl)
        End If

        ' Resolve LabelWidth ----------
        If rzFormDisplayItem.LabelWidth = -1 Then
            strLabelWidth = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).LabelWidth)
        Else
            strLabelWidth = IntegerToLiteral(rzFormDisplayItem.LabelWidth)
        End If

        ' Resolve LabelHeightLines ----------
        If rzFormDisplayItem.LabelHeightLines = -1 Then
            strLabelLines = IntegerToLiteral(mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).LabelHeightLines)
        Else
            strLabelLines = IntegerToLiteral(rzFormDisplayItem.LabelHeightLines)
        End If

        ' Resolve HideFromLists ----------
        strHideFromLists = rzFormDisplayItem.HideFromLists.ToString.TrimStart("e"c)
        If rzFormDisplayItem.HideFromLists = -1 Then
            strHideFromLists = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).HideFromLists.ToString.TrimStart("e"c)
        End If

        ' Resolve HideFromDisplayItem ----------
        strHideFromDisplayItem = rzFormDisplayItem.HideFromDisplayItem.ToString.TrimStart("e"c)
        If rzFormDisplayItem.HideFromDisplayItem = -1 Then
            strHideFromDisplayItem = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).HideFromDisplayItem.ToString.TrimStart("e"c)
        End If

        ' Resolve ControlFormat ----------
        strControlFormat = rzFormDisplayItem.ControlFormat
        ' ControlFormat and Comments use the "#I" string marker, like the label texts, rather than
        ' -1.
        If rzFormDisplayItem.ControlFormat = "#I" Then
            strControlFormat = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).ControlFormat
        End If

        ' Resolve Comments ----------
        strComments = rzFormDisplayItem.Comments
        If rzFormDisplayItem.Comments = "#I" Then
            strComments = mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract().Item(rzFormDisplayItem.ObjectID).Comments
        End If

        ' Add all the other subitems
        zListViewItem.SubItems.Add(strSectionName)
        zListViewItem.SubItems.Add(strHeight)
        zListViewItem.SubItems.Add(strWidth)
        zListViewItem.SubItems.Add(strHelpText)
        zListViewItem.SubItems.Add(strPreferredPosition)
        zListViewItem.SubItems.Add(strPositionNegotiation)
        zListViewItem.SubItems.Add(strDisplayOnNewLine)
        zListViewItem.SubItems.Add(strLabelAlignment)
        zListViewItem.SubItems.Add(strPixelsBeforeLabel)
        zListViewItem.SubItems.Add(strPixelsBeforeControl)
        zListViewItem.SubItems.Add(strLabelWidth)
        zListViewItem.SubItems.Add(strLabelLines)
        zListViewItem.SubItems.Add(strHideFromLists)
        zListViewItem.SubItems.Add(strHideFromDisplayItem)
        zListViewItem.SubItems.Add(strControlFormat)
        zListViewItem.SubItems.Add(strComments)
        ' The raw ObjectID fills the last column, so the full key stays visible even for prefixed
        ' custom actions and related items.
        zListViewItem.SubItems.Add(rzFormDisplayItem.ObjectID)

        ' Set the colour of the item to indicate whether it is inherited or local, 
        ' UNLESS there is an error (see above)
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Inherited Then
            ' In Inherited mode every row turns blue, overriding the dark red, dark magenta and
            ' dark blue type colours set above.
            zListViewItem.ForeColor = Color.Blue
        End If
        If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
            ' It could still be an inherited field on a local FDI on a local section because the 
            ' host Parent may be in a higher section.  So check to see if the Field is Inherited
            ' in the host object
            If mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract.Exists(rzFormDisplayItem.ObjectID) Then
                zListViewItem.ForeColor = Color.Green
            End If
        End If

        ' Error red is applied last, so it overrides every other colour, and it raises the
        ' list-wide error flag.
        If bolError Then
            zListViewItem.ForeColor = Color.Red
            mblnListViewContainsError = True
        End If

        lvwList.Items.Add(zListViewItem)
    End Sub

    ''' <summary>
    ''' Turns sentinel values into words: -2 gives "Default", -1 gives "Inherit", and anything else
    ''' gives its digits. For example, 0 gives "0" and 25 gives "25".
    ''' </summary>
    Private Function IntegerToLiteral(ByVal rintValue As Integer) As String
        Select Case rintValue
            Case -2 : Return "Default"
            Case -1 : Return "Inherit"
            Case Else : Return rintValue.ToString
        End Select
    End Function

    Public Function Count() As Integer
        Return mzFormDisplayItems.Count
    End Function

    ''' <summary>
    ''' Counts items whose ObjectID is among the parent's inherited field definitions, using the
    ''' function's implicit return variable, which starts at 0. This check uses the inherited set
    ''' without the abstract additions that the row colouring uses.
    ''' </summary>
    Public Function Count_Inherited() As Integer
        Dim zFDI As FormDisplayItem
        For Each zFDI In mzFormDisplayItems
            If mzParentFieldSectionSet.GetFieldDefsInherited.Exists(zFDI.ObjectID) Then
                Count_Inherited += 1
            End If
        Next
    End Function

    Public Function Count_Local() As Integer
        ' Everything not counted as inherited counts as local; for example, 10 items with 3
        ' inherited gives 7.
        Return Count() - Count_Inherited()
    End Function

    ''' <summary>
    ''' Returns the live collection. Changes made through it affect this control but do not refresh
    ''' the rows until a populate runs.
    ''' </summary>
    Public Function GetFormDisplayItems() As FormDisplayItemCollection
        Return mzFormDisplayItems
    End Function


    ''' <summary>
    ''' Applies two independent rules: read-only hides the editing buttons, and the selection count
    ''' decides which buttons are enabled.
    ''' </summary>
    Private Sub SetButtonVisibilities()

        ' Set the visibilities of the move up / down, create, update and delete buttons

        If mblnReadOnly Then
            ' The display button stays visible in read-only mode, so items can still be viewed.
            cmdMoveDisplayItemUp1.Visible = False
            cmdMoveDisplayItemDown1.Visible = False
            cmdMoveDisplayItemUp5.Visible = False
            cmdMoveDisplayItemDown5.Visible = False
            cmdCreateFormDisplayItem.Visible = False
            cmdUpdateFormDisplayItem.Visible = False
            cmdDeleteFormDisplayItem.Visible = False
        End If

        ' The create button is always enabled
        cmdCreateFormDisplayItem.Enabled = True

        ' Firstly, disable the display, update, delete and move buttons
        cmdDisplayFormDisplayItem.Enabled = False
        cmdUpdateFormDisplayItem.Enabled = False
        cmdDeleteFormDisplayItem.Enabled = False
        cmdMoveDisplayItemUp1.Enabled = False
        cmdMoveDisplayItemDown1.Enabled = False
        cmdMoveDisplayItemUp5.Enabled = False
        cmdMoveDisplayItemDown5.Enabled = False

        ' Then, if only ONE FDI is selected, enable them if INHERITED or LOCAL
        If lvwList.SelectedItems.Count = 1 Then
            ' Exactly one selected row enables display, update, delete and the moves. With none
            ' selected, only create stays enabled.
            cmdDisplayFormDisplayItem.Enabled = True
            cmdUpdateFormDisplayItem.Enabled = True
            cmdDeleteFormDisplayItem.Enabled = True
            cmdMoveDisplayItemUp1.Enabled = True
            cmdMoveDisplayItemDown1.Enabled = True
            cmdMoveDisplayItemUp5.Enabled = True
            cmdMoveDisplayItemDown5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the item for viewing in read-only mode and for editing otherwise.
    ''' </summary>
    Private Sub lvwFormDisplayItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.DoubleClick
        If mblnReadOnly Then
            DisplayFormDisplayItem()
        Else
            UpdateFormDisplayItem()
        End If
    End Sub


    Private Sub lvwFormDisplayItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.SelectedIndexChanged
        SetButtonVisibilities()
    End Sub

    Private Sub AddMenuItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The tag holds the type chosen when the menu was built in Initialise. An empty ObjectID
        ' is passed, whereas outside callers of AddFormDisplayItem may supply one.
        Dim reNewFDI_Field_Link_CustomAction_RI As Form_Admin_FormDisplayItem.eFormDisplayItemType = CType(CType(sender, TaggedMenuItem).Tag, Form_Admin_FormDisplayItem.eFormDisplayItemType)
        AddFormDisplayItem(reNewFDI_Field_Link_CustomAction_RI, "")

    End Sub


    Private Sub cmdDisplayFormDisplayItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayFormDisplayItem.Click
        DisplayFormDisplayItem()
    End Sub

    Private Sub DisplayFormDisplayItem()

        ' With nothing selected but exactly one row, that row is selected automatically; otherwise
        ' the user is told and nothing opens.
        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Display Item selected")
                Exit Sub
            End If

        End If

        Dim zFormDisplayItem As FormDisplayItem
        ' The dialog gets Display mode and the Field type whatever kind the row holds, together
        ' with the parent's field definitions, sections and display items. Its result is not used.
        zFormDisplayItem = CType(lvwList.SelectedItems(0).Tag, FormDisplayItem)

        ' Create the object
        If Form_Admin_FormDisplayItem.DisplayModal( _
                            Form_Admin_FormDisplayItem.Mode.eDisplay, _
                            meItemVersionLink, _
                            Form_Admin_FormDisplayItem.eFormDisplayItemType.Field, _
                            Nothing, _
                            meInheritedOrLocal, _
                            mzParentFieldSectionSet.GetHostObjectID, _
                            mzParentFieldSectionSet.HostItemTypeParentObjIDs, _
                            mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFieldDefsLocal(), _
                            GetFormDisplayItemsInherited, _
                            mzFormDisplayItems, _
                            mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFormSectionsLocal(), _
                            zFormDisplayItem, _
                            Nothing) = DialogResult.OK Then
        End If

    End Sub

    ''' <summary>
    ''' Opens the type menu at point (1,1) relative to the button.
    ''' </summary>
    Private Sub cmdCreateFormDisplayItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFormDisplayItem.Click

        ' Display the context menu to the user to enable them to choose which type of 
        ' Display Item to create
        cmdCreateFormDisplayItem.ContextMenu.Show(cmdCreateFormDisplayItem, New Point(1, 1))

    End Sub

    ''' <summary>
    ''' Opens the dialog in Add mode for the given type and optional ObjectID. On OK the new item is
    ''' appended at the end and the screen is refreshed; any other result changes nothing.
    ''' </summary>
    Public Sub AddFormDisplayItem(ByVal reNewFDI_Field_Link_CustomAction_RI As Form_Admin_FormDisplayItem.eFormDisplayItemType, _
                                  ByVal reNewFDI_ObjectID As String)

        ' Create the object
        Dim zFormDisplayItem As FormDisplayItem
        If Form_Admin_FormDisplayItem.DisplayModal(Form_Admin_FormDisplayItem.Mode.eAdd, _
                            meItemVersionLink, _
                            reNewFDI_Field_Link_CustomAction_RI, _
                            reNewFDI_ObjectID, _
                            meInheritedOrLocal, _
                            mzParentFieldSectionSet.GetHostObjectID, _
                            mzParentFieldSectionSet.HostItemTypeParentObjIDs, _
                            mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFieldDefsLocal(), _
                            GetFormDisplayItemsInherited, _
                            mzFormDisplayItems, _
                            mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFormSectionsLocal(), _
                            Nothing, _
                            zFormDisplayItem) = DialogResult.OK Then

            ' New items always go to the end of the collection, so they appear as the last row
            ' after the rebuild.
            mzFormDisplayItems.Add(zFormDisplayItem)
            Call SortOutScreenAfterUpdates()
        End If
    End Sub

    Private Sub cmdUpdateFormDisplayItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateFormDisplayItem.Click
        UpdateFormDisplayItem()
    End Sub

    Private Sub UpdateFormDisplayItem()

        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Display Item selected")
                Exit Sub
            End If

        End If

        Dim zNewFormDisplayItem As FormDisplayItem
        Dim zOriginalFormDisplayItem As FormDisplayItem
        zOriginalFormDisplayItem = CType(lvwList.SelectedItems(0).Tag, FormDisplayItem)
        ' The row index is captured before the dialog so the replacement can return to the same
        ' place. The original is removed by its ObjectID and the new item added with AddAfter at
        ' this index; for example, editing row 2 keeps it at row 2.
        Dim intIndex As Integer = lvwList.SelectedItems(0).Index

        ' Create the object
        If Form_Admin_FormDisplayItem.DisplayModal( _
                            Form_Admin_FormDisplayItem.Mode.eUpdate, _
                            meItemVersionLink, _
                            Form_Admin_FormDisplayItem.eFormDisplayItemType.Field, _
                            Nothing, _
                            meInheritedOrLocal, _
                            mzParentFieldSectionSet.GetHostObjectID, _
                            mzParentFieldSectionSet.HostItemTypeParentObjIDs, _
                            mzParentFieldSectionSet.GetFieldDefsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFieldDefsLocal(), _
                            GetFormDisplayItemsInherited, _
                            mzFormDisplayItems, _
                            mzParentFieldSectionSet.GetFormSectionsInheritedPlusInheritedCosAbstract(), _
                            mzParentFieldSectionSet.GetFormSectionsLocal(), _
                            zOriginalFormDisplayItem, _
                            zNewFormDisplayItem) = DialogResult.OK Then

            ' Remove the original (it is replaced with the new item)
            mzFormDisplayItems.Remove(zOriginalFormDisplayItem.ObjectID)
            mzFormDisplayItems.AddAfter(zNewFormDisplayItem, intIndex)
            ' The rebuild clears the rows and the selection, so the same index is reselected
            ' below. Selecting it fires SelectedIndexChanged, which re-enables the
            ' single-selection buttons.
            Call SortOutScreenAfterUpdates()
            ' Ensure that the item previously selected is still visible in the listview
            lvwList.Items.Item(intIndex).Selected = True
            lvwList.Items.Item(intIndex).EnsureVisible()
        End If

    End Sub

    Private Sub cmdDeleteFormDisplayItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFormDisplayItem.Click
        DeleteFormDisplayItem()
    End Sub

    Private Sub DeleteFormDisplayItem()
        If lvwList.SelectedItems.Count = 0 Then
            If lvwList.Items.Count = 1 Then
                lvwList.Items(0).Selected = True
            Else
                MsgBox("No Display Item selected")
                Exit Sub
            End If

        End If

        Dim strMsg As String
        Dim zOriginalFormDisplayItem As FormDisplayItem
        zOriginalFormDisplayItem = CType(lvwList.SelectedItems(0).Tag, FormDisplayItem)
        strMsg = "Are you sure you want to delete the Form Display Item " & zOriginalFormDisplayItem.ObjectID & "?"
        ' Answering No leaves the collection untouched. The prompt names the item by its ObjectID.
        If MsgBox(strMsg, MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Removal is by ObjectID, so the row order of the remaining items is kept when the list is
        ' rebuilt.
        mzFormDisplayItems.Remove(zOriginalFormDisplayItem.ObjectID)

        Call SortOutScreenAfterUpdates()
    End Sub

    ''' <summary>
    ''' The parent's layout is suspended while the rows are rebuilt and the parent recomputes its
    ''' panel height, so the parent lays out once when ResumeLayout runs.
    ''' </summary>
    Private Sub SortOutScreenAfterUpdates()
        mzParentFieldSectionSet.SuspendLayout()
        Call PopulateFormDisplayItemsListview()
        mzParentFieldSectionSet.SetContainingPanelHeight()
        mzParentFieldSectionSet.ResumeLayout()
    End Sub

    Private Sub cmdMoveDisplayItemUp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDisplayItemUp1.Click
        MoveDisplayItemUp1()
    End Sub

    Private Sub cmdMoveDisplayItemDown1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDisplayItemDown1.Click
        MoveDisplayItemDown1()
    End Sub

    ''' <summary>
    ''' Runs five single steps. Each step stops at the top, so an item at row 2 moves up two rows
    ''' and the remaining steps do nothing. Repeating works only because each step reads the
    ''' selected row's current index afresh.
    ''' </summary>
    Private Sub cmdMoveDisplayItemUp5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDisplayItemUp5.Click
        Dim intX As Integer
        For intX = 1 To 5
            MoveDisplayItemUp1()
        Next
    End Sub

    Private Sub cmdMoveDisplayItemDown5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMoveDisplayItemDown5.Click
        Dim intX As Integer
        For intX = 1 To 5
            MoveDisplayItemDown1()
        Next
    End Sub

    ''' <summary>
    ''' Row p of the listview is collection position p+1, so Swap(p+1, p) exchanges the item with
    ''' the one above it; for example, row 3 swaps collection positions 4 and 3. There is no rebuild
    ''' here, so the listview and the collection are each swapped directly and must move together.
    ''' </summary>
    Private Sub MoveDisplayItemUp1()
        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        Dim intPosition As Integer

        ' First, get the position of the item (position 0, 1, 2, ...)
        intPosition = lvwList.SelectedItems(0).Index

        ' The top row cannot move up, and nothing is swapped on either side.
        If intPosition = 0 Then
            Exit Sub
        End If

        ' Swap the preceding item with the chosen item in the listview
        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)

        ' Carry out the swap on the collection object
        mzFormDisplayItems.Swap(intPosition + 1, intPosition)

        ' After the move the item sits at row p-1, which is scrolled into view.
        lvwList.Items.Item(intPosition - 1).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Swap(p+1, p+2) exchanges the item with the one below it; for example, row 0 swaps collection
    ''' positions 1 and 2.
    ''' </summary>
    Private Sub MoveDisplayItemDown1()
        If lvwList.SelectedItems.Count = 0 Then
            MsgBox("No Display Item selected")
            Exit Sub
        End If

        Dim intPosition As Integer

        ' First, get the position of the item (position 0, 1, 2, ...)
        intPosition = lvwList.SelectedItems(0).Index

        ' The last row cannot move down, and nothing is swapped on either side.
        If intPosition = lvwList.Items.Count - 1 Then
            Exit Sub
        End If

        ' Swap the following item with the chosen item in the listview
        lvwList.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Down)

        ' Carry out the swap on the collection object
        mzFormDisplayItems.Swap(intPosition + 1, intPosition + 2)

        lvwList.Items.Item(intPosition + 1).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Local lists pass the parent's inherited display items to the dialogs, while inherited lists
    ''' pass an empty collection.
    ''' </summary>
    Private ReadOnly Property GetFormDisplayItemsInherited() As FormDisplayItemCollection
        Get
            If meInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local Then
                Return mzParentFieldSectionSet.GetFormDisplayItemsInheritedPlusInheritedCosAbstract()
            Else
                Return New ZalvaRen.Cimera.Common.FormDisplayItemCollection
            End If
        End Get
    End Property

    ''' <summary>
    ''' True when the latest rebuild found an unknown field, link or section. Rows with an
    ''' unrecognised ObjectID do not set it.
    ''' </summary>
    Public ReadOnly Property ListViewContainsError() As Boolean
        Get
            Return mblnListViewContainsError
        End Get
    End Property

    ''' <summary>
    ''' Receives object update notifications through IUpdateHandler. The body takes no action, so
    ''' notifications leave the collection and the rows unchanged.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub

End Class
