' Builds the right-click menu for configuration items and their versions, shown either from a list
' view or from an item display, update or create form. The constructor adds one fixed menu entry
' per MenuItemEntry value, in the same order, so every later step can reach an entry by casting
' the enum to an index. BuildMenu and BuildMenu_FromCIObject collect the selected objects and hand
' them to BuildMenuFromSelectedCimeraObjects, which decides each entry's visibility from the
' parent component, the public Content and CI fields, the kinds of object selected and the session
' cache. Callers that use BuildMenu must set Content, CIItemTypeID, CIBucketID and the stem fields
' first, because only BuildMenu_FromCIObject fills them in. The read-only access check runs last
' in the main path so that it overrides earlier choices.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.CIObject


Partial Public Class CIListViewContextMenu
    Inherits CimeraObjectListViewContextMenu

#Region "Public enumerations"

    ''' <summary>
    ''' Picks the branch of the menu builder: CI and CIV drive the create-new entries, and
    ''' ObjectSpec shows a fixed set of entries once something is selected.
    ''' </summary>
    Public Enum ContentType
        Unknown
        CI
        CIV
        Mixed
        ObjectSpec
    End Enum

    'LEAVE LAST ITEM 'CUSTOM_SEP' IN THIS LIST
    Public Enum MenuItemEntry
        ''' <summary>
        ''' Each value is the index of its entry in Items, so the order here must match the order of
        ''' the Items.Add calls in the constructor exactly, separators included.
        ''' </summary>
        ITEM_DISPLAY
        ITEM_CONFIGEXPLORE
        ITEM_UPDATE
        ITEM_DELETE
        ITEM_PROMOTE_SINGLE
        ITEM_PROMOTE_MULTIPLE
        ITEM_PEDIGREE
        ITEM_HISTORY
        ITEM_PRINT
        ITEM_REPORT
        ITEM_LIST
        ITEM_RELATEDITEMS_SEP
        ITEM_LIST_RELATED
        ITEM_DISPLAYSTEM
        ITEM_DISPLAYVERSIONSOFSTEM
        ITEM_CREATE_SEP
        ITEM_CREATEVERSION
        ITEM_CREATECHILDITEM
        ITEM_CREATERELATEDITEM
        ITEM_CREATECOPIEDCI
        ITEM_CREATECI
        ITEM_CREATECI_SUBMENU
        ITEM_CLIPBOARD_SEP
        ITEM_DATAEDITOR
        ITEM_BULKUPDATE_SUBMENU
        ITEM_COPYTOCLIPBOARD
        ITEM_CUSTOM_SEP
    End Enum

    ''' <summary>
    ''' ListView is the first member and so has the value 0, which the builder also tests as a plain
    ''' 0 when deciding whether promotion is allowed.
    ''' </summary>
    Public Enum ParentComponent
        ListView
        FormDisplayItem_CIDisplay
        FormDisplayItem_CIUpdate
        FormDisplayItem_CICreate
        FormDisplayItem_LinkDisplay
        FormDisplayItem_LinkUpdate
        FormDisplayItem_LinkCreate
    End Enum

#End Region 'Public enumerations

#Region "Public variable declarations"

    ''' <summary>
    ''' Read by the builder but only set here by BuildMenu_FromCIObject, so list view callers must
    ''' assign it before calling BuildMenu.
    ''' </summary>
    Public Content As CIListViewContextMenu.ContentType
    'Determines which menu to display

    Public ContentTypeCIisStem As Boolean = False
    'Used only when ObjectType is CI

    Public CIItemTypeID As String
    ''' <summary>
    ''' Used only for CIV content when nothing is selected, where it becomes the stem that a new
    ''' version is created under.
    ''' </summary>
    Public CIStemID_ParentOfAllVersions As String
    ''' <summary>
    ''' An empty value makes the builder list every bucket that accepts CIItemTypeID as a submenu; a
    ''' non-empty value sends new items straight into that bucket.
    ''' </summary>
    Public CIBucketID As String
    ''' <summary>
    ''' Copied onto the print and report entries at each build, so a change takes effect only the
    ''' next time the menu is built.
    ''' </summary>
    Public ReQueryToRefreshLiveObjectsBeforePrintOrReport As Boolean = True
    'Whether the print or report functions should re-perform the query to get the live version of objects before printing/reporting (True),
    'or whether to simply use the objects on the list when the menu was built, which may be stale (False)
    Public ShowCreateNewCI As Boolean = True

