' Defines the context-menu entries that act on whatever is selected in a CimeraContextMenu. Each
' class inherits Controls.CimeraMenuItem, takes its label through the base constructor, and
' overrides Click_Handler, which receives the owning menu and reads its SelectedItems. Most
' handlers turn the selection into IDs or a typed collection and then hand off to
' CimeraCommonFunctions, a form's Display method, the global session or the plug-in manager. Many
' of those calls receive New ContextList(New Context(Me)), which wraps this menu item as the
' context of the request. A few items hold state set at construction, such as a target status, a
' plug-in or a query, and read it again at click time.
#Region " Imports "

Imports ZalvaRen.Cimera.Common

#End Region

Public Class MenuItem_DisplayPedigree : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Version Pedigree")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

#Region "Overrides"

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The confirmation appears only when more than ten items are selected. With 11 selected,
        ' an OK/Cancel box is shown and any answer but OK ends the handler before any window
        ' opens. With 10 or fewer, the loop starts at once.
        If rzContextMenu.SelectedItems.Count > 10 Then
            Dim lintMsgBox As Integer = MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action")
            If lintMsgBox <> MsgBoxResult.Ok Then
                Exit Sub
            End If
        End If

        ' Each selected item must convert to LiveObject, or the loop raises an invalid cast. The
        ' case is picked from the object's ID, not from its runtime type, so an object whose ID
        ' reads as a version still needs the type test inside that case.
        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            ' A stem passes its own ID as the stem with no version. A CIVersion passes its stem
            ' and its version. An ObjectSpec passes only the version. Any other object type is
            ' skipped without a message.
            Select Case lzLiveObject.ObjectID.GetCimeraObjectTypeFromObjectId
                Case CimeraObjectType.CIStem
                    CimeraCommonFunctions.DisplayVersionPedigree(lzLiveObject.ObjectID, String.Empty)
                Case CimeraObjectType.CIVersion
                    ' Within the version case the runtime type chooses the arguments, and an
                    ' object that is neither CIVersion nor ObjectSpec opens nothing.
                    If TypeOf (lzLiveObject) Is CIVersion Then
                        CimeraCommonFunctions.DisplayVersionPedigree(DirectCast(lzLiveObject, CIVersion).CIStem, lzLiveObject.ObjectID)
                    ElseIf TypeOf (lzLiveObject) Is ObjectSpec Then
                        CimeraCommonFunctions.DisplayVersionPedigree(String.Empty, lzLiveObject.ObjectID)
                    End If
            End Select
        Next
    End Sub

#End Region


End Class

Public Class MenuItem_DisplayStemsOfVersion : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Display Stem")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)

        ' Only objects whose ID starts with "CIV:" are gathered, and others are dropped without a
        ' message. The call below still runs when the list ends up empty. Each selected item must
        ' convert to CIObject for the loop.
        Dim lzKeyList As New KeyList
        For Each lzLiveObject As CIObject In rzContextMenu.SelectedItems
            If lzLiveObject.ObjectID.StartsWith("CIV:") Then
                lzKeyList.Add(lzLiveObject.ObjectID)
            End If
        Next
        DisplayStemsOfVersions(lzKeyList, New ContextList(New Context(Me)))
    End Sub

End Class

Public Class MenuItem_EditDashboard : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Edit")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' One editor is opened per selected item. Each item must convert to Dashboard, or the loop
        ' raises an invalid cast partway through.
        For Each lzDashboard As Dashboard In rzContextMenu.SelectedItems
            Form_DashboardEditor.Display(lzDashboard)
        Next
    End Sub
End Class

Public Class MenuItem_EditQuery : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Edit")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' One query form is opened per selected query, always in Edit mode. Every selected item
        ' must convert to UserQuery.
        For Each lzQuery As UserQuery In rzContextMenu.SelectedItems
            Form_Query.Display(lzQuery, PublishableItemDisplayMode.Edit)
        Next
    End Sub
End Class

