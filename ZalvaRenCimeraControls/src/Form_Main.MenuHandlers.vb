' Handles the main form's menu and toolbar commands. Every handler wraps its work in Try/Catch and
' passes any exception through CimeraError.CIM001 to Form_ErrorDisplay, so a failing command shows
' an error instead of ending the application. Most handlers only call a shared Display method on
' another form. The View toggles flip a field or session flag, keep the paired menu checks in
' step, and save or publish the new value. The Queries and Dashboards drop-downs rebuild their
' dynamic items from mzPublishableItems each time they open, and their Refresh items reload that
' list through GetAndLoadPublishableItems.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.GUIUtilities
Imports ZalvaRen.Cimera.Common.ExtensionMethods
Imports ZalvaRen.Cimera.Common
Imports CimeraWebService

Partial Public Class Form_Main
    Inherits CimeraForm
    Implements IUpdateHandler


#Region " Menu and Toolbar Events "

    ''' <summary>
    ''' TryCast returns Nothing when the cache has no entry for the user's ObjectID or holds
    ''' something that is not a User, so the If falls back to the session's logon-time User and the
    ''' dialog always gets a user to show.
    ''' </summary>
    Private Sub Menu_File_UserDetails(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_UserDetails.Click
        Try

            '* Display details for current user only (From File Menu), as last saved: the cache holds
            '* them, while the session's User stays as it was at logon.
            Form_Admin_User.Display(If(TryCast(CimeraGlobal.gzSession.Cache.GetCachedObject(CimeraGlobal.gzSession.User.ObjectID), User), CimeraGlobal.gzSession.User), Form_Admin_User.Mode.Display)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Opens the password dialog modally for the logged-on user only, identified by the session
    ''' user's ObjectID.
    ''' </summary>
    Private Sub Menu_File_SetPassword(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_ChangePassword.Click
        Try
            Form_SetPassword.DisplayModal(CimeraGlobal.gzSession.User.ObjectID)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' SaveSettings reports its outcome as an Integer code and fills zErrorInfo with the details.
    ''' </summary>
    Private Sub mnuFile_SaveSettings_Click(sender As Object, e As System.EventArgs) Handles mnuFile_SaveSettings.Click
        Try
            Dim zErrorInfo As New ErrorInfo
            Dim lngResult As Integer = CimeraGlobal.gzSettings.SaveSettings(zErrorInfo)

            ' Zero or a negative code skips straight to the confirmation box. For example, a
            ' result of 3 shows the error and then still shows "User settings saved", while a
            ' result of 8 or more shows only the error.
            If lngResult > 0 Then
                Form_ErrorDisplay.Display(zErrorInfo)
                If lngResult >= 8 Then Exit Sub        '*** Name or password not entered or login failed - Error displayed but no messagebox.
            End If

            MsgBox("User settings saved", MsgBoxStyle.OkOnly, "Save Settings")

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Gets the path for the "Cimera Message Archive" subfolder from
    ''' CreateCimeraTempDirectoryAndSubDir and hands it to CimeraOpenFile, so the folder exists
    ''' before it is opened.
    ''' </summary>
    Private Sub mnuFile_OpenMessageArchive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_OpenMessageArchive.Click
        Try
            Dim strelevatedFilePath As String

            strelevatedFilePath = CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Cimera Message Archive")
            CimeraCommonFunctions.CimeraOpenFile(strelevatedFilePath)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Bound to both the status-bar and File menu Exit items. Close goes through the normal
    ''' WinForms closing sequence, so FormClosing handlers still run and can cancel the exit.
    ''' </summary>
    Private Sub Menu_File_Exit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStatusBar_Exit.Click, mnuFile_Exit.Click
        Try
            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The View menu and status-bar items share one field. Toggling from either one updates both
    ''' check marks, and the value is copied to CimeraGlobal.IsHideItemsInFinalState so code outside
    ''' this form sees the same setting.
    ''' </summary>
    Private Sub Menu_View_HideCIsInFinalState(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStatusBar_HideItems.Click, mnuView_HideItems.Click
        Try
            mblnHideCIsInFinalState = Not mblnHideCIsInFinalState
            Me.mnuView_HideItems.Checked = mblnHideCIsInFinalState
            Me.mnuStatusBar_HideItems.Checked = mblnHideCIsInFinalState
            CimeraGlobal.IsHideItemsInFinalState = mblnHideCIsInFinalState

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The session flag is the single source here: it is flipped first, and then the menu check,
    ''' the saved setting and every eligible open form are set from it.
    ''' </summary>
    Private Sub mnuView_ShowAllFormsInTaskbar_Click(sender As Object, e As System.EventArgs) Handles mnuView_ShowAllFormsInTaskbar.Click
        Try
            CimeraGlobal.gzSession.ShowAllFormsInTaskBar = Not CimeraGlobal.gzSession.ShowAllFormsInTaskBar
            Me.mnuView_ShowAllFormsInTaskbar.Checked = CimeraGlobal.gzSession.ShowAllFormsInTaskBar

            'save the ShowAllFormsInTaskbar setting
            CimeraCommonFunctions.Settings_SetBoolean("CIExplorer_ShowAllFormsInTaskbar", CimeraGlobal.gzSession.ShowAllFormsInTaskBar)

            ' Walks gzOpenForms by index from the last entry to the first. Forms whose
            ' FormAllowsHidingFromToolBar is False keep their current ShowInTaskbar value whatever
            ' the toggle says.
            For intForm As Integer = CimeraGlobal.gzOpenForms.Count - 1 To 0 Step -1
                Dim zForm As CimeraForm = CimeraGlobal.gzOpenForms(intForm)
                If zForm.FormAllowsHidingFromToolBar Then
                    zForm.ShowInTaskbar = CimeraGlobal.gzSession.ShowAllFormsInTaskBar
                End If
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Flips mblnAllowFullColumnWidths, mirrors it on the menu check and saves it under the
    ''' "CIExplorer_LeaveUnformattedForExporting" key. No relayout is done here.
    ''' </summary>
    Private Sub Menu_View_LeaveTextUnformatted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_AllowFullColumnWidths.Click
        Try
            mblnAllowFullColumnWidths = Not mblnAllowFullColumnWidths
            Me.mnuView_AllowFullColumnWidths.Checked = mblnAllowFullColumnWidths

            'save the Leave Text Unformatted setting
            CimeraCommonFunctions.Settings_SetBoolean("CIExplorer_LeaveUnformattedForExporting", mblnAllowFullColumnWidths)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' The menu item's Checked value is the only state this handler changes, so it is flipped
    ''' before LayoutShortcutBar is called.
    ''' </summary>
    Private Sub Menu_View_ShortcutBar(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_ShortcutBar.Click
        Try
            mnuView_ShortcutBar.Checked = Not mnuView_ShortcutBar.Checked
            LayoutShortcutBar()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' One handler serves three View items, and the sender tells which one was clicked. If a sender
    ''' is not a ToolStripMenuItem, CType throws, and the Catch block shows the error.
    ''' </summary>
    Private Sub Menu_View_Layout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_CIExplorer.Click, mnuView_MyQueue.Click, mnuView_GroupQueue.Click
        Try
            ' Only the clicked item's check changes. ReLayout then lays out the form again after
            ' the change.
            Dim zMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            zMenuItem.Checked = Not zMenuItem.Checked
            ReLayout()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Each click creates and shows another, non-modal explorer window, so several can be open at
    ''' once.
    ''' </summary>
    Private Sub Menu_View_New_CIExplorer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_New_CIExplorer.Click
        Try
            Dim zForm As New Form_CIExplorer
            zForm.Show()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the audit handlers that follow differ only in the shared Form_Activities
    ''' method they call, which selects the time range or kind of activity shown.
    ''' </summary>
    Private Sub Menu_Audit_ActivitiesSession(sender As Object, e As EventArgs) Handles mnuAudit_ActivitiesSession.Click
        Try
            Form_Activities.DisplayActivitiesInThisSession()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Audit_ActivitiesToday(sender As Object, e As EventArgs) Handles mnuAudit_ActivitiesToday.Click
        Try
            Form_Activities.DisplayActivitiesToday()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub Menu_Audit_ActivitiesWeek(sender As Object, e As EventArgs) Handles mnuAudit_ActivitiesWeek.Click
        Try
            Form_Activities.DisplayActivitiesInLastWeek()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Audit_Activities60(sender As Object, e As EventArgs) Handles mnuAudit_Activities60.Click
        Try
            Form_Activities.DisplayActivitiesLast60days()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub mnuAudit_ActivitiesYear_Click(sender As Object, e As EventArgs) Handles mnuAudit_ActivitiesYear.Click
        Try
            Form_Activities.DisplayActivitiesLastYear()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub mnuAudit_ActivitiesPrompted_Click(sender As Object, e As EventArgs) Handles mnuAudit_ActivitiesPrompted.Click
        Try
            Form_Activities.DisplayActivitiesPrompted()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Shows connection records through Form_Activities rather than activity records.
    ''' </summary>
    Private Sub mnuAudit_Connections_Click(sender As System.Object, e As System.EventArgs) Handles mnuAudit_Connections.Click
        Try
            Form_Activities.DisplayConnections()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region " Queries Menu "

    ''' <summary>
    ''' Runs on every DropDownOpening, so the enabled states and the query list reflect the session
    ''' and mzPublishableItems at the moment the menu opens.
    ''' </summary>
    Private Sub Menu_Query_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery.DropDownOpening
        Try
            ' Full-text query needs an indexed database and an indexing server (named, or local).
            ' If either is missing, the item is disabled rather than failing on click.
            mnuQuery_FullTextQuery.Enabled = (CimeraGlobal.gzSession.CimeraDb.IsIndexed AndAlso (CimeraGlobal.gzSession.IndexingServerName <> "" OrElse CimeraGlobal.gzSession.IsInLocalMode))
            ' The reporting-database query item is available only when the database reports that
            ' its reporting database is enabled.
            mnuQuery_NewQueryReporting.Enabled = CimeraGlobal.gzSession.CimeraDb.IsReportingDbEnabled

            'clear out existing queries on the menu (first 4 are always there)
            For intMenuItem As Integer = mnuQuery.DropDownItems.Count - 1 To 0 Step -1
                ' Only items of the two dynamic types are removed, so static entries stay wherever
                ' they sit. The loop runs backwards so that removing an item does not shift the
                ' indexes still to be visited.
                If TypeOf (mnuQuery.DropDownItems(intMenuItem)) Is MenuItem_UserQuery OrElse
                                TypeOf (mnuQuery.DropDownItems(intMenuItem)) Is MenuItem_PublishableItemCategory Then
                    Dim zMenuItem As ToolStripMenuItem = mnuQuery.DropDownItems(intMenuItem)
                    ' A category item's child query items are cleared and disposed before the
                    ' category itself is removed and disposed, so nothing from the previous
                    ' rebuild stays behind.
                    zMenuItem.DropDownItems.ClearAndDispose()
                    mnuQuery.DropDownItems.Remove(zMenuItem)
                    zMenuItem.Dispose()
                End If
            Next

            'add the queries back on, in the appropriate category
            'sort them
            Dim zSortedList As New KeyedCollection
            ' Builds a sort key for each UserQuery from the upper-cased category, a Chr(255)
            ' separator and the upper-cased name. For example, a public query "Weekly" in category
            ' "Sales" gets "SALES" & Chr(255) & "WEEKLY". An uncategorised query's key starts with
            ' Chr(255). Because the key is upper-cased, names that differ only in case produce the
            ' same key.
            For Each zPublishable As Common.PublishableItem In mzPublishableItems
                If TypeOf zPublishable Is UserQuery Then
                    ' The extra Chr(1) gives a private query a key that differs from a public
                    ' query with the same category and name, so both can sit in the sorted list.
                    If zPublishable.PublishingOptions.IsPrivate Then
                        'private shortcut is attached to each user - so just use it's name as is
                        zSortedList.Add(zPublishable, zPublishable.PublishingOptions.ShortcutCategory.ToUpper & Chr(255) & zPublishable.PublishingOptions.Name.ToUpper & Chr(1))
                    Else
                        zSortedList.Add(zPublishable, zPublishable.PublishingOptions.ShortcutCategory.ToUpper & Chr(255) & zPublishable.PublishingOptions.Name.ToUpper)
                    End If
                End If
            Next
            zSortedList.SortByKey()

            Dim colCategories As New KeyedCollection

            ' Keys are visited in sorted order. Uncategorised queries go directly onto the Queries
            ' drop-down, and categorised ones go under one category submenu per upper-cased
            ' category name.
            For Each strKey As String In zSortedList.Keys

                ' The cast to UserQuery holds because the loop above added only UserQuery items to
                ' zSortedList.
                Dim zUserQuery As UserQuery = zSortedList(strKey)
                If zUserQuery.PublishingOptions.ShortcutCategory = "" Then
                    mnuQuery.DropDownItems.Add(New MenuItem_UserQuery(zUserQuery))
                Else
                    Dim zCategoryMenuItem As MenuItem_PublishableItemCategory = Nothing
                    ' Category matching ignores case, so "Sales" and "SALES" share one submenu,
                    ' which is labelled with the casing of whichever query sorts first.
                    If colCategories.Exists(zUserQuery.PublishingOptions.ShortcutCategory.ToUpper) Then
                        zCategoryMenuItem = colCategories(zUserQuery.PublishingOptions.ShortcutCategory.ToUpper)
                    Else
                        zCategoryMenuItem = New MenuItem_PublishableItemCategory(zUserQuery.PublishingOptions.ShortcutCategory)
                        mnuQuery.DropDownItems.Add(zCategoryMenuItem)
                        ' The submenu is registered under its Text upper-cased, while the lookup
                        ' above uses ShortcutCategory upper-cased. The two keys agree only while
                        ' the MenuItem_PublishableItemCategory constructor sets Text from the
                        ' category string.
                        colCategories.Add(zCategoryMenuItem, zCategoryMenuItem.Text.ToUpper)
                    End If
                    zCategoryMenuItem.DropDownItems.Add(New MenuItem_UserQuery(zUserQuery))
                End If
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the query management form through its shared Display method.
    ''' </summary>
    Private Sub Menu_Query_ManageQueries(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery_ManageQueries.Click
        Try
            Form_Queries.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_FullTextQuery(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery_FullTextQuery.Click
        Try
            Form_FullTextQuery.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_NewQuery(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery_NewQuery.Click
        Try
            ' Each "new query" item opens Form_Query with a different UserQuery.QueryType:
            ' builder, CQL or reporting-database SQL.
            Form_Query.Display(UserQuery.QueryType.querybuilder)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_NewQueryCQL(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery_NewQueryCQL.Click
        Try
            Form_Query.Display(UserQuery.QueryType.cql)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_NewQueryReporting(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuery_NewQueryReporting.Click
        Try
            Form_Query.Display(UserQuery.QueryType.reportingdbsql)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_Owned_Click(sender As Object, e As EventArgs) Handles mnuQuery_Owned.Click
        Try
            ' The Owned and Assigned items open Form_Query with a predefined StandardQuery instead
            ' of a blank query type.
            Form_Query.Display(Form_Query.StandardQuery.EverythingOwnedByMe)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_Assigned_Click(sender As Object, e As EventArgs) Handles mnuQuery_Assigned.Click
        Try
            Form_Query.Display(Form_Query.StandardQuery.EverythingAssignedToMe)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Query_Refresh_Click(sender As Object, e As EventArgs) Handles mnuQuery_Refresh.Click
        Try
            ' Reloads the publishable items. The Queries menu shows the reloaded list the next
            ' time its drop-down opens, because it is rebuilt on DropDownOpening.
            GetAndLoadPublishableItems()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Compares menu text case-insensitively against the category and returns the first matching
    ''' direct child of rzBaseMenuItem, or Nothing when no child matches.
    ''' </summary>
    Private Function GetCategoryMenuItem(ByVal rzBaseMenuItem As ToolStripMenuItem, ByVal rstrCategory As String) As ToolStripMenuItem

        For Each zMenu As ToolStripMenuItem In rzBaseMenuItem.DropDownItems
            If zMenu.Text.ToUpper = rstrCategory.ToUpper Then
                Return zMenu
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' The new item's text is the query's published name. The query object is stored in Tag, and
    ''' the click is wired to Menu_Query_UserQueryClick, which reads the query back from Tag.
    ''' </summary>
    Private Sub AddQueryMenuItem(ByVal rzBaseMenuItem As ToolStripMenuItem, ByVal rzUserQuery As UserQuery)

        Dim mnuNew As New System.Windows.Forms.ToolStripMenuItem(rzUserQuery.PublishingOptions.Name, Nothing, AddressOf Menu_Query_UserQueryClick)
        mnuNew.Tag = rzUserQuery

        rzBaseMenuItem.DropDownItems.Add(mnuNew)

    End Sub


    ''' <summary>
    ''' Expects a sender built by AddQueryMenuItem, whose Tag holds the UserQuery. Any other sender
    ''' or Tag makes the casts fail, and the Catch block reports it.
    ''' </summary>
    Private Sub Menu_Query_UserQueryClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim mnuCommand As System.Windows.Forms.ToolStripMenuItem
            Dim zUserQuery As UserQuery

            mnuCommand = sender
            ' Only the query's ObjectID is passed on, and DisplayPublishableItem runs the query in
            ' Run mode.
            zUserQuery = mnuCommand.Tag

            '* Package and send to Display Query function as relevant ("Smart Menus")
            CimeraCommonFunctions.DisplayPublishableItem(zUserQuery.ObjectID, PublishableItemDisplayMode.Run)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region " Dashboards Menu "

    ''' <summary>
    ''' Rebuilds the dashboard list in the same way as Menu_Query_Popup, but it keeps only Dashboard
    ''' items and creates MenuItem_Dashboard entries. It needs no enabled-state checks.
    ''' </summary>
    Private Sub Menu_Dashboard_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDashboard.DropDownOpening
        Try
            'clear out existing dashboards on the menu (first 2 are always there)
            For intMenuItem As Integer = mnuDashboard.DropDownItems.Count - 1 To 0 Step -1
                ' Only the dynamic dashboard and category items are removed, in reverse order so
                ' the indexes stay valid while items are taken out.
                If TypeOf (mnuDashboard.DropDownItems(intMenuItem)) Is MenuItem_Dashboard OrElse
                                TypeOf (mnuDashboard.DropDownItems(intMenuItem)) Is MenuItem_PublishableItemCategory Then
                    Dim zMenuItem As ToolStripMenuItem = mnuDashboard.DropDownItems(intMenuItem)
                    zMenuItem.DropDownItems.ClearAndDispose()
                    mnuDashboard.DropDownItems.Remove(zMenuItem)
                    zMenuItem.Dispose()
                End If
            Next

            'add the dashboards back on, in the appropriate category
            'sort them
            Dim zSortedList As New KeyedCollection
            ' Dashboards use the same key scheme as queries: the upper-cased category, then
            ' Chr(255), then the upper-cased name, with Chr(1) added for private items.
            For Each zPublishable As Common.PublishableItem In mzPublishableItems
                If TypeOf zPublishable Is Dashboard Then
                    If zPublishable.PublishingOptions.IsPrivate Then
                        'private shortcut is attached to each user - so just use it's name as is
                        zSortedList.Add(zPublishable, zPublishable.PublishingOptions.ShortcutCategory.ToUpper & Chr(255) & zPublishable.PublishingOptions.Name.ToUpper & Chr(1))
                    Else
                        zSortedList.Add(zPublishable, zPublishable.PublishingOptions.ShortcutCategory.ToUpper & Chr(255) & zPublishable.PublishingOptions.Name.ToUpper)
                    End If
                End If
            Next
            zSortedList.SortByKey()

            Dim colCategories As New KeyedCollection

            ' Categories are grouped case-insensitively through colCategories. Each distinct
            ' upper-cased category gets one submenu, created the first time that category appears
            ' in sorted order.
            For Each strKey As String In zSortedList.Keys

                ' The cast to Dashboard holds because only Dashboard items were added to
                ' zSortedList above.
                Dim zDashboard As Dashboard = zSortedList(strKey)
                If zDashboard.PublishingOptions.ShortcutCategory = "" Then
                    mnuDashboard.DropDownItems.Add(New MenuItem_Dashboard(zDashboard))
                Else
                    Dim zCategoryMenuItem As MenuItem_PublishableItemCategory = Nothing
                    If colCategories.Exists(zDashboard.PublishingOptions.ShortcutCategory.ToUpper) Then
                        zCategoryMenuItem = colCategories(zDashboard.PublishingOptions.ShortcutCategory.ToUpper)
                    Else
                        zCategoryMenuItem = New MenuItem_PublishableItemCategory(zDashboard.PublishingOptions.ShortcutCategory)
                        mnuDashboard.DropDownItems.Add(zCategoryMenuItem)
                        colCategories.Add(zCategoryMenuItem, zCategoryMenuItem.Text.ToUpper)
                    End If
                    zCategoryMenuItem.DropDownItems.Add(New MenuItem_Dashboard(zDashboard))
                End If
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub


    ''' <summary>
    ''' Opens the dashboard management form.
    ''' </summary>
    Private Sub Menu_Dashboards_ManageDashboards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDashboards_ManageDashboards.Click
        Try
            Form_Dashboards.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub Menu_Dashboard_NewDashboard_Click(sender As Object, e As EventArgs) Handles mnuDashboard_NewDashboard.Click
        Try
            ' Opens the dashboard editor with no dashboard given.
            Form_DashboardEditor.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Dashboard_Refresh_Click(sender As Object, e As EventArgs) Handles mnuDashboard_Refresh.Click
        Try
            ' Reloads the publishable items that both the Dashboards and Queries drop-downs are
            ' rebuilt from when they next open.
            GetAndLoadPublishableItems()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region " Recent Menu "

    ''' <summary>
    ''' The Recent item acts on its own Click rather than opening a drop-down, and shows the
    ''' recent-items form.
    ''' </summary>
    Private Sub mnuRecent_Click(sender As Object, e As EventArgs) Handles mnuRecent.Click
        Try
            Form_RecentItems.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try


    End Sub

#End Region

#Region " Custom Menu "

    ''' <summary>
    ''' Opens the plug-ins form.
    ''' </summary>
    Private Sub Menu_Custom_PlugIns(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustom_PlugIns.Click

        Try
            Form_PlugIns.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

#End Region

#Region "Tools Event Handlers"


    ''' <summary>
    ''' Opens the data loader form from the Data menu item.
    ''' </summary>
    Private Sub Menu_View_DataLoader(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuData_DataLoader.Click

        Try
            Form_DataLoader.Display()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Opens the administration form on the item type hierarchy tab, selected with
    ''' TabParameters.eTabKey.ITEMTYPEHIERARCHY.
    ''' </summary>
    Private Sub Menu_View_ProcessModeller(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProcessModel.Click
        Try
            Form_Admin_Main.Display(TabParameters.eTabKey.ITEMTYPEHIERARCHY)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