#End Region 'Public variable declarations

#Region "Public constructors/destructors/initializers"

    ''' <summary>
    ''' Entries are created once here and then only shown, hidden or retitled by later builds, apart
    ''' from submenus that are cleared and refilled each time.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Twenty-seven entries are added, one per MenuItemEntry value, so an entry's position
        ' equals its enum value; inserting or moving one here without the same change to the enum
        ' makes every indexed cast below hit the wrong entry.
        MyBase.Items.Add(New MenuItem_DisplayItem())
        MyBase.Items.Add(New MenuItem_ExploreCI())
        MyBase.Items.Add(New MenuItem_UpdateItem())
        MyBase.Items.Add(New MenuItem_DeleteCI)
        MyBase.Items.Add(New ToolStripMenuItem("Promote"))
        MyBase.Items.Add(New MenuItem_PromoteMultipleCIs())
        MyBase.Items.Add(New MenuItem_DisplayPedigree)
        MyBase.Items.Add(New MenuItem_DisplayHistory())
        MyBase.Items.Add(New MenuItem_PrintCI())
        MyBase.Items.Add(New MenuItem_ReportCI())
        MyBase.Items.Add(New MenuItem_ListCIs)
        MyBase.Items.Add(New ToolStripSeparator)
        MyBase.Items.Add(New MenuItem_ListRelatedCIs)
        MyBase.Items.Add(New MenuItem_DisplayStemsOfVersion)
        MyBase.Items.Add(New MenuItem_ListVersionsOfStem)
        MyBase.Items.Add(New ToolStripSeparator)
        MyBase.Items.Add(New MenuItem_CreateCIVersion())
        MyBase.Items.Add(New ToolStripMenuItem("Create Child Item"))
        MyBase.Items.Add(New ToolStripMenuItem("Create Related Item"))
        MyBase.Items.Add(New MenuItem_CreateCopiedCI("Create copy"))
        MyBase.Items.Add(New MenuItem_CreateCI("Create new xxxx"))
        MyBase.Items.Add(New MenuItem_CreateCI("Create new xxxx submenu"))
        MyBase.Items.Add(New ToolStripSeparator)
        MyBase.Items.Add(New MenuItem_DataEditor())
        MyBase.Items.Add(New ToolStripMenuItem("Bulk Update"))
        MyBase.Items.Add(New MenuItem_CopyToCimeraClipboard)
        MyBase.Items.Add(New ToolStripSeparator)

        ' The display entry, index 0, is the default for list view use; BuildMenu_FromCIObject
        ' overrides this with -1.
        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAY

    End Sub

#End Region 'Public constructors/destructors/initializers

#Region "Public methods"

    ''' <summary>
    ''' Every ListViewItem.Tag must hold a CimeraObject, otherwise the cast throws before any menu
    ''' building starts.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByVal rzSelectedListviewItems As ListView.SelectedListViewItemCollection)
        Dim alSelectedCimeraObjects As New ArrayList
        For Each objListViewItem As ListViewItem In rzSelectedListviewItems
            alSelectedCimeraObjects.Add(CType(objListViewItem.Tag, CimeraObject))
        Next

        ' The list view path always passes ParentComponent.ListView and leaves Content and the CI
        ' fields exactly as the caller set them.
        BuildMenuFromSelectedCimeraObjects(alSelectedCimeraObjects, CIListViewContextMenu.ParentComponent.ListView)
    End Sub

    ''' <summary>
    ''' Derives Content and the type fields from the object's ID prefix. For example, an ID starting
    ''' "CIS:" gives Content CI with the stem flag True, "CI:" gives CI with the flag False, and
    ''' "CIV:" gives CIV. Fields that a branch does not assign keep their previous values.
    ''' </summary>
    Public Sub BuildMenu_FromCIObject(ByVal rzLiveObject As LiveObject, ByVal rzParentComponent As CIListViewContextMenu.ParentComponent)

        Dim alSelectedCimeraObjects As New ArrayList

        alSelectedCimeraObjects.Add(rzLiveObject)

        If rzLiveObject.ObjectID.StartsWith("CIV:") Then
            Me.Content = CIListViewContextMenu.ContentType.CIV
            Me.CIItemTypeID = CType(rzLiveObject, CIVersion).CIType
        ElseIf rzLiveObject.ObjectID.StartsWith("CIS:") OrElse rzLiveObject.ObjectID.StartsWith("CI:") Then
            Me.Content = CIListViewContextMenu.ContentType.CI
            Me.CIItemTypeID = CType(rzLiveObject, CIObject).CIType
            ' The bucket comes from the object's own bucket field, so the create-new entry later
            ' targets that bucket directly instead of offering a bucket submenu.
            Me.CIBucketID = CType(rzLiveObject, CIObject).Fields("FLD:O$CIBUCKET").Value
            If rzLiveObject.ObjectID.StartsWith("CIS:") Then
                Me.ContentTypeCIisStem = True
            Else
                Me.ContentTypeCIisStem = False
            End If
        Else
            Me.Content = CIListViewContextMenu.ContentType.Unknown
        End If
        ' Used for menus raised from a form, replacing the display entry that the constructor made
        ' the default.
        Me.DefaultItem = -1

        BuildMenuFromSelectedCimeraObjects(alSelectedCimeraObjects, rzParentComponent)
    End Sub

    ''' <summary>
    ''' Copies the selection into SelectedItems and then clears the menu before making any entry
    ''' visible. Link and create-form parents show only a few entries and return without the later
    ''' steps. All other parents go through the create-new, selection, bulk-update and read-only
    ''' steps.
    ''' </summary>
    Private Sub BuildMenuFromSelectedCimeraObjects(ByRef rzSelectedItems As ArrayList, ByVal rzParentComponent As CIListViewContextMenu.ParentComponent)
        Me.SelectedItems = New ArrayList
        For Each objCimeraInfo As CimeraObject In rzSelectedItems
            Me.SelectedItems.Add(objCimeraInfo)
        Next
        ClearMenu()

        ' Clears any stem left from an earlier build, because the stem is only set again in the
        ' CIV branch when the list is empty.
        DirectCast(Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATEVERSION), MenuItem_CreateCIVersion).CIStemID = ""

        Dim objPrintItem As MenuItem_PrintCI = DirectCast(Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT), MenuItem_PrintCI)
        Dim objReportItem As MenuItem_ReportCI = DirectCast(Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT), MenuItem_ReportCI)

        objPrintItem.ReQueryToRefreshLiveObjects = Me.ReQueryToRefreshLiveObjectsBeforePrintOrReport
        objReportItem.ReQueryToRefreshLiveObjects = Me.ReQueryToRefreshLiveObjectsBeforePrintOrReport

        ' In these form branches the integer Count is tested as a Boolean, so any non-zero count
        ' passes; the rest of the builder, including the read-only check, is skipped for these
        ' parents.
        If rzParentComponent = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkCreate Then
            If rzSelectedItems.Count Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST).Visible = True
            End If
        ElseIf rzParentComponent = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkUpdate Then
            If rzSelectedItems.Count Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_HISTORY).Visible = True
            End If
        ElseIf rzParentComponent = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkDisplay Then
            If rzSelectedItems.Count Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_HISTORY).Visible = True
            End If
        ElseIf rzParentComponent = CIListViewContextMenu.ParentComponent.FormDisplayItem_CICreate Then
            If rzSelectedItems.Count Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
            End If
        Else
            ' With ObjectSpec content and an empty selection the method exits here, before the
            ' create-new, selection and read-only steps run.
            If Me.Content = CIListViewContextMenu.ContentType.ObjectSpec Then
                If rzSelectedItems.Count = 0 Then
                    Exit Sub
                Else
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_DELETE).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_DISPLAY).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_UPDATE).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_CONFIGEXPLORE).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_HISTORY).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST_RELATED).Visible = True
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True
                End If
            End If

            ' Create-new entries depend only on Content and the type and bucket fields, not on the
            ' selection, so they can appear over an empty list.
            If Me.ShowCreateNewCI Then
                Select Case Me.Content
                    Case CIListViewContextMenu.ContentType.CI
                        ' Without a type there is no name to show and no set of buckets to check,
                        ' so no create-new entry is offered.
                        If Me.CIItemTypeID = "" Then Exit Select

                        If Me.CIBucketID = "" Then
                            'Need to build submenu of buckets the CI can be created in
                            Dim objCreateCIMenuForAnyBucket As MenuItem_CreateCI = DirectCast(MyBase.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECI_SUBMENU), MenuItem_CreateCI)
                            ' Children from the previous build are disposed first, so that buckets
                            ' are never listed twice across builds.
                            objCreateCIMenuForAnyBucket.DropDownItems.ClearAndDispose()


                            For Each objBucket As Bucket In CimeraGlobal.gzSession.Cache.Buckets
                                If objBucket.ValidItemTypes.Contains(Me.CIItemTypeID) Then
                                    Dim objCreateCIMenuForSpecificBucket As New MenuItem_CreateCI("In " & objBucket.Name, objBucket.ObjectID, Me.CIItemTypeID)
                                    objCreateCIMenuForAnyBucket.DropDownItems.Add(objCreateCIMenuForSpecificBucket)
                                End If
                            Next

                            ' If no cached bucket accepts the type, the entry stays hidden and its
                            ' text is left unchanged.
                            If objCreateCIMenuForAnyBucket.DropDownItems.Count <= 0 Then Exit Select
                            objCreateCIMenuForAnyBucket.Text = "Create new " & CimeraGlobal.gzSession.Cache.CITypes(Me.CIItemTypeID).Name
                            objCreateCIMenuForAnyBucket.Visible = True
                            If Me.ContentTypeCIisStem Then
                                objCreateCIMenuForAnyBucket.Text &= " Stem"
                            End If

                            ' A single matching bucket is folded into the parent entry. For
                            ' example, if only one bucket accepts the type, the entry takes that
                            ' child's Bucket, the child is disposed, and clicking creates there
                            ' directly. With two or more buckets, the children stay and the
                            ' parent's Bucket and CIType are cleared so that only the children
                            ' act.
                            If objCreateCIMenuForAnyBucket.DropDownItems.Count = 1 Then
                                objCreateCIMenuForAnyBucket.Bucket = CType(objCreateCIMenuForAnyBucket.DropDownItems(0), MenuItem_CreateCI).Bucket
                                objCreateCIMenuForAnyBucket.CIType = Me.CIItemTypeID
                                objCreateCIMenuForAnyBucket.DropDownItems.ClearAndDispose()
                            Else
                                objCreateCIMenuForAnyBucket.CIType = ""
                                objCreateCIMenuForAnyBucket.Bucket = ""
                            End If
                        Else
                            ' The bucket is already known here, so the single-bucket entry is used
                            ' and the submenu entry is left hidden.
                            Dim objCreateCIMenuForSpecificBucket As MenuItem_CreateCI = CType(Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECI), MenuItem_CreateCI)
                            objCreateCIMenuForSpecificBucket.Text = "Create new " & CimeraGlobal.gzSession.Cache.CITypes(Me.CIItemTypeID).Name
                            If Me.ContentTypeCIisStem Then
                                objCreateCIMenuForSpecificBucket.Text &= " Stem"
                            End If
                            objCreateCIMenuForSpecificBucket.Visible = True
                            objCreateCIMenuForSpecificBucket.Bucket = Me.CIBucketID
                            objCreateCIMenuForSpecificBucket.CIType = Me.CIItemTypeID
                        End If

                    Case CIListViewContextMenu.ContentType.CIV
                        ' A create-version entry is offered here only for an empty version list
                        ' under a known stem; with a selection, version creation is handled by the
                        ' type checks further down.
                        If Me.CIStemID_ParentOfAllVersions <> "" Then
                            If Me.SelectedItems.Count = 0 Then
                                Dim objCreateVersionMenu As MenuItem_CreateCIVersion = Me.AmendCreateNewVersionText()
                                objCreateVersionMenu.CIStemID = Me.CIStemID_ParentOfAllVersions
                                objCreateVersionMenu.Visible = True
                            End If
                        End If
                End Select
            End If


            ' Everything in this block needs at least one selected object; the separators are
            ' shown here and the custom separator is decided again at the end.
            If Me.SelectedItems.Count > 0 Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_RELATEDITEMS_SEP).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATE_SEP).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = True
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CUSTOM_SEP).Visible = True


                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_DELETE).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_DISPLAY).Visible = True
                ' The update entry is left out when the menu is already raised from the update
                ' form.
                If rzParentComponent <> CIListViewContextMenu.ParentComponent.FormDisplayItem_CIUpdate Then
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_UPDATE).Visible = True
                End If
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CONFIGEXPLORE).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_HISTORY).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_PRINT).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_REPORT).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_LIST_RELATED).Visible = True
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True

                ' From here on every selected object must be a CIObject, both for this cast and
                ' for the loop below; other CimeraObject types would throw.
                Dim objFirstCI As CIObject = CType(Me.SelectedItems(0), CIObject)
                Dim enuFirstCIType As CIObject.CIObjectType = objFirstCI.ObjType
                Dim strFirstCIType As String = objFirstCI.CIType


                'If there's only one item on the list, and we're not in Update form, then try to
                'build the related or child item menus.
                If rzParentComponent <> CIListViewContextMenu.ParentComponent.FormDisplayItem_CIUpdate AndAlso Me.SelectedItems.Count = 1 Then
                    'Attempt to build the menu for creating a related CI/CIV
                    BuildNewRelatedItemMenu(objFirstCI)
                End If
                ' The related-item and child-item menus are built only for a single selection
                ' outside the update form, since both menus are built around one source CI.
                If rzParentComponent <> CIListViewContextMenu.ParentComponent.FormDisplayItem_CIUpdate AndAlso Me.SelectedItems.Count = 1 Then
                    'Attempt to build the menu for creating a child CI/CIV
                    BuildNewChildItemMenu(objFirstCI)
                End If

                ' Both flags start True and can only be cleared, and only by the multi-selection
                ' loop. They are read only in the multi-selection block, so their value for a
                ' single selection does not matter.
                Dim bolIsBulkUpdatePossible_Owner As Boolean = True
                Dim bolIsBulkUpdatePossible_Assignee As Boolean = True

                If Me.SelectedItems.Count > 1 Then
                    'Check whether different types of CI/CIV are on the list.
                    For Each objCI As CIObject In Me.SelectedItems
                        ' A mixed selection folds the first object's kind to None and its type to
                        ' empty. For example, a stem plus a version gives None, which hides the
                        ' copy, stem, version and pedigree entries below.
                        If objCI.ObjType <> enuFirstCIType Then
                            enuFirstCIType = CIObject.CIObjectType.None
                        End If
                        If objCI.CIType <> strFirstCIType Then
                            strFirstCIType = ""
                        End If
                        ' Any version in the selection rules out a bulk owner update.
                        If objCI.ObjType = CIObject.CIObjectType.Version Then bolIsBulkUpdatePossible_Owner = False
                        ' Assignee bulk update needs every object to be either a version whose
                        ' type defines the assignee field among its version fields, or a
                        ' non-versionable item whose type defines it among its item fields. A stem
                        ' fails both tests and so clears the flag.
                        If bolIsBulkUpdatePossible_Assignee Then
                            If Not (objCI.ObjType = CIObject.CIObjectType.Version AndAlso CimeraGlobal.gzSession.Cache.CITypes(objCI.CIType).CIVFields.Exists("FLD:O$CIASSIGNEE")) Then
                                If Not (objCI.ObjType = CIObject.CIObjectType.NonVersionable AndAlso CimeraGlobal.gzSession.Cache.CITypes(objCI.CIType).CIFields.Exists("FLD:O$CIASSIGNEE")) Then
                                    bolIsBulkUpdatePossible_Assignee = False
                                End If
                            End If
                        End If
                    Next
                End If

                ' Copying is offered for stems and non-versionable items, but not on the create
                ' form.
                If rzParentComponent <> CIListViewContextMenu.ParentComponent.FormDisplayItem_CICreate AndAlso _
                    (enuFirstCIType = CIObject.CIObjectType.Stem OrElse enuFirstCIType = CIObject.CIObjectType.NonVersionable) Then
                    Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECOPIEDCI).Visible = True
                End If
                If enuFirstCIType = CIObject.CIObjectType.Version Then
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_DISPLAYSTEM).Visible = True
                End If
                If enuFirstCIType = CIObject.CIObjectType.Stem Then
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_DISPLAYVERSIONSOFSTEM).Visible = True
                End If
                If enuFirstCIType = CIObject.CIObjectType.Stem OrElse enuFirstCIType = CIObject.CIObjectType.Version Then
                    AmendCreateNewVersionText()
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATEVERSION).Visible = True
                End If


                ' The comparison with 0 matches ParentComponent.ListView, the first enum member.
                If rzParentComponent = CIListViewContextMenu.ParentComponent.FormDisplayItem_CIDisplay OrElse _
                    rzParentComponent = 0 Then
                    'Only if we are in Display CI form, or the List context menu, allow a promote directly from the menu
                    If enuFirstCIType = CIObject.CIObjectType.NonVersionable OrElse enuFirstCIType = CIObject.CIObjectType.Version Then
                        ' A single object gets a submenu filled from its object spec; several
                        ' objects of one shared CI type get the multiple-promote entry instead,
                        ' and a mix of types gets neither.
                        If Me.SelectedItems.Count = 1 Then
                            'Only populate the promotion menu if there is a single CI on the list
                            Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_PROMOTE_SINGLE).Visible = True
                            CimeraCommonFunctions.LoadPromoteSubmenu(CType(MyBase.Items(CIListViewContextMenu.MenuItemEntry.ITEM_PROMOTE_SINGLE), ToolStripMenuItem), objFirstCI.ToObjectSpec)
                        ElseIf strFirstCIType <> "" Then
                            'Multiple CIs on the list all of the same CIType
                            Items(CIListViewContextMenu.MenuItemEntry.ITEM_PROMOTE_MULTIPLE).Visible = True
                        End If
                    End If
                End If

                If Me.SelectedItems.Count > 1 Then
                    ' The bulk-update children are disposed and rebuilt on every multi-selection
                    ' build, so entries from an earlier selection never carry over.
                    With DirectCast(MyBase.Items(CIListViewContextMenu.MenuItemEntry.ITEM_BULKUPDATE_SUBMENU), ToolStripMenuItem)
                        .DropDownItems.ClearAndDispose()
                        'Add sub-menus for Bulk Update, if appropriate.

                        If Not strFirstCIType = "" AndAlso Not ((enuFirstCIType And CIObjectType.Both) = 0) Then
                            If (CimeraGlobal.gzSession.Cache.Buckets.GetAllBucketsForType(strFirstCIType).Count > 1) Then
                                .DropDownItems.Add(New MenuItem_BulkUpdate_Bucket)
                            End If
                        End If
                        If bolIsBulkUpdatePossible_Owner Then
                            .DropDownItems.Add(New MenuItem_BulkUpdate_Owner)
                        End If
                        If bolIsBulkUpdatePossible_Assignee Then
                            .DropDownItems.Add(New MenuItem_BulkUpdate_Assignee)
                        End If

                        ' The submenu is shown only when at least one bulk-update child was added.
                        If .DropDownItems.Count > 0 Then
                            Items(CIListViewContextMenu.MenuItemEntry.ITEM_BULKUPDATE_SUBMENU).Visible = Not (Items(CIListViewContextMenu.MenuItemEntry.ITEM_BULKUPDATE_SUBMENU) Is Nothing)
                        End If

                        ' The data editor needs a uniform, non-zero object kind and a single CI
                        ' type across the selection, and its visibility then follows the user's
                        ' permission.
                        If Not enuFirstCIType = 0 AndAlso Not strFirstCIType = "" Then
                            Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_DATAEDITOR).Visible = IsUserAllowedToUseDataEditor()
                        End If
                    End With
                End If

                If enuFirstCIType = CIObject.CIObjectType.Stem OrElse enuFirstCIType = CIObject.CIObjectType.Version Then
                    Items(CIListViewContextMenu.MenuItemEntry.ITEM_PEDIGREE).Visible = True
                End If

                ' This overrides the True set at the top of the block, so the custom separator
                ' appears only when the custom-item step reports that it added something.
                Me.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()
            End If

            ' Applied after every other rule in this path, so a read-only user loses all create,
            ' delete, update, promote, bulk-update and data-editor entries, however they were made
            ' visible above.
            If CimeraGlobal.gzSession.User.AccessLevel = User.eAccessLevel.[ReadOnly] Then
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_BULKUPDATE_SUBMENU).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATE_SEP).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECI).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECI_SUBMENU).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECOPIEDCI).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECHILDITEM).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATERELATEDITEM).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATEVERSION).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_DELETE).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PROMOTE_MULTIPLE).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_PROMOTE_SINGLE).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_UPDATE).Visible = False
                Items(CIListViewContextMenu.MenuItemEntry.ITEM_DATAEDITOR).Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the label from the CIVERSIONNAME display item of CIItemTypeID, not of the selected
    ''' object's type. Any failure in the lookup chain falls back to the fixed text. The entry is
    ''' returned so that callers can set its stem.
    ''' </summary>
    Private Function AmendCreateNewVersionText() As MenuItem_CreateCIVersion
        'Construct the New Version item text from the CIVersionName field label
        Dim objCreateNewVersionItem = DirectCast(Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATEVERSION), MenuItem_CreateCIVersion)
        Try
            Dim str As String = CimeraGlobal.gzSession.Cache.CITypes(Me.CIItemTypeID).CIVDisplayItems("FLD:A$CIVERSIONNAME").LabelText
            objCreateNewVersionItem.Text = "Create new " & str
        Catch ex As Exception
            objCreateNewVersionItem.Text = "Create new version"
        End Try
        Return objCreateNewVersionItem
    End Function

    ''' <summary>
    ''' Fills the related-item submenu with one entry for each way a new item can be linked as the
    ''' second part of a parent-child link whose first part accepts rzCI. The entry is shown only
    ''' when at least one child was added.
    ''' </summary>
    Public Sub BuildNewRelatedItemMenu(ByVal rzCI As CIObject)

        Dim mnuCreateNewRelatedItem As ToolStripMenuItem = MyBase.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATERELATEDITEM)
        mnuCreateNewRelatedItem.DropDownItems.ClearAndDispose()
        Dim strCIStatus As String = ""

        ' The status stays empty when the CI has no status field, so only criteria with an empty
        ' status list can then pass for non-stems.
        If rzCI.Fields.Exists("FLD:O$CISTATUS") Then strCIStatus = rzCI.Fields("FLD:O$CISTATUS").Value

        'Get the list of types that this CI is an ancestor of (or is).
        Dim cilAllCIsTypeIsAnAncestorOf As KeyList = CimeraGlobal.gzSession.Cache.CITypes.GetAncestors(rzCI.CIType)

        For Each objValidLink As ValidLink In CimeraGlobal.gzSession.Cache.ValidLinks
            Dim objLink As Link = CimeraGlobal.gzSession.Cache.Links(objValidLink.LinkObjectID)
            ' Only parent-child links are considered; other link types never add entries here.
            If objLink.Type = Link.LinkType.ParentChild Then
                For Each objValidTypeCriteria As ValidTypeCriteria In objValidLink.Part1.ValidLinkTypes
                    If objValidTypeCriteria.CIObjType = rzCI.ObjType Then
                        If cilAllCIsTypeIsAnAncestorOf.Contains(objValidTypeCriteria.CITypeID) Then
                            'Current CI is of an appropriate type for Part 1 of the link
                            If rzCI.ObjType = CIObject.CIObjectType.Stem OrElse objValidTypeCriteria.ValidStatusList.Count = 0 OrElse objValidTypeCriteria.ValidStatusList.Contains(strCIStatus) Then
                                For Each objValidTypeCriteria2 As ValidTypeCriteria In objValidLink.Part2.ValidLinkTypes
                                    ' Version criteria on the second part are skipped, so this
                                    ' menu only offers stems or non-versionable items.
                                    If objValidTypeCriteria2.CIObjType <> CIObject.CIObjectType.Version Then
                                        Dim cisTypeAndDescendents As Strings = CimeraGlobal.gzSession.Cache.CITypes.GetDescendents(objValidTypeCriteria2.CITypeID)
                                        For Each strTypeID As String In cisTypeAndDescendents
                                            Dim objItemType As ItemType = CimeraGlobal.gzSession.Cache.CITypes(strTypeID)
                                            If objItemType.IsCreatable Then
                                                ' A candidate type must be creatable, and its
                                                ' lifecycle's initial status must be allowed by the
                                                ' second part's status list, unless that list is
                                                ' empty.
                                                If objValidTypeCriteria2.ValidStatusList.Count = 0 OrElse objValidTypeCriteria2.ValidStatusList.Contains(CimeraGlobal.gzSession.Cache.LifeCycles(objItemType.LifeCycleObjectId).InitialStatusObjectId) Then
                                                    Dim strRelationshipDisplayItemKey As String = New ValidLinkKey(objValidLink.ObjectID, ValidLink.Direction.Forward).ToString
                                                    Dim strRelationshipLabel As String = ""
                                                    Dim objCIType As ItemType = CimeraGlobal.gzSession.Cache.CITypes(rzCI.CIType)
                                                    If rzCI.ObjType = CIObject.CIObjectType.Version Then
                                                        ' Label lookup uses the display items that match the
                                                        ' source's kind, version or item, keyed by the
                                                        ' link's forward-direction key; if none matches, the
                                                        ' link's forward text is used instead.
                                                        If objCIType.CIVDisplayItems.Exists(strRelationshipDisplayItemKey) Then
                                                            strRelationshipLabel = objCIType.CIVDisplayItems(strRelationshipDisplayItemKey).LabelText
                                                        End If
                                                    Else
                                                        If objCIType.CIDisplayItems.Exists(strRelationshipDisplayItemKey) Then
                                                            strRelationshipLabel = objCIType.CIDisplayItems(strRelationshipDisplayItemKey).LabelText
                                                        End If
                                                    End If
                                                    If strRelationshipLabel = "" Then strRelationshipLabel = objLink.ForwardText
                                                    ' For example, type "Server" with label "runs on"
                                                    ' gives the entry text "Server (runs on)".
                                                    strRelationshipLabel = objItemType.Name & " (" & strRelationshipLabel & ")"

                                                    Dim objBucketCollection As BucketCollection = CimeraGlobal.gzSession.Cache.Buckets.GetAllBucketsForType(objItemType.ObjectID)
                                                    ' A type with no buckets adds nothing. One bucket is
                                                    ' used directly, read at index 1 of the collection.
                                                    ' With several buckets, the source CI's own bucket
                                                    ' is used when it is among them; otherwise a submenu
                                                    ' lists every bucket.
                                                    Select Case objBucketCollection.Count
                                                        Case 0 'Do nothing
                                                        Case 1
                                                            mnuCreateNewRelatedItem.DropDownItems.Add(New MenuItem_CreateRelatedCI(strRelationshipLabel, objValidLink.ObjectID, rzCI.ObjectID, strTypeID, objBucketCollection(1).ObjectID))
                                                        Case Else
                                                            If objBucketCollection.KeyList.Contains(rzCI.CIBucket) Then
                                                                mnuCreateNewRelatedItem.DropDownItems.Add(New MenuItem_CreateRelatedCI(strRelationshipLabel, objValidLink.ObjectID, rzCI.ObjectID, strTypeID, rzCI.CIBucket))
                                                            Else
                                                                Dim mnuSubmenu As New ToolStripMenuItem(strRelationshipLabel)
                                                                mnuCreateNewRelatedItem.DropDownItems.Add(mnuSubmenu)
                                                                For Each objBucket As Bucket In objBucketCollection
                                                                    mnuSubmenu.DropDownItems.Add(New MenuItem_CreateRelatedCI("In " & objBucket.Name, objValidLink.ObjectID, rzCI.ObjectID, strTypeID, objBucket.ObjectID))
                                                                Next
                                                            End If
                                                    End Select
                                                End If
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        End If
                    End If
                Next
            End If
        Next

        ' Sorted after all links are processed, so entries appear in the order given by the
        ' drop-down collection's sort rather than in link order.
        mnuCreateNewRelatedItem.DropDownItems.Sort()

        mnuCreateNewRelatedItem.Visible = mnuCreateNewRelatedItem.DropDownItems.Count > 0

    End Sub

    ''' <summary>
    ''' Administrators are always allowed. Other users need membership of the "#DATAEDITOR" group,
    ''' and are refused when that group is not in the cache.
    ''' </summary>
    Private Function IsUserAllowedToUseDataEditor() As Boolean
        If Not CimeraGlobal.gzSession.User.IsAdministrator Then
            Dim objDEGroup As Group = CimeraGlobal.gzSession.Cache.Groups.FindByNameOrId("#DATAEDITOR")
            If objDEGroup Is Nothing Then Return False
            Return CimeraGlobal.gzSession.MemberPrivileges.GroupMemberships.GetGroups.Contains(objDEGroup.ObjectID)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Called under the same conditions as BuildNewRelatedItemMenu. It ignores rzCI and only hides
    ''' the child-item entry, and nothing in this class sets that entry visible.
    ''' </summary>
    Public Sub BuildNewChildItemMenu(ByVal rzCI As CIObject)

        'Disabling new CIV lookups at this release, to avoid having to make a code change for every client when this feature is added next time.
        DirectCast(MyBase.Items(CIListViewContextMenu.MenuItemEntry.ITEM_CREATECHILDITEM), ToolStripMenuItem).Visible = False
    End Sub

#End Region 'Public methods

End Class
