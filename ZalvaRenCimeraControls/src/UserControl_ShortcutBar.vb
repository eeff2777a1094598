' Shows plugins and published queries and dashboards as clickable items in an explorer bar,
' grouped by category, with every item also listed in a permanent "All Items" group. Initialise
' must run first to create that group; Add and LoadPublishableItems then fill the bar, and Remove
' and UpdateHandler keep it in step with object changes. Category groups are created on demand,
' sorted by key, and dropped once they hold no items. A click either executes the plugin or
' displays the publishable item, depending on the item's Tag.
Imports ZalvaRen.Cimera.Common
Public Class UserControl_ShortcutBar : Implements IUpdateHandler


    Private Enum ImageListEntry
        Plugin
        PrivateQuery
        PublicQuery
        PrivateDashboard
        PublicDashboard
    End Enum

    ''' <summary>
    ''' Created by Initialise and never removed, so Add and Remove rely on Initialise having run
    ''' first.
    ''' </summary>
    Private mzAllItemsGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup

    ''' <summary>
    ''' Orders groups by key with VB string comparison; under binary comparison the Chr(255) prefix
    ''' on the All Items key places it after upper-case category keys such as "SALES".
    ''' </summary>
    Private Class GroupComparer
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim Result As Integer

            Dim strX As String = CType(x, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup).Key
            Dim strY As String = CType(y, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup).Key
            If strX > strY Then
                Result = 1
            ElseIf strX < strY Then
                Result = -1
            Else
                Result = 0
            End If
            Return Result
        End Function
    End Class

    Public Sub Initialise()
        Me.ShortcutBar.Groups.Clear()
        ' The key gets a Chr(255) prefix so it cannot clash with an upper-cased category key and
        ' sorts last.
        mzAllItemsGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup(Chr(255) & "ALL ITEMS")
        mzAllItemsGroup.Text = "All Items"
        mzAllItemsGroup.Settings.ItemSort = Infragistics.Win.UltraWinExplorerBar.ItemSortType.Ascending
        ShortcutBar.Groups.Add(mzAllItemsGroup)
    End Sub


    ''' <summary>
    ''' Swaps the published items while keeping plugins: publishable items found in All Items are
    ''' removed everywhere, the new set is added, and the previously selected group is reselected by
    ''' key if it still exists.
    ''' </summary>
    Public Sub LoadPublishableItems(ByVal rzPublishableItems As Common.PublishableItemCollection)
        Dim strCurrentSelectedGroup As String = SelectedShortCutGroup
        ' Runs backwards because Remove deletes entries from the collection being indexed.
        For intI As Integer = mzAllItemsGroup.Items.Count - 1 To 0 Step -1
            Dim lItem As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = mzAllItemsGroup.Items(intI)
            If TypeOf lItem.Tag Is Common.PublishableItem Then
                Me.Remove(CType(lItem.Tag, Common.PublishableItem).ObjectID)
            End If
        Next

        For Each lPubItm As Common.PublishableItem In rzPublishableItems
            Me.Add(lPubItm)

        Next

        SelectedShortCutGroup = strCurrentSelectedGroup
    End Sub

    ''' <summary>
    ''' Builds a separate item for each group it joins; a blank category puts the plugin in All
    ''' Items only. Plugin items have no key, so Remove by object ID never deletes them.
    ''' </summary>
    Public Sub Add(ByVal rzPlugIn As CimeraPlugInStandard)
        If rzPlugIn.Category.Trim <> "" Then GetShortcutGroupOrAdd(rzPlugIn.Category).Items.Add(GetShortcutBarItem(rzPlugIn))

        'also add to "All items" group
        mzAllItemsGroup.Items.Add(GetShortcutBarItem(rzPlugIn))
    End Sub

    ''' <summary>
    ''' Items are keyed by ObjectID, so Remove can find the copies in both the category group and
    ''' All Items.
    ''' </summary>
    Public Sub Add(ByVal rzItem As Common.PublishableItem)
        If rzItem.PublishingOptions.ShortcutCategory.Trim <> "" Then GetShortcutGroupOrAdd(rzItem.PublishingOptions.ShortcutCategory).Items.Add(GetShortcutBarItem(rzItem))

        'also add to "All items" group
        mzAllItemsGroup.Items.Add(GetShortcutBarItem(rzItem))
    End Sub

    Private Function GetShortcutBarItem(ByVal rzPublishableItem As Common.PublishableItem) As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim lItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem(rzPublishableItem.ObjectID)
        lItem.Text = rzPublishableItem.PublishingOptions.Name
        lItem.ToolTipText = rzPublishableItem.PublishingOptions.Description
        lItem.Tag = rzPublishableItem
        ' Picks the icon by concrete type and privacy; other publishable types get no image.
        Select Case True
            Case TypeOf rzPublishableItem Is Common.UserQuery
                If rzPublishableItem.PublishingOptions.IsPrivate Then
                    lItem.Settings.AppearancesSmall.Appearance.Image = My.Resources.Query
                Else
                    lItem.Settings.AppearancesSmall.Appearance.Image = My.Resources.Public_Query
                End If
            Case TypeOf rzPublishableItem Is Common.Dashboard
                If rzPublishableItem.PublishingOptions.IsPrivate Then
                    lItem.Settings.AppearancesSmall.Appearance.Image = My.Resources.Dashboard
                Else
                    lItem.Settings.AppearancesSmall.Appearance.Image = My.Resources.Public_Dashboard
                End If
        End Select

        Return lItem
    End Function

    Private Function GetShortcutBarItem(ByVal rzPlugIn As CimeraPlugInStandard) As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim lItem As New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem With {.Text = rzPlugIn.GetDescription,
                                                                                          .ToolTipText = rzPlugIn.ToolTipText,
                                                                                          .Tag = rzPlugIn}
        lItem.Settings.AppearancesSmall.Appearance.Image = My.Resources.plugin
        Return lItem
    End Function
    ''' <summary>
    ''' Deletes the keyed item from every group, then drops any group other than All Items that is
    ''' left empty; the backward loop keeps indexes valid while groups are removed.
    ''' </summary>
    Private Sub Remove(ByVal rstrObjId As String)
        For intI As Integer = Me.ShortcutBar.Groups.Count - 1 To 0 Step -1
            Dim lGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = Me.ShortcutBar.Groups(intI)
            If lGroup.Items.Exists(rstrObjId) Then lGroup.Items.Remove(lGroup.Items.Item(rstrObjId))

            If lGroup IsNot mzAllItemsGroup AndAlso lGroup.Items.Count = 0 Then
                Me.ShortcutBar.Groups.Remove(lGroup)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Groups are keyed by the trimmed, upper-cased category but titled with the trimmed text, so "
    ''' Sales " and "SALES" share key "SALES" and keep the title of whichever arrived first.
    ''' </summary>
    Private Function GetShortcutGroupOrAdd(ByVal rstrCategory As String) As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim rzGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup

        Dim strCategory As String = rstrCategory.Trim
        If ShortcutBar.Groups.Exists(strCategory.ToUpper) = True Then
            rzGroup = ShortcutBar.Groups.Item(strCategory.ToUpper)
        Else
            rzGroup = ShortcutBar.Groups.Add(strCategory.ToUpper, strCategory)
            rzGroup.Settings.ItemSort = Infragistics.Win.UltraWinExplorerBar.ItemSortType.Ascending
            ' A new group is appended, so the collection is re-sorted to keep keys in order.
            SortGroups()
        End If

        Return rzGroup
    End Function


    Public Property SelectedShortCutGroup() As String
        Set(ByVal strName As String)
            ' Names are upper-cased to match the group keys; an unknown name leaves the selection
            ' unchanged.
            If Me.ShortcutBar.Groups.Exists(strName.ToUpper) Then
                Me.ShortcutBar.SelectedGroup = Me.ShortcutBar.Groups.Item(strName.ToUpper)
            End If
        End Set
        Get
            Return Me.ShortcutBar.SelectedGroup.Key
        End Get
    End Property
    ''' <summary>
    ''' Returns the display titles of the category groups in their current order, leaving out All
    ''' Items.
    ''' </summary>
    Public Function GetListOfShortcutGroupNames() As Common.Strings
        Dim rstrList As New Common.Strings

        Dim lGroupsEnumerator As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroupsCollection.UltraExplorerBarGroupEnumerator = Me.ShortcutBar.Groups.GetEnumerator

        While lGroupsEnumerator.MoveNext
            Dim lGroup As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = lGroupsEnumerator.Current
            If lGroup IsNot mzAllItemsGroup Then rstrList.Add(lGroup.Text)

        End While
        Return rstrList
    End Function

    Private Sub SortGroups()
        Me.ShortcutBar.Groups.Sort(New GroupComparer)
    End Sub

    ''' <summary>
    ''' Plugin failures are reported with the plugin attached; the outer handler reports anything
    ''' else, such as a failure while displaying an item.
    ''' </summary>
    Private Sub ShortcutBar_ItemClick(sender As Object, e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles ShortcutBar.ItemClick
        Try

            Select Case True
                Case TypeOf e.Item.Tag Is CimeraPlugInStandard
                    Dim lCimeraPlugIn As CimeraPlugInStandard = e.Item.Tag
                    Try
                        lCimeraPlugIn.Execute()
                    Catch ex As Exception
                        Form_ErrorDisplay.Display(CimeraGUIError.CIG001(lCimeraPlugIn, ex))
                    End Try

                Case TypeOf e.Item.Tag Is Common.PublishableItem
                    Call CimeraCommonFunctions.DisplayPublishableItem(CType(e.Item.Tag, Common.PublishableItem).ObjectID, PublishableItemDisplayMode.Run)
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

#Region "Update handler"
    ''' <summary>
    ''' Reacts only to query and dashboard IDs. An update is handled as a removal followed by a
    ''' re-add, so a changed name or category moves the item; delete only removes, and create only
    ''' adds.
    ''' </summary>
    Public Sub UpdateHandler(reAction As Common.ObjectAction, rstrObjID As String, rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        If rstrObjID.IsCimeraObjectType(Common.CimeraObjectType.Query) OrElse rstrObjID.IsCimeraObjectType(Common.CimeraObjectType.Dashboard) Then
            If reAction = Common.ObjectAction.Delete OrElse reAction = Common.ObjectAction.Update Then
                'if it has changed (it is about to be deleted or it has been updated, remove it from the explorer bar)
                Call Remove(rstrObjID)
            End If

            If reAction = Common.ObjectAction.Create OrElse reAction = Common.ObjectAction.Update Then
                'if it is about to be created or it already exists and has been updated, add it to the bar
                Dim lPublishableItem As Common.PublishableItem = rzAffectedObject
                ' The item is re-added only if the current session user, or one of their workflow
                ' groups, can see it, so an update that makes it private to someone else takes it
                ' off this bar.
                If lPublishableItem.IsVisibleToUser(gzSession.User.ObjectID, gzSession.GetWorkflowGroupsIBelongTo.KeyList) Then Add(lPublishableItem)
            End If

        End If
    End Sub
#End Region

End Class
