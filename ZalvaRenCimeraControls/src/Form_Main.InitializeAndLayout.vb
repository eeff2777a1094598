' Builds and runs the main window: Initialize sizes the form, reads saved view options and
' per-user visibility rules, lays out the queue and explorer panes, fills the plug-in menus and
' shortcut bar, and loads the published queries and dashboards. Settings are the shared state:
' Initialize reads layout keys such as Form_Main_ShowMyQueue and the pane heights, and
' Form_Closing writes the same keys back before exiting. ReLayout rebuilds pnlMain from the three
' View menu check marks, and the close and menu handlers change a check mark and call it again.
' Initialize has to finish before Show, and plug-ins and publishable items have to be loaded
' before the saved shortcut group is restored.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

Partial Public Class Form_Main
    Inherits CimeraForm
    Implements IUpdateHandler

#Region "Public Methods"

    ''' <summary>
    ''' Creates the main form and runs Initialize before Show, so the size, layout and menus are all
    ''' in place before the window first appears; the caller gets the shown form back.
    ''' </summary>
    Public Shared Function Display() As Form_Main
        Dim lzForm As New Form_Main
        lzForm.Initialize()
        lzForm.Show()
        Return lzForm
    End Function

    ''' <summary>
    ''' Initialise the form. We need a size independent of other forms 
    ''' (so the top area is always visible)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()

        'Put ourselves in the top left
        Top = 40
        ' A 40-pixel margin on every side: on a 1920×1040 working area the window becomes 1840×960
        ' at (40,40).
        Left = 40
        'Make sure we are full screen!
        Width = Screen.PrimaryScreen.WorkingArea.Width - 80
        Height = Screen.PrimaryScreen.WorkingArea.Height - 80
        ' The size is the screen's already; scaling it at load would take the window past the screen.
        AutoScale = False

        'Load automatic size of controls from last time , if we had automatic size..
        LoadLocationAndSize()

        'Initialise options from settings
        mnuFile_ChangePassword.Visible = Not (gzSession.UseWindowsAuthentication)
        ' One value drives both the View menu and the status-bar menu check marks for hiding items
        ' in their final state.
        mblnHideCIsInFinalState = IsHideItemsInFinalState
        mnuView_HideItems.Checked = mblnHideCIsInFinalState
        ' The taskbar option is still read into the session even though its menu entry is hidden
        ' just below.
        gzSession.ShowAllFormsInTaskBar = CimeraCommonFunctions.Settings_GetBoolean("CIExplorer_ShowAllFormsInTaskbar", True)
        mnuView_ShowAllFormsInTaskbar.Checked = gzSession.ShowAllFormsInTaskBar
        mnuView_ShowAllFormsInTaskbar.Visible = False
        mnuStatusBar_HideItems.Checked = mblnHideCIsInFinalState
        mnuAudit_Connections.Visible = (gzSession.User.IsAdministrator OrElse gzSession.User.IsZalvaRen)
        mnuAudit_ActivitiesPrompted.Visible = (gzSession.User.IsAdministrator)

        ' A false default keeps column formatting on unless the user has saved otherwise.
        mblnAllowFullColumnWidths = CimeraCommonFunctions.Settings_GetBoolean("CIExplorer_LeaveUnformattedForExporting", False)
        mnuView_AllowFullColumnWidths.Checked = mblnAllowFullColumnWidths

        ' Initialise Top Bar with database infromation
        Dim lzCimeraDb As CimeraDb = gzSession.CimeraDb
        Me.Text = lzCimeraDb.DBID & " - Cimera 4.4"

        'Initialise all our main areas
        MyWorkflowQueue.Initialize(WorkflowQueue.Mode.eUser)
        GroupWorkflowQueue.Initialize(WorkflowQueue.Mode.eGroup)
        ' Both queue controls get their mode first, user or group, so each shows its own list of
        ' work.
        CIExplorer1.Initialize()

        ' Registered with the global update handler list, which matches the IUpdateHandler
        ' implementation of this class.
        gzUpdateHandlers.Add(Me)

        'Hide the shortcut bar
        mnuView_ShortcutBar.Checked = CimeraCommonFunctions.Settings_GetBoolean("Form_Main_ShowShortcutBar", True)
        ' Needs the Checked value just read, because LayoutShortcutBar adds or removes the bar
        ' based only on that check mark.
        LayoutShortcutBar()

        ' With no workflow groups the two queue panes are unchecked and disabled and the explorer
        ' is forced on, so at least one pane always fills pnlMain.
        If (gzSession.GetWorkflowGroupsIBelongTo.Count = 0) Then
            mnuView_MyQueue.Checked = False
            mnuView_MyQueue.Enabled = False
            mnuView_GroupQueue.Checked = False
            mnuView_GroupQueue.Enabled = False
            mnuView_CIExplorer.Checked = True
        Else
            mnuView_MyQueue.Checked = CimeraCommonFunctions.Settings_GetBoolean("Form_Main_ShowMyQueue", True)
            mnuView_GroupQueue.Checked = CimeraCommonFunctions.Settings_GetBoolean("Form_Main_ShowGroupQueue", True)
            mnuView_CIExplorer.Checked = CimeraCommonFunctions.Settings_GetBoolean("Form_Main_ShowCIExplorer", True)
        End If
        ' ReLayout first splits pnlMain evenly; the saved sizes below then replace those heights,
        ' defaulting to a third of pnlMain each.
        ReLayout()

        ShortcutBar.Width = CimeraCommonFunctions.Settings_GetInteger("Form_Main_ShortcutBarWidth", ShortcutBar.Width)
        pnlMyQueue.Height = CimeraCommonFunctions.Settings_GetInteger("Form_Main_MyQueueHeight", CInt(pnlMain.Height / 3))
        pnlGroupQueue.Height = CimeraCommonFunctions.Settings_GetInteger("Form_Main_GroupQueueHeight", CInt(pnlMain.Height / 3))
        pnlCIExplorer.Height = CimeraCommonFunctions.Settings_GetInteger("Form_Main_CIExplorerQueueHeight", CInt(pnlMain.Height / 3))

        ' Adds up the height of every control now in pnlMain, splitters included, with negative
        ' heights counted as 0.
        Dim lzTotalControlHeights As Integer = 0
        For Each lzControl As Control In pnlMain.Controls
            lzTotalControlHeights += Math.Max(lzControl.Height, 0)
        Next
        ' If the saved heights no longer fit, for example after a smaller screen, a second
        ' ReLayout returns to an even split and throws the saved sizes away.
        If lzTotalControlHeights > pnlMain.Height Then
            ReLayout()
        End If


        'Show the logged on user in the status bar
        StatusUser.Text = "User: " & gzSession.User.ToString
        If gzSession.User.AccessLevel = User.eAccessLevel.[ReadOnly] Then
            StatusUser.Text += " - Read only"
        End If
        StatusUser.ToolTipText = "Userid: " & gzSession.User.Userid & vbCrLf & "Name: " & gzSession.User.FullName & vbCrLf & "Administrator? " & CBool(gzSession.User.IsAdministrator).ToString

        'Show the execution path in the status bar
        StatusDatabase.Text = "Database: " & lzCimeraDb.DBID
        ' The database tooltip also lists the display names of the main, query, indexing and
        ' reporting servers, one per line.
        StatusDatabase.ToolTipText = "Database Id: " & lzCimeraDb.DBID & vbCrLf & "Description: " & lzCimeraDb.Description & vbCrLf & gzSession.ServerDisplayName & vbCrLf & gzSession.QueryServerDisplayName & vbCrLf & gzSession.IndexingServerDisplayName & vbCrLf & gzSession.ReportingServerDisplayName

        StatusExecFrom.ToolTipText = "Executed from: " & System.Environment.CurrentDirectory

        ' Fills the home-group area of the status bar from the user's workflow group memberships.
        SetHomeGroup()

        'Add Plug-Ins to explorer bar and toolbar
        mnuAdmin.Visible = gzSession.User.IsAdministrator

        mnuProcessModel.Visible = Not gzSession.User.IsAdministrator

        ' Each plug-in that supports this user and their privileges goes into mzStandardPlugIns.
        ' Those with a category are also grouped by its upper-cased name, so "Reports" and
        ' "REPORTS" share one menu. A plug-in that throws is reported and skipped, and the loop
        ' carries on with the rest.
        mzStandardPlugIns = New PlugInList
        Dim lzCategories As New KeyedCollection
        For Each lzPlugIn As CimeraPlugIn In CimeraGlobal.gzPlugInManager.PlugIns
            Try
                If TypeOf lzPlugIn Is CimeraPlugInStandard Then
                    Dim lzStandardPlugIn As CimeraPlugInStandard = CType(lzPlugIn, CimeraPlugInStandard)
                    If lzStandardPlugIn.IsSupporting(gzSession.User, gzSession.MemberPrivileges) Then
                        mzStandardPlugIns.Add(lzPlugIn)
                        If lzStandardPlugIn.Category <> "" Then
                            Dim lzKey As String = lzStandardPlugIn.Category.ToUpper
                            Dim lzList As PlugInList
                            If lzCategories.Exists(lzKey) Then
                                lzList = CType(lzCategories.Item(lzKey), PlugInList)
                            Else
                                lzList = New PlugInList
                                lzCategories.Add(lzList, lzKey)
                            End If
                            lzList.Add(lzPlugIn)
                        End If
                    End If
                End If
            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraGUIError.CIG075(lzPlugIn.Classname, ex))
            End Try
        Next
        ' Sorted by key before any menu is built, so menu order follows the category keys and not
        ' the order in which plug-ins were loaded.
        lzCategories.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)
        StatusBarIcon.Text = "CIMERA: " & CimeraGlobal.gzSession.CimeraDb.DBID & vbCrLf & "Right click for options"

        Dim lzStandardContextMenu As New CimeraContextMenu
        StatusBarIcon.ContextMenuStrip = lzStandardContextMenu

        ' The separator goes in only when at least one category will follow it in the Custom menu.
        If lzCategories.Count > 0 Then
            mnuCustom.DropDownItems.Add(New ToolStripSeparator)
        End If

        ShortcutBar.Initialise()

        For Each lzList As PlugInList In lzCategories
            ' The menu label uses the category of the first plug-in in the list, so with mixed
            ' case the first spelling seen is the one shown.
            Dim lzCategory As String = CType(lzList.Item(0), CimeraPlugInStandard).Category
            ' In menu text a single & marks a mnemonic, so it is doubled to show up literally:
            ' "R&D" becomes "R&&D" and displays as R&D.
            Dim lzCategoryForMainMenu As New ToolStripMenuItem(lzCategory.Replace("&", "&&"))
            mnuCustom.DropDownItems.Add(lzCategoryForMainMenu)

            Dim lzCategoryForStatusBar As New ToolStripMenuItem(lzCategory.Replace("&", "&&"))
            lzStandardContextMenu.Items.Add(lzCategoryForStatusBar)

            For Each lzPlugIn As CimeraPlugInStandard In lzList
                ' A separate menu item is built for each menu, because one ToolStripItem can only
                ' belong to one owner collection at a time.
                lzCategoryForMainMenu.DropDownItems.Add(New MenuItem_PlugIn(lzPlugIn))
                lzCategoryForStatusBar.DropDownItems.Add(New MenuItem_PlugIn(lzPlugIn))
                ShortcutBar.Add(lzPlugIn)
            Next
        Next
        If lzCategories.Count > 0 Then
            lzStandardContextMenu.Items.Add(New ToolStripSeparator)
        End If
        ' The fixed entries leave the hidden designer menu first (Mono's Add keeps them in both, and they show blank).
        mnuStatusBar.DropDownItems.Clear()
        ' Designer items are moved into the tray icon's context menu; the admin-mode entry is
        ' added only for administrators.
        lzStandardContextMenu.Items.Add(mnuStatusBar_HideItems)
        If CimeraGlobal.gzSession.User.IsAdministrator Then
            lzStandardContextMenu.Items.Add(mnuStatusBar_AdminMode)
        End If
        lzStandardContextMenu.Items.Add(New ToolStripSeparator)
        lzStandardContextMenu.Items.Add(mnuStatusBar_OpenItem)
        lzStandardContextMenu.Items.Add(mnuStatusBar_Exit)

        GetAndLoadPublishableItems()
        ' The saved group is restored only after the plug-ins and the queries and dashboards are
        ' added, as their categories make the groups, so its name can be matched.
        ShortcutBar.SelectedShortCutGroup = CimeraCommonFunctions.Settings_GetString("Form_Main_SelectedShortcutGroup", "")

        'Load recent items list then show menu option only if recent items
        gzSession.RecentItemsList.SetRecentItems(CimeraCommonFunctions.Settings_GetString("RecentItemsList", ""))

        ' start with the data menu hidden
        mnuData.Visible = False


        ' Administrators always get the Data menu; others get it only if a group found by
        ' "#DATALOADER" exists and is among their memberships.
        If CimeraGlobal.gzSession.User.IsAdministrator Then
            mnuData.Visible = True
            ' show data menu if this user is admin
        Else
            ' only show this menu if the user is part of a group with the name DATALOADER
            Dim lzGroup As Group = CimeraGlobal.gzSession.Cache.Groups.FindByNameOrId("#DATALOADER")
            mnuData.Visible = lzGroup IsNot Nothing AndAlso CimeraGlobal.gzSession.MemberPrivileges.GroupMemberships.GetGroups.Contains(lzGroup.ObjectID)
        End If

        ' Runs last, once the window is fully set up, because it can stop for a message box.
        Upgrade_Pre_4_2_PrivateQueries()

    End Sub

    ''' <summary>
    ''' Turns private queries kept in local settings into published user queries. Cancel leaves the
    ''' settings as they are, so the question comes back at the next logon; Yes converts and then
    ''' deletes; No deletes without converting.
    ''' </summary>
    Private Sub Upgrade_Pre_4_2_PrivateQueries()
        ' Keys are matched case-sensitively, so the prefix is upper-cased as well: DBID "prod"
        ' gives "PROD/QUERY_".
        Dim lzPrefix As String = (CimeraGlobal.gzSession.CimeraDb.DBID & "/QUERY_").ToUpper
        Dim lzQueries As New NamedQueryCollection
        For Each lzKey As String In CimeraGlobal.gzSettings.Keys
            If lzKey.StartsWith(lzPrefix) Then
                Try
                    ' Each matching value is parsed as serialized XML; a value that fails is
                    ' reported with its key and the settings file, is left out of the list and
                    ' stays in the settings.
                    lzQueries.Add(New NamedQuery(New XMLSerializedObject(CimeraGlobal.gzSettings.GetString(lzKey, ""))))
                Catch ex As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG058(ex, lzKey, CimeraGlobal.gzSettings.SettingsFileName_ReadFrom))
                End Try
            End If
        Next

        If lzQueries.Count <> 0 Then
            Dim lzAns As MsgBoxResult = MsgBox("There are private queries created with a previous version of Cimera." & vbCrLf & "Click 'Yes' if you would like to upgrade to the new format," & vbCrLf &
                                               "click 'No' if you are happy to discard or" & vbCrLf & "click 'Cancel' to skip for now (you will be asked again next time you log on)", MsgBoxStyle.YesNoCancel, "Upgrade Queries")
            If lzAns <> MsgBoxResult.Cancel Then
                For Each lzNamedQuery As NamedQuery In lzQueries
                    If lzAns = MsgBoxResult.Yes Then
                        Dim lzName As String = lzNamedQuery.Name
                        Dim lzDescription As String = ""
                        If lzName.Length > 50 Then
                            'New name is limited to 50 charactrers so if we are changing then put the old name in the description
                            lzDescription = lzName
                            ' The first 47 characters plus the current millisecond (0 to 999) keep
                            ' the name at 48 to 50 characters; for a 60-character name the full
                            ' name moves to the description.
                            lzName = lzName.Substring(0, 47) & Now.Millisecond.ToString
                        End If
                        Dim lzUserQuery As PublishableItem = Nothing
                        ' Without a builder query the query is stored as CQL text; otherwise the
                        ' builder query is serialized and stored as a query-builder type. Both get
                        ' an empty chart setup and a grid view.
                        If lzNamedQuery.CIQuery Is Nothing Then
                            lzUserQuery = New UserQuery(New PublishingOptions(lzName, "", lzDescription, CimeraGlobal.gzSession.User.ObjectID, Nothing), UserQuery.QueryType.cql, lzNamedQuery.CQL, New ChartUserConfig("", "", ChartUserConfig.ChartType.None, ChartUserConfig.ChartDataFormat.Absolute,
                                                                                                                                               ChartUserConfig.DateGroupingPeriod.None, 0, 0, 0, 0), "", UserQuery.ViewType.Grid, Nothing)
                        Else
                            lzUserQuery = New UserQuery(New PublishingOptions(lzName, "", lzDescription, CimeraGlobal.gzSession.User.ObjectID, Nothing), UserQuery.QueryType.querybuilder, lzNamedQuery.CIQuery.SerializeObject.ToString, New ChartUserConfig("", "", ChartUserConfig.ChartType.None, ChartUserConfig.ChartDataFormat.Absolute,
                                                                                                                                               ChartUserConfig.DateGroupingPeriod.None, 0, 0, 0, 0), "", UserQuery.ViewType.Grid, Nothing)

                        End If
                        Dim lzErrorInfo As New ErrorInfo
                        Dim lzResult As Integer = CimeraGlobal.gzSession.CreatePublishableItem(lzUserQuery, Nothing, lzErrorInfo)
                        ' Any error is shown, but only codes above UserHasNoRightsAccess leave the
                        ' sub. A rights failure lets the loop go on and delete the old setting,
                        ' while a worse code keeps this query and the rest for next time.
                        If lzResult > CimeraError.eErrorCode.None Then
                            Form_ErrorDisplay.Display(lzErrorInfo)
                        End If
                        If lzResult > CimeraError.eErrorCode.UserHasNoRightsAccess Then
                            Exit Sub
                        End If
                    End If
                    ' Settings are saved after every query, so the ones already handled stay
                    ' removed if a later error exits the loop.
                    ' Settings keys are kept in capitals; the old screens' IDs end in a lower-case GUID.
                    CimeraGlobal.gzSettings.Delete((lzPrefix & lzNamedQuery.ObjectID).ToUpper)
                    CimeraGlobal.gzSettings.SaveSettings(New ErrorInfo)
                Next
                If lzAns = MsgBoxResult.Yes Then
                    MsgBox("Query conversion complete", MsgBoxStyle.OkOnly, "Upgrade Queries")
                End If
            End If
        End If

    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        Try
            ' ExitCimera disconnects before Application.Exit, which raises Closing here again: nothing is left to ask.
            If Not gzSession.IsConnected Then Exit Sub
            'Make sure all forms are closed and save options for next time we start

            'Make sure this is what the user really wants
            If MsgBox("Closing this window will exit Cimera. Are you sure you wish to proceed?", MsgBoxStyle.YesNo, "Confirm Exit") = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If

            'Close all other windows first
            For lzIndex As Integer = CimeraGlobal.gzOpenForms.Count - 1 To 0 Step -1
                Dim lzForm As CimeraForm = CimeraGlobal.gzOpenForms(lzIndex)
                If Not lzForm Is Me Then
                    lzForm.Close()
                End If
            Next

            ' More than one entry means some other form is still open, for example one that
            ' cancelled its own close; each of them is named and activated, and the exit is
            ' cancelled.
            If CimeraGlobal.gzOpenForms.Count > 1 Then
                Dim lzStrings As New Strings
                For lzIndex As Integer = CimeraGlobal.gzOpenForms.Count - 1 To 0 Step -1
                    Dim lzForm As CimeraForm = CimeraGlobal.gzOpenForms(lzIndex)
                    If Not lzForm Is Me Then
                        lzStrings.Add(lzForm.Text)
                        lzForm.Activate()
                    End If
                Next
                MsgBox("Unable to close Cimera because the following forms are still open and Cimera is unable to automatically close them:" & vbCrLf & vbCrLf & lzStrings.ToStringCRLF & vbCrLf & vbCrLf & "Please close these forms and then exit Cimera again.")
                e.Cancel = True
                Exit Sub
            End If

            ' Layout and view choices are written back under the same keys Initialize reads.
            CimeraCommonFunctions.Settings_SetBoolean("Form_Main_ShowShortcutBar", mnuView_ShortcutBar.Checked)
            ' Without workflow groups Initialize set these panes whatever was saved, so the saved choice stays.
            If mnuView_MyQueue.Enabled Then
                CimeraCommonFunctions.Settings_SetBoolean("Form_Main_ShowMyQueue", mnuView_MyQueue.Checked)
                CimeraCommonFunctions.Settings_SetBoolean("Form_Main_ShowGroupQueue", mnuView_GroupQueue.Checked)
                CimeraCommonFunctions.Settings_SetBoolean("Form_Main_ShowCIExplorer", mnuView_CIExplorer.Checked)
            End If
            CimeraCommonFunctions.Settings_SetInteger("Form_Main_ShortcutBarWidth", ShortcutBar.Width)
            CimeraCommonFunctions.Settings_SetInteger("Form_Main_MyQueueHeight", pnlMyQueue.Height)
            CimeraCommonFunctions.Settings_SetInteger("Form_Main_GroupQueueHeight", pnlGroupQueue.Height)
            CimeraCommonFunctions.Settings_SetInteger("Form_Main_CIExplorerQueueHeight", pnlCIExplorer.Height)
            CimeraCommonFunctions.Settings_SetString("Form_Main_SelectedShortcutGroup", ShortcutBar.SelectedShortCutGroup)
            CimeraCommonFunctions.Settings_SetString("RecentItemsList", CType(gzSession.RecentItemsList.GetRecentItems, Strings).ToString)

            ' When the exception handler below runs, e.Cancel stays unset, so the window still
            ' closes after the error is shown.
            CimeraGlobal.ExitCimera()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            'Carry on regardless
        End Try
    End Sub

    ''' <summary>
    ''' Hides or shows shortcut bar depending on mnuView_ShortcutBar.Checked
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LayoutShortcutBar()
        ' The splitter is added before the bar; WinForms docks the control added last first, so
        ' the bar takes the edge and the splitter sits beside it.
        If mnuView_ShortcutBar.Checked Then
            pnlClientArea.Controls.Add(ShortcutSplitter)
            pnlClientArea.Controls.Add(ShortcutBar)
        Else
            pnlClientArea.Controls.Remove(ShortcutBar)
            pnlClientArea.Controls.Remove(ShortcutSplitter)
        End If
    End Sub

    ''' <summary>
    ''' Hides or shows the explorer bar, My Queue, Group queue, explorer, item explorer, tasks and cis completed depending on the menu view options
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReLayout()
        ' Rebuilds pnlMain from the three View check marks, with redraw turned off so the panes
        ' are not painted half-built.
        pnlMain.Focus()
        'quick fix to try and fix the abcd lines which aren't getting all the white space back
        Me.TurnOffRedraw()

        pnlMain.SuspendLayout()
        ' Clearing drops the splitters from the last layout too; new ones are created below for
        ' the current set of panes.
        pnlMain.Controls.Clear()
        Dim lzOpenControls As Integer
        ' The explorer is added first and fills the remaining space. WinForms docks the control
        ' added last first, so top to bottom the panes come out as My Queue, group queue, then
        ' explorer, each with its splitter just under it.
        If mnuView_CIExplorer.Checked Then
            pnlMain.Controls.Add(pnlCIExplorer)
            pnlCIExplorer.Dock = DockStyle.Fill
            lzOpenControls += 1
        End If
        If mnuView_GroupQueue.Checked Then
            If mnuView_CIExplorer.Checked Then
                pnlGroupQueue.Dock = DockStyle.Top
                Dim lzGroupQueueSplitter As New Splitter
                lzGroupQueueSplitter.BackColor = Color.FromArgb(42, 59, 87)
                lzGroupQueueSplitter.Dock = DockStyle.Top
                lzGroupQueueSplitter.Height = 3
                pnlMain.Controls.Add(lzGroupQueueSplitter)
            Else
                pnlGroupQueue.Dock = DockStyle.Fill
            End If
            pnlMain.Controls.Add(pnlGroupQueue)
            lzOpenControls += 1
        End If
        If mnuView_MyQueue.Checked Then
            ' My Queue docks to the top with a splitter only when another pane is open below it;
            ' on its own it fills pnlMain.
            If mnuView_GroupQueue.Checked Or mnuView_CIExplorer.Checked Then
                pnlMyQueue.Dock = DockStyle.Top
                Dim lzMyQueueSplitter As New Splitter
                lzMyQueueSplitter.BackColor = Color.FromArgb(42, 59, 87)
                lzMyQueueSplitter.Dock = DockStyle.Top
                lzMyQueueSplitter.Height = 3
                pnlMain.Controls.Add(lzMyQueueSplitter)
            Else
                pnlMyQueue.Dock = DockStyle.Fill
            End If
            pnlMain.Controls.Add(pnlMyQueue)
            lzOpenControls += 1
        End If
        ' With 900 pixels and 3 open panes each gets CInt(900/3) = 300; with 1000 and 3,
        ' CInt(333.33) = 333. A single pane fills pnlMain, so its height is not set.
        If lzOpenControls > 1 Then
            Dim lzSplitHeight As Integer = CInt(pnlMain.Height / lzOpenControls)
            pnlMyQueue.Height = lzSplitHeight
            pnlGroupQueue.Height = lzSplitHeight
            pnlCIExplorer.Height = lzSplitHeight
        End If
        pnlMain.ResumeLayout()
        If mnuView_CIExplorer.Checked Then
            CIExplorer1.ReLayout()
        End If
        Me.TurnOnRedraw()

        ' Index 0 is always a pane and never a splitter, because a splitter is only added after
        ' some pane; it is the one that fills pnlMain.
        If pnlMain.Controls.Count > 0 Then
            pnlMain.Controls.Item(0).Focus()
        End If
    End Sub