Public Class MenuItem_Enable : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Enable")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
            Dim lstrObjId As String = lzObject.ObjectID
            ' The type prefix is the text before the first colon, so "USR:7" gives "USR". An ID
            ' with no colon yields the whole ID as its type. Only the "USR" case has an action,
            ' and any other prefix passes through the loop with no effect.
            Dim lstrObjType As String = lstrObjId.Split(CChar(":"))(0)
            Select Case lstrObjType
                Case "USR"
                    CimeraCommonFunctions.EnableUser(lstrObjId)
            End Select
        Next
    End Sub
End Class


Public Class MenuItem_ExploreCI : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Explore")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub
#End Region


#Region " Overrides "

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' This uses the same ten-item threshold as the pedigree entry: eleven or more selections
        ' need OK before any window opens.
        If rzContextMenu.SelectedItems.Count > 10 Then
            Dim lintMsgBox As Integer = MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action")
            If lintMsgBox <> MsgBoxResult.Ok Then
                Exit Sub
            End If
        End If

        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            ' One ExploreCI call is made per selected object, with no filtering by object type.
            ExploreCI(lzLiveObject.ObjectID)
        Next
    End Sub

#End Region
End Class

Public Class MenuItem_FindUse_Bucket : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find all items in this Bucket")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The buckets are collected first so that one query covers the whole selection. The query
        ' is skipped when nothing was collected.
        Dim lzBuckets As New BucketCollection
        For Each lzBucket As Bucket In rzContextMenu.SelectedItems
            lzBuckets.Add(lzBucket)
        Next

        If lzBuckets.Count > 0 Then
            CimeraCommonFunctions.QueryItems_Buckets(lzBuckets, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_FindUse_GroupsAnyUserField : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find items that reference a Group")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The groups are gathered into one collection for a single query. This handler and the
        ' owned-or-assigned one differ only in the query they call.
        Dim lzGroups As New GroupCollection
        For Each lzGroup As Group In rzContextMenu.SelectedItems
            lzGroups.Add(lzGroup)
        Next

        If lzGroups.Count > 0 Then
            CimeraCommonFunctions.QueryItems_GroupsAnyUserField(lzGroups, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_FindUse_GroupsOwnedOrAssigned : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find items Assigned To/Owned By Group")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        Dim lzGroups As New GroupCollection
        For Each lzGroup As Group In rzContextMenu.SelectedItems
            lzGroups.Add(lzGroup)
        Next

        If lzGroups.Count > 0 Then
            CimeraCommonFunctions.QueryItems_GroupsOwnedOrAssigned(lzGroups, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_FindUse_ItemType : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find all Items of this Type")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The item types are collected so that a single query spans every selected type, and an
        ' empty collection skips the query.
        Dim lzItemTypes As New ItemTypeCollection
        For Each lzItemType As ItemType In rzContextMenu.SelectedItems
            lzItemTypes.Add(lzItemType)
        Next

        If lzItemTypes.Count > 0 Then
            CimeraCommonFunctions.QueryItems_ItemType(lzItemTypes, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_FindUse_Role : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find all Users connected to Groups using this Role")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The roles are queried one at a time in selection order. The loop stops after the first
        ' role whose query returns a value above zero, so later roles are not queried. An
        ' exception from the cast or from the query ends the loop, and the full exception text is
        ' shown in a message box.
        Try
            For Each lzRole As Role In rzContextMenu.SelectedItems
                If CimeraCommonFunctions.QueryItems_Roles(lzRole, New ContextList(New Context(Me))) > 0 Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("Error Querying for Roles." & vbCrLf & ex.ToString)
        End Try
    End Sub

End Class

Public Class MenuItem_FindUse_Status : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find all Items that are at this Status")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The statuses are batched into one collection, and the query runs only if at least one
        ' was collected.
        Dim lzStatuses As New StatusCollection
        For Each lzStatus As Status In rzContextMenu.SelectedItems
            lzStatuses.Add(lzStatus)
        Next

        If lzStatuses.Count > 0 Then
            CimeraCommonFunctions.QueryItems_StatusesItems(lzStatuses, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_FindUse_UsersOwnedOrAssigned : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find active items assigned to/owned by user")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' Unlike the bucket and group entries, this one issues a separate query for each selected
        ' user rather than a combined one.
        For Each lzUser As User In rzContextMenu.SelectedItems
            CimeraCommonFunctions.QueryItems_UserOwnedOrAssigned(lzUser, New ContextList(New Context(Me)))
        Next
    End Sub

End Class

Public Class MenuItem_FindUse_ValidLink : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Find all Item Types that use this ValidLink")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        ' The valid links are gathered for one combined query, which is skipped when the selection
        ' yields none.
        Dim lzValidLinks As New ValidLinkCollection
        For Each lzValidLink As ValidLink In rzContextMenu.SelectedItems
            lzValidLinks.Add(lzValidLink)
        Next

        If lzValidLinks.Count > 0 Then
            CimeraCommonFunctions.QueryItems_ValidLinks(lzValidLinks, New ContextList(New Context(Me)))
        End If
    End Sub

End Class

Public Class MenuItem_JobLogs : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("Display Job Logs")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
            ' One job-log list is opened per selected object, keyed by that object's ID.
            Form_ScheduledJobLogList.Display(lzObject.ObjectID)
        Next
    End Sub

End Class

Public Class MenuItem_ListCIs : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("List")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        Dim lzObjectIDs As New KeyList
        Dim lstrTitle As String

        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            lzObjectIDs.Add(lzLiveObject.ObjectID)
        Next

        ' The title is "Selected Item" for zero or one ID and becomes "Selected Items" for two or
        ' more. For example, three selections give "Selected Items".
        lstrTitle = "Selected Item"
        If lzObjectIDs.Count > 1 Then
            lstrTitle = lstrTitle & "s"
        End If
        Form_CIList.Display(lzObjectIDs, lstrTitle)
    End Sub

End Class

Public Class MenuItem_ListRelatedCIs : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("List related Items")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub
#End Region

#Region " Overrides "

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Dim lzCIKeys As New KeyList
        Dim lzListText As New Strings

        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            lzCIKeys.Add(lzLiveObject.ObjectID)
            ' The caption text is built from each object's ToString, passed through the session
            ' cache's ResolveObjectReferences. The collected strings are then combined by
            ' Strings.ToString for the caption.
            lzListText.Add(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzLiveObject.ToString))
        Next
        ListItemsRelatedTo(lzCIKeys, lzListText.ToString)
    End Sub

#End Region
End Class

Public Class MenuItem_ListVersionsOfStem : Inherits Controls.CimeraMenuItem

#Region " Constructors "

    Public Sub New()
        MyBase.New("List Versions of Stem")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

#End Region

#Region " Overrides "

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Dim lzCIKeys As New KeyList
        Dim lzListText As New Strings

        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            ' Only IDs starting with "CIS:" are used. The key and its text are added together, so
            ' the two lists stay in the same order.
            If lzLiveObject.ObjectID.StartsWith("CIS:") Then
                ' Add it to the list
                lzCIKeys.Add(lzLiveObject.ObjectID)
                lzListText.Add(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzLiveObject.ToString))
            End If
        Next
        ListVersionsOfStem(lzCIKeys, lzListText.ToString, False)
    End Sub

#End Region

End Class

Public Class MenuItem_PlugIn : Inherits Controls.CimeraMenuItem

#Region " Property Variables "

    ''' <summary>
    ''' The plug-in is fixed at construction, and its GetDescription becomes the menu text, so the
    ''' constructor needs a plug-in that is not Nothing.
    ''' </summary>
    Private mzPlugIn As CimeraPlugIn
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzPlugIn As CimeraPlugIn)
        MyBase.New(rzPlugIn.GetDescription)

        mzPlugIn = rzPlugIn
    End Sub

#End Region

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Select Case True tests the cases in order and runs the first whose type test holds. An
        ' object-action plug-in receives the selected objects, a standard plug-in receives none,
        ' and a plug-in of any other kind does nothing.
        Select Case True
            Case TypeOf mzPlugIn Is CimeraPlugInObjectAction
                Dim lzObjects As CimeraObjects
                lzObjects = New CimeraObjects
                For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
                    lzObjects.Add(lzObject)
                Next
                CimeraGlobal.gzPlugInManager.CallPlugIn(DirectCast(mzPlugIn, CimeraPlugInObjectAction), lzObjects)
            Case TypeOf mzPlugIn Is CimeraPlugInStandard
                CimeraGlobal.gzPlugInManager.CallPlugIn(DirectCast(mzPlugIn, CimeraPlugInStandard))
        End Select
    End Sub

End Class

Public Class MenuItem_PrintCI : Inherits Controls.CimeraMenuItem

    ''' <summary>
    ''' This public flag switches printing from the objects in hand to a fresh print by ID. The loop
    ''' sets it for any selected item that is not a CILink or CIObject, and a caller can also set it
    ''' before the click.
    ''' </summary>
    Public ReQueryToRefreshLiveObjects As Boolean

    Public Sub New()
        MyBase.New("Print")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Dim lzLiveObjects As New LiveObjects
        Dim lzObjectIDs As New KeyList

        ' Every selected ID is collected whatever its type, while only CILink and CIObject items
        ' go into the live-object list. That way the ID list is complete if the flag forces
        ' printing by ID.
        For Each lzObject As LiveObject In rzContextMenu.SelectedItems
            If TypeOf lzObject Is CILink OrElse TypeOf lzObject Is CIObject Then
                lzLiveObjects.Add(lzObject)
            Else
                ReQueryToRefreshLiveObjects = True
            End If
            lzObjectIDs.Add(lzObject.ObjectID)
        Next

        If lzObjectIDs.Count > 0 Then
            ' For example, selecting one CILink and one other kind of LiveObject sets the flag, so
            ' both are printed from their IDs by PrintItems. If both are CIObjects and the flag
            ' was not already set, PrintLiveObjects uses the objects as they are. An empty
            ' selection prints nothing.
            If ReQueryToRefreshLiveObjects Then
                Form_DisplayItem.PrintItems(lzObjectIDs)
                Exit Sub
            End If
            Form_DisplayItem.PrintLiveObjects(lzLiveObjects)
        End If
    End Sub

End Class

Public Class MenuItem_PromoteCI : Inherits Controls.CimeraMenuItem

    ''' <summary>
    ''' The target status is fixed when the item is built, so the menu needs one instance per status
    ''' it offers.
    ''' </summary>
    Public ToStatusObjectID As String

    Public Sub New(ByVal rstrText As String, ByVal rstrToStatusObjID As String)
        MyBase.New(rstrText)

        ToStatusObjectID = rstrToStatusObjID
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Only the first selected item is promoted, and at least one selection is required because
        ' index 0 is read directly. The promotion goes to the stored target status, with Nothing
        ' passed as the third argument.
        CimeraCommonFunctions.PromoteCI(DirectCast(rzContextMenu.SelectedItems(0), LiveObject).ObjectID, ToStatusObjectID, Nothing, New ContextList(New Context(Me)), False)
    End Sub

End Class

Public Class MenuItem_PromoteMultipleCIs : Inherits Controls.CimeraMenuItem

    Public Sub New()
        MyBase.New("Promote")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Every selected ID goes into a single PromoteMultipleCIs call, unlike the single-status
        ' entry, which uses only the first item.
        Dim lzObjectIDs As New KeyList
        For Each lzLiveObject As LiveObject In rzContextMenu.SelectedItems
            lzObjectIDs.Add(lzLiveObject.ObjectID)
        Next
        CimeraCommonFunctions.PromoteMultipleCIs(lzObjectIDs, New ContextList(New Context(Me)), False)
    End Sub

End Class

Public Class MenuItem_PublishableItemCategory : Inherits Controls.CimeraMenuItem

    Public Sub New(ByVal rstrCategoryName As String)
        MyBase.New(rstrCategoryName)
    End Sub

    ''' <summary>
    ''' This handler is empty, so clicking the entry does nothing. The item only carries the
    ''' category name as its text.
    ''' </summary>
    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
    End Sub

End Class

Public Class MenuItem_Query : Inherits Controls.CimeraMenuItem

    ''' <summary>
    ''' The query and its symbolic are supplied at construction. The menu text comes from the
    ''' query's PublishingOptions.DisplayName, so the query must not be Nothing.
    ''' </summary>
    Private mzQuery As UserQuery
    Private mzSymbolic As QuerySymbolic

    Public Sub New(ByVal rzQuery As UserQuery, ByVal rzSymbolic As QuerySymbolic)
        MyBase.New(rzQuery.PublishingOptions.DisplayName)

        mzQuery = rzQuery
        mzSymbolic = rzSymbolic
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim lzObjects As New CimeraObjects
        For Each lzRowObject As CimeraObject In rzContextMenu.SelectedItems
            lzObjects.Add(lzRowObject)
        Next

        Dim lzSymbolicBag As New QuerySymbolicBag
        ' The symbolic's name, upper-cased, is the bag key. Its value is the key list of the
        ' selected objects rendered by KeyList.ToString with a quote and a comma as arguments. The
        ' query form then opens with that bag, so the query runs against the selection.
        lzSymbolicBag.Add(mzSymbolic.Name.ToUpper, lzObjects.KeyList.ToString("'", ","))

        Form_Query.Display(mzQuery, lzSymbolicBag)
    End Sub

End Class

Public Class MenuItem_QueryType : Inherits Controls.CimeraMenuItem

#Region " Property Variables "

    ''' <summary>
    ''' Both fields are read only when the item is clicked. The one-argument constructor leaves them
    ''' Nothing unless a caller assigns them.
    ''' </summary>
    Public Bucket As String
    Public CIType As String

#End Region

#Region " Constructors "

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    ''' <summary>
    ''' The bucket and type arguments are ByRef but are only read, and their values are copied into
    ''' the public fields.
    ''' </summary>
    Public Sub New(ByVal rstrText As String, ByRef rstrBucket As String, ByRef rstrCIType As String)
        MyBase.New(rstrText)

        Bucket = rstrBucket
        CIType = rstrCIType
    End Sub
#End Region

#Region " Methods "

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        CimeraCommonFunctions.QueryType(Bucket, CIType)
    End Sub

#End Region
End Class

Public Class MenuItem_ReconcileXDS : Inherits Controls.CimeraMenuItem

    Public Sub New()
        MyBase.New("Reconcile External Data Source")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        For Each lzXDS As ExternalDataSource In rzContextMenu.SelectedItems
            ' Confirmation is asked separately for each source. Any answer but Yes ends the whole
            ' handler, so the remaining sources are not reconciled, although earlier ones already
            ' were.
            If MsgBox("Are you sure you wish to reconcile External Data Source '" & lzXDS.Name & "' ?" & vbCrLf & vbCrLf & _
                      "This is suitable for small reconcile jobs only. If the job takes more than a couple of minutes then " & vbCrLf & _
                      "it is likely that the client will think that the server has died (because it hasn't received a response)" & vbCrLf & _
                      "and will time out. In this instance the output from the reconcile will be lost", _
                      MsgBoxStyle.YesNo, "Reconcile Warning") <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            Dim lzError As New ErrorInfo
            ' Each source gets a fresh ErrorInfo. A return value above zero shows that source's
            ' error, and the loop then goes on to the next source.
            If gzSession.ReconcileExternalDataSource(lzXDS.ObjectID, Nothing, lzError) > 0 Then
                Form_ErrorDisplay.Display(lzError)
            End If
        Next
    End Sub


End Class

Public Class MenuItem_RefreshObjectSpec_ItemType : Inherits Controls.CimeraMenuItem

    Public Sub New()
        MyBase.New("Refresh the Object Spec for all Items of this Type")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As Controls.CimeraContextMenu)
        Dim lstrCIObjectIDs As New KeyList
        Dim lzError As New ErrorInfo

        ' Errors from every item type are merged into one ErrorInfo, so a single error display
        ' covers the whole run.
        For Each lzItemType As ItemType In rzContextMenu.SelectedItems
            Dim lzErrorThis As New ErrorInfo
            ' Each type's call gets its own ErrorInfo, which is merged into the running one only
            ' when the call returns a value above zero.
            If CimeraGlobal.gzSession.UpdateObjectSpecForItemsOfItemType(lzItemType.ObjectID, True, True, Nothing, lzErrorThis) > 0 Then
                lzError.AddError(lzErrorThis)
                ' Once the accumulated return code exceeds 4, the remaining item types are
                ' skipped. Lower codes let the loop continue to the next type.
                If lzError.RC > 4 Then
                    Exit For
                End If
            End If
        Next

        ' The combined errors are shown once, after the loop, and only if some call raised the
        ' return code above zero.
        If lzError.RC > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If
    End Sub


End Class
