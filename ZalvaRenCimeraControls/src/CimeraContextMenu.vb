' A context menu that can fire a chosen default entry on demand and rebuilds its dynamic entries
' from the current selection. DefaultItem picks one entry by index and shows it in bold;
' DefaultAction stores the selection in SelectedItems and clicks that entry. ClearMenu hides fixed
' entries and disposes generated ones, and AddCustomItemsToMenu then appends query, plug-in and
' template entries that fit SelectedItems, so SelectedItems must be set before it runs. Query
' entries are considered only when the selection passes a single-object-type check.
Imports ZalvaRen.Cimera.Common

Public Class CimeraContextMenu
    Inherits ContextMenuStrip


    ''' <summary>
    ''' Set by DefaultAction and read by AddCustomItemsToMenu, which reads its Count at once, so it
    ''' must not be Nothing when that function runs.
    ''' </summary>
    Public SelectedItems As Collections.ArrayList
    ''' <summary>
    ''' An index into Items, with -1 meaning there is no default entry.
    ''' </summary>
    Private mintDefaultItem As Integer = -1
    Public Property DefaultItem As Integer
        Get
            Return mintDefaultItem
        End Get
        Set(value As Integer)
            ' The old default is set back to regular first, so that only the current default is
            ' shown in bold.
            If mintDefaultItem >= 0 Then
                Me.Items(mintDefaultItem).Font = New Drawing.Font(Me.Items(mintDefaultItem).Font, Drawing.FontStyle.Regular)
            End If
            mintDefaultItem = value
            If mintDefaultItem >= 0 Then
                Me.Items(mintDefaultItem).Font = New Drawing.Font(Me.Items(mintDefaultItem).Font, Drawing.FontStyle.Bold)
            End If
        End Set
    End Property
    Public Sub New()
    End Sub
    Public Sub DefaultAction(rzSelectedItems As Collections.ArrayList, ByRef rblnHandled As Boolean)

        ' With no default, rblnHandled is left as the caller passed it, so the caller can handle
        ' the action itself.
        If (DefaultItem < 0) Then
            Exit Sub
        End If
        SelectedItems = rzSelectedItems

        Dim tzItem As ToolStripItem = Items(DefaultItem)
        ' The entry is made visible only for the click, because PerformClick ignores items that
        ' are not available. Its earlier visibility is then put back.
        Dim lblnVisible As Boolean = tzItem.Visible
        tzItem.Visible = True
        Items(DefaultItem).PerformClick()
        tzItem.Visible = lblnVisible
        rblnHandled = True


    End Sub
    ''' <summary>
    ''' Available follows each item's own visibility setting, so entries hidden by ClearMenu count
    ''' as not visible.
    ''' </summary>
    Public Function HasVisibleItems() As Boolean
        Dim rzMenuItem As ToolStripItem
        For Each rzMenuItem In Items
            If rzMenuItem.Available Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub ClearMenu()
        ClearMenu(Items)
    End Sub
    Protected Sub ClearMenu(rzMenuItems As ToolStripItemCollection)
        Dim lintItemIndex As Integer
        ' The loop walks backwards so that removing an entry does not shift the indices still to
        ' be visited.
        For lintItemIndex = rzMenuItems.Count - 1 To 0 Step -1
            Dim rzMenuItem As ToolStripItem = rzMenuItems(lintItemIndex)
            ' Submenus are cleared first, before their parent is hidden or removed.
            If TypeOf rzMenuItem Is ToolStripMenuItem AndAlso CType(rzMenuItem, ToolStripMenuItem).DropDownItems.Count > 0 Then
                ClearMenu(CType(rzMenuItem, ToolStripMenuItem).DropDownItems)
            End If
            ' Generated entries are removed and disposed, and any other entry stays in place but
            ' hidden.
            If TypeOf rzMenuItem Is MenuItem_PlugIn OrElse TypeOf rzMenuItem Is MenuItem_Dashboard OrElse TypeOf rzMenuItem Is MenuItem_Query OrElse TypeOf rzMenuItem Is MenuItem_Template Then
                Items.Remove(rzMenuItem)
                rzMenuItem.Dispose()
            Else
                rzMenuItem.Visible = False
            End If
        Next
    End Sub

    Protected Function AddCustomItemsToMenu() As Boolean
        ' An empty selection adds nothing and returns False.
        If SelectedItems.Count = 0 Then
            Return False
        End If

        ' Only CimeraObject elements of the selection are used, and anything else is skipped.
        Dim rzSelectedObjects As New CimeraObjects
        Dim rzObject As Object
        For Each rzObject In SelectedItems
            If TypeOf rzObject Is CimeraObject Then
                rzSelectedObjects.Add(CType(rzObject, CimeraObject))
            End If
        Next

        If rzSelectedObjects.Count = 0 Then
            Return False
        End If

        'Custom query menu items do not apply if more than one type of object is selected.
        Dim lblnCustomsAdded As Boolean = False
        Dim lblnSingleObjectType As Boolean = True
        ' Zero means "no type seen yet", and the first CIObject's ObjType replaces it.
        Dim lintObjectTypeId As CIObject.CIObjectType = 0
        Dim rzCIObject As CimeraObject
        For Each rzCIObject In rzSelectedObjects
            If TypeOf rzCIObject IsNot CIObject Then
                lblnSingleObjectType = False
                Exit For
            End If

            Dim rzObj As CIObject = CType(rzCIObject, CIObject)
            If lintObjectTypeId = 0 Then
                lintObjectTypeId = rzObj.ObjType
            Else
                If lintObjectTypeId <> rzObj.ObjType Then
                    lblnSingleObjectType = False
                    Exit For
                End If
            End If
        Next

        If lblnSingleObjectType Then
            Dim rzQuery As UserQuery
            Dim rzPublishableItem As PublishableItem
            For Each rzPublishableItem In CimeraGlobal.gzMainForm.PublishableItems
                If TypeOf rzPublishableItem Is UserQuery Then
                    rzQuery = CType(rzPublishableItem, UserQuery)
                    Dim rzSym As QuerySymbolic
                    For Each rzSym In rzQuery.Symbolics
                        If rzSym.Type = QuerySymbolic.SymbolicType.Item OrElse rzSym.Type = QuerySymbolic.SymbolicType.ItemVersion Then
                            If rzSym.IsContextMenuEnabled Then
                                ' Item symbolics apply only to a single selected object.
                                ' ItemVersion symbolics also accept several.
                                If rzSym.Type <> QuerySymbolic.SymbolicType.Item OrElse rzSelectedObjects.Count <= 1 Then
                                    ' Symbolics that select versions need Version objects, and all
                                    ' others need non-Version objects. For example, a selection of
                                    ' Version objects skips every symbolic whose IsSelectVersion
                                    ' is False.
                                    If Not (rzSym.IsSelectVersion AndAlso lintObjectTypeId <> CIObject.CIObjectType.Version) Then
                                        If Not (Not rzSym.IsSelectVersion AndAlso lintObjectTypeId = CIObject.CIObjectType.Version) Then
                                            Dim lblnValidForType As Boolean = True
                                            Dim rzObj As CimeraObject
                                            For Each rzObj In rzSelectedObjects
                                                ' Each selected object's CIType must have the
                                                ' symbolic's item type among its ancestors. One
                                                ' mismatch drops the query entry.
                                                If Not CimeraGlobal.gzSession.Cache.CITypes.GetAncestors(CType(rzObj, CIObject).CIType).Contains(rzSym.GetItemTypeId) Then
                                                    lblnValidForType = False
                                                    Exit For
                                                End If
                                            Next rzObj
                                            If lblnValidForType Then
                                                Dim rzMenuItemQuery As New MenuItem_Query(rzQuery, rzSym)
                                                Items.Add(rzMenuItemQuery)
                                                lblnCustomsAdded = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Dim rzPlugIn As CimeraPlugIn
        For Each rzPlugIn In CimeraGlobal.gzPlugInManager.PlugIns
            If TypeOf rzPlugIn Is CimeraPlugInObjectAction Then
                Dim rzObjectAction As CimeraPlugInObjectAction = CType(rzPlugIn, CimeraPlugInObjectAction)
                ' A failing plug-in is reported and skipped, so the remaining plug-ins and
                ' templates are still offered.
                Try
                    If rzObjectAction.IsSupporting(CimeraGlobal.gzSession.User, CimeraGlobal.gzSession.MemberPrivileges, rzSelectedObjects) Then
                        Dim rzMenuItemQuery As New MenuItem_PlugIn(rzObjectAction)
                        Items.Add(rzMenuItemQuery)
                        lblnCustomsAdded = True
                    End If
                Catch ex As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzObjectAction, ex))
                End Try
            End If
        Next

        ' Template checks have no error handling, so an exception here leaves the function.
        For Each rzTemplate As CimeraTemplate In CimeraGlobal.gzPlugInManager.Templates
            If rzTemplate.IsSupporting(rzSelectedObjects) Then
                Dim rzMenuItemQuery As New MenuItem_Template(rzTemplate)
                Items.Add(rzMenuItemQuery)
                lblnCustomsAdded = True
            End If
        Next

        ' True if at least one query, plug-in or template entry was added.
        Return lblnCustomsAdded

    End Function
End Class