#End Region

#Region "Publishable Items"

    ''' <summary>
    ''' Holds the queries and dashboards loaded by GetAndLoadPublishableItems.
    ''' </summary>
    Public ReadOnly Property PublishableItems() As PublishableItemCollection
        Get
            Return mzPublishableItems
        End Get
    End Property

    Private Sub GetAndLoadPublishableItems()
        Dim lzErrorInfo As New ErrorInfo
        Dim lzWorkflowGroups As New KeyList(gzSession.GetWorkflowGroupsIBelongTo.Keys)
        ' Asks for queries and dashboards visible to this user or to any of their workflow groups,
        ' filling mzPublishableItems.
        Dim lzResult As Integer = gzSession.GetVisiblePublishableItems(PublishableItemTypeFlags.Query Or PublishableItemTypeFlags.Dashboard, gzSession.User.ObjectID, lzWorkflowGroups, mzPublishableItems, lzErrorInfo)
        If lzResult > CimeraError.eErrorCode.None Then
            Form_ErrorDisplay.Display(lzErrorInfo)
        End If
        ' A full success and a rights-only failure both still load what came back into the
        ' shortcut bar; worse results leave the bar without published items.
        If lzResult <= CimeraError.eErrorCode.UserHasNoRightsAccess Then
            ShortcutBar.LoadPublishableItems(mzPublishableItems)
        End If
    End Sub

#End Region

#Region "Systray icon events"

    Private Sub StatusBarIcon_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusBarIcon.MouseUp

        Try
            ' Only a left click is handled here; the right-click menu comes from the
            ' ContextMenuStrip set in Initialize.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                'Single left click brings this form to the front
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.Restore()
                Else
                    Me.Activate()
                End If
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            'Carry on regardless
        End Try

    End Sub

#End Region

#Region "Menu bar events"

    ''' <summary>
    ''' Each close request unchecks its View menu entry and rebuilds the layout without that pane.
    ''' </summary>
    Private Sub Close_MyQueue() Handles MyWorkflowQueue.CloseRequested
        mnuView_MyQueue.Checked = False
        ReLayout()
    End Sub

    Private Sub Close_GroupQueue() Handles GroupWorkflowQueue.CloseRequested
        mnuView_GroupQueue.Checked = False
        ReLayout()
    End Sub

    Private Sub Close_Item_Explorer(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Try
            mnuView_CIExplorer.Checked = False
            ReLayout()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            'Carry on regardless
        End Try
    End Sub

#End Region

#Region "Status Bar events"

    ''' <summary>
    ''' Collects the workflow groups the user belongs to that are present in the group cache. With
    ''' none, the status bar shows "None" and the selector is hidden; with exactly one it is shown
    ''' as plain text; with several a drop-down lists them all.
    ''' </summary>
    Private Sub SetHomeGroup()
        Dim lzWorkflowGroups As New GroupCollection
        'Add Home group 
        For Each lzGroupMembership As GroupMembership In gzSession.MemberPrivileges.GroupMemberships
            If gzSession.Cache.Groups.Exists(lzGroupMembership.GroupObjectID) Then
                Dim lzGroup As Group = gzSession.Cache.Groups.Item(lzGroupMembership.GroupObjectID)
                If lzGroup.IsWorkflow Then
                    lzWorkflowGroups.Add(lzGroup)
                End If
            End If
        Next
        If lzWorkflowGroups.Count = 0 Then
            'Make sure we show "None" if we are not in any WF groups
            StatusHomegroup.Text = "Home group: None"
            HomeGroupSelector.Visible = False
            Exit Sub
        End If
        Dim lzHomeGroup As Group = Nothing

        ' Uses the saved home group when the user still belongs to it; otherwise falls back to the
        ' group at Item(1) and saves its id.
        If lzWorkflowGroups.Exists(CimeraGlobal.HomeGroupId) Then
            'Try saved home group id from last time
            lzHomeGroup = lzWorkflowGroups.Item(CimeraGlobal.HomeGroupId)
        Else
            'Default to first one
            lzHomeGroup = lzWorkflowGroups.Item(1)
            CimeraGlobal.HomeGroupId = lzHomeGroup.ObjectID
        End If

        'Add user Home group if more than one workflow group found
        If lzWorkflowGroups.Count > 1 Then

            'Show status au workgroup
            StatusHomegroup.Text = "Home group:"
            For Each lzGroup As Group In lzWorkflowGroups
                Dim lzMenuItem As New ToolStripMenuItem(lzGroup.Name)
                ' The group id is kept in Tag; HomeGroupMenuItem_Click reads it back from the item
                ' that was clicked.
                lzMenuItem.Tag = lzGroup.ObjectID
                HomeGroupSelector.DropDownItems.Add(lzMenuItem)
                AddHandler lzMenuItem.Click, AddressOf HomeGroupMenuItem_Click
            Next
            HomeGroupSelector.Text = gzSession.Cache.Groups.Item(CimeraGlobal.HomeGroupId).Name
        Else
            'Otherwise, show home group
            StatusHomegroup.Text = String.Format("Home group: {0}", lzHomeGroup.Name)
            HomeGroupSelector.Visible = False
        End If
    End Sub
    Public Sub HomeGroupMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim lzGroupId As String = CStr(lzMenuItem.Tag)
            ' Picking the current group does nothing, and a group no longer in the cache is
            ' ignored rather than saved.
            If CimeraGlobal.HomeGroupId = lzGroupId Then Exit Sub
            If Not gzSession.Cache.Groups.Exists(lzGroupId) Then Exit Sub
            CimeraGlobal.HomeGroupId = lzGroupId
            HomeGroupSelector.Text = gzSession.Cache.Groups.Item(CimeraGlobal.HomeGroupId).Name
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            'Carry on regardless
        End Try
    End Sub

#End Region

#Region "Main menu options"

    Private Sub mnuFile_OpenItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile_OpenItem.Click, mnuStatusBar_OpenItem.Click
        Try
            ' Shared by the File menu and the tray menu; the context passed on is this form.
            Dim lzContextList As New ContextList(New Context(Me))
            CimeraCommonFunctions.DisplayCimeraObject(lzContextList)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            'Carry on regardless
        End Try
    End Sub

#End Region

End Class
