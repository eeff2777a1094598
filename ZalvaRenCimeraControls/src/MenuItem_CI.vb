' Provides the context-menu entries for configuration items and the object-spec list view. The
' report entry chooses between reporting live objects directly and re-querying by key, depending
' on what kinds of object are selected. The list-view menu fills every entry once, in a fixed
' order that the MenuItemEntry indexes rely on. On each right-click, BuildMenu clears the menu,
' copies each row's Tag into SelectedItems and then shows entries according to the object types
' and CI types that the whole selection has in common.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera


Public Class MenuItem_ReportCI

    Inherits CimeraMenuItem

    ''' <summary>
    ''' Controls which report path Click_Handler takes; it is set True when any selected item is
    ''' neither a CILink nor a CIObject.
    ''' </summary>
    Public ReQueryToRefreshLiveObjects As Boolean

    Public Sub New()

        MyBase.New("Report")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    ''' <summary>
    ''' Keys of every selected item go into zKeyList, but only CILink and CIObject items go into
    ''' zLiveObjects. For example, two CIObjects plus one other object set the flag, so all three
    ''' keys are reported through ReportItems instead of the two live objects.
    ''' </summary>
    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim zLiveObjects As New LiveObjects
        Dim zKeyList As New KeyList
        For Each zLiveObject As LiveObject In rzContextMenu.SelectedItems
            If TypeOf zLiveObject Is CILink OrElse TypeOf zLiveObject Is CIObject Then
                zLiveObjects.Add(zLiveObject)
            Else
                ReQueryToRefreshLiveObjects = True
            End If
            zKeyList.Add(zLiveObject.ObjectID)
        Next

        ' An empty selection reports nothing.
        If zKeyList.Count > 0 Then
            If ReQueryToRefreshLiveObjects Then
                Form_DisplayItem.ReportItems(zKeyList)
            Else
                Form_DisplayItem.ReportLiveObjects(zLiveObjects)
            End If
        End If

    End Sub

End Class

Public Class ObjectSpecContextMenu

    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is the index of the entry added at that position in the constructor, so
    ''' reordering either one breaks every Items(...) lookup in BuildMenu.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_DISPLAY = 0
        ITEM_CONFIGEXPLORE = 1
        ITEM_UPDATE = 2
        ITEM_DELETE = 3
        ITEM_PROMOTE_SINGLE = 4
        ITEM_PROMOTE_MULTIPLE = 5
        ITEM_PEDIGREE = 6
        ITEM_HISTORY = 7
        ITEM_PRINT = 8
        ITEM_REPORT = 9
        ITEM_LIST = 10
        ITEM_LISTSEPARATOR = 11
        ITEM_LISTITEMSRELATED = 12
        ITEM_DISPLAYSTEM = 13
        ITEM_DISPLAYVERSIONSOFSTEM = 14
        ITEM_CLIPBOARD_SEP = 15
        ITEM_COPYTOCLIPBOARD = 16
        ITEM_CUSTOM_SEP = 17
    End Enum

    Public Sub New()

        Me.Items.Add(New MenuItem_DisplayItem)
        Me.Items.Add(New MenuItem_ExploreCI)
        Me.Items.Add(New MenuItem_UpdateItem)
        Me.Items.Add(New MenuItem_DeleteCI)
        ' A plain item whose submenu LoadPromoteSubmenu fills when a single promotable object is
        ' selected.
        Me.Items.Add(New ToolStripMenuItem("Promote"))
        Me.Items.Add(New MenuItem_PromoteMultipleCIs)        ' TT 768
        Me.Items.Add(New MenuItem_DisplayPedigree)
        Me.Items.Add(New MenuItem_DisplayHistory)
        Me.Items.Add(New MenuItem_PrintCI)
        Me.Items.Add(New MenuItem_ReportCI)
        Me.Items.Add(New MenuItem_ListCIs)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_ListRelatedCIs)
        Me.Items.Add(New MenuItem_DisplayStemsOfVersion)
        Me.Items.Add(New MenuItem_ListVersionsOfStem)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_CopyToCimeraClipboard)
        Me.Items.Add(New ToolStripSeparator)
        ' Double-clicking uses the Display entry at index 0.
        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAY

    End Sub

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

        ' The menu is cleared first, so an empty selection leaves nothing visible.
        ClearMenu()

        If rzSelectedListViewItems.Count = 0 Then Exit Sub

        ' Determine the selected object(s) type
        Me.SelectedItems = New ArrayList
        For Each zListViewItem As ListViewItem In rzSelectedListViewItems
            Me.SelectedItems.Add(zListViewItem.Tag)
        Next

        Me.Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
        Me.Items(MenuItemEntry.ITEM_CONFIGEXPLORE).Visible = True
        Me.Items(MenuItemEntry.ITEM_UPDATE).Visible = True
        Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True

        ' Get lowest common denominator
        Dim zObjectSpec As ObjectSpec
        ' Every row Tag must be an ObjectSpec, or the cast throws. The first spec seeds the common
        ' object type and CI type.
        zObjectSpec = CType(Me.SelectedItems.Item(0), ObjectSpec) ' Get first for comparison
        Dim zObjectType As CIObject.CIObjectType = zObjectSpec.ObjType
        Dim zCITypeName As String = zObjectSpec.CIType
        Dim zAssignCI As Boolean = True

        ' When specs differ, the object type falls back to the enum's default value and the CI
        ' type becomes empty, which marks the selection as mixed.
        If Me.SelectedItems.Count > 1 Then
            For Each zObjectSpec In Me.SelectedItems
                If zObjectSpec.ObjType <> zObjectType Then zObjectType = Nothing
                If zObjectSpec.CIType <> zCITypeName Then zCITypeName = ""

                If zAssignCI Then
                    If zObjectSpec.ObjType <> CIObject.CIObjectType.Version OrElse Not gzSession.Cache.CITypes(zObjectSpec.CIType).CIVFields.Exists("FLD:O$CIASSIGNEE") Then
                        If zObjectSpec.ObjType <> CIObject.CIObjectType.NonVersionable OrElse Not gzSession.Cache.CITypes(zObjectSpec.CIType).CIFields.Exists("FLD:O$CIASSIGNEE") Then
                            zAssignCI = False
                        End If
                    End If
                End If
            Next

        End If

        If zObjectType = CIObject.CIObjectType.Version Then
            Me.Items(MenuItemEntry.ITEM_DISPLAYSTEM).Visible = True
        End If
        If zObjectType = CIObject.CIObjectType.Stem Then
            Me.Items(MenuItemEntry.ITEM_DISPLAYVERSIONSOFSTEM).Visible = True
        End If
        If zObjectType = CIObject.CIObjectType.NonVersionable OrElse zObjectType = CIObject.CIObjectType.Version Then
            ' With one selection the loop above never ran, so zObjectSpec is still that single
            ' spec and feeds the promote submenu. Several selections can only be promoted together
            ' when they share one CI type.
            If Me.SelectedItems.Count = 1 Then
                Me.Items(MenuItemEntry.ITEM_PROMOTE_SINGLE).Visible = True

                Call LoadPromoteSubmenu(CType(Me.Items(MenuItemEntry.ITEM_PROMOTE_SINGLE), ToolStripMenuItem), zObjectSpec)
            ElseIf Not zCITypeName = "" Then   ' if same CIType, then multi promote
                Me.Items(MenuItemEntry.ITEM_PROMOTE_MULTIPLE).Visible = True
            End If
        End If

        Me.Items(MenuItemEntry.ITEM_HISTORY).Visible = True
        Me.Items(MenuItemEntry.ITEM_PRINT).Visible = True
        Me.Items(MenuItemEntry.ITEM_REPORT).Visible = True
        Me.Items(MenuItemEntry.ITEM_LIST).Visible = True
        Me.Items(MenuItemEntry.ITEM_LISTSEPARATOR).Visible = True
        Me.Items(MenuItemEntry.ITEM_LISTITEMSRELATED).Visible = True

        ' Update clipboard items
        Me.Items(MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = True
        Me.Items(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True

        If zObjectType = CIObject.CIObjectType.Stem OrElse zObjectType = CIObject.CIObjectType.Version Then
            Me.Items(MenuItemEntry.ITEM_PEDIGREE).Visible = True
        End If

        ' The custom separator follows the Boolean returned by AddCustomItemsToMenu.
        Me.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

        ' This runs last so that it overrides the earlier Visible = True settings, leaving
        ' read-only users without delete, promote, update and clipboard entries.
        If gzSession.User.AccessLevel = User.eAccessLevel.READONLY Then
            Items(MenuItemEntry.ITEM_DELETE).Visible = False
            Items(MenuItemEntry.ITEM_PROMOTE_MULTIPLE).Visible = False
            Items(MenuItemEntry.ITEM_PROMOTE_SINGLE).Visible = False
            Items(MenuItemEntry.ITEM_UPDATE).Visible = False
            Items(MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = False
            Items(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = False
        End If
    End Sub

End Class
