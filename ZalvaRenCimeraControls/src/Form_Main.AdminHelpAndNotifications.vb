' Serves the main window's Admin, Window and Help menus, relays object change events and shows
' system tray notifications. Each menu handler opens another form or action inside its own Try,
' and any exception goes to the shared error display. UpdateHandler keeps the cached list of
' publishable items current, then forwards every change to the shortcut bar, both workflow queues
' and the explorer. The DisplayNotification overloads all end in the three-string version. That
' version stores an object id in the tray icon's Tag, and the balloon click handler reads it back
' to open that object.
Imports System.Diagnostics.Eventing
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

Partial Public Class Form_Main
    Inherits CimeraForm

    Implements IUpdateHandler

    ''' <summary>
    ''' Both menu items share this handler, so both check marks are set from the session flag after
    ''' each toggle and cannot drift apart.
    ''' </summary>
    Private Sub Menu_Admin_AdminMode(sender As Object, e As EventArgs) Handles mnuAdmin_ElevatedAdminMode.Click, mnuStatusBar_AdminMode.Click
        Try
            'Toggles user in/out of elevated administrator mode
            gzSession.IsElevatedAdminMode = Not gzSession.IsElevatedAdminMode
            mnuAdmin_ElevatedAdminMode.Checked = gzSession.IsElevatedAdminMode
            mnuStatusBar_AdminMode.Checked = gzSession.IsElevatedAdminMode

            'If elevated, update the Status Bar  as a visual reminder
            If gzSession.IsElevatedAdminMode Then
                ' The suffix is only a visual reminder in the status bar; the session flag holds
                ' the real elevated state.
                StatusUser.Text = "User: " & gzSession.User.ToString() & " (ELEVATED)"
            Else
                StatusUser.Text = "User: " & gzSession.User.ToString()
            End If

        Catch ex As Exception
            ' CIM001 wraps the raw exception so the user sees a message instead of an unhandled
            ' exception.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Like the handlers below it, this only opens a form, with the same error reporting.
    ''' </summary>
    Private Sub Menu_Admin_ProcessModeller(sender As Object, e As EventArgs) Handles mnuAdmin_ProcessModeller.Click
        Try
            ' The admin form opens straight onto the item type hierarchy tab.
            Form_Admin_Main.Display(TabParameters.eTabKey.ITEMTYPEHIERARCHY)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_SystemInfo(sender As Object, e As EventArgs) Handles mnuAdmin_SystemInfo.Click
        Try
            Form_SystemInfo.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_ManageSecurityProfiles(sender As Object, e As EventArgs) Handles mnuAdmin_ManageSecProfiles.Click
        Try
            Form_SecurityProfiles.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_ManageJobs(sender As Object, e As EventArgs) Handles mnuAdmin_Jobs.Click
        Try
            Form_ScheduledJobs.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_ManageXDS(sender As Object, e As EventArgs) Handles mnuAdmin_ManageXDS.Click
        Try
            Form_ExternalDataSources.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuAdmin_ImportLinks_Click(sender As System.Object, e As System.EventArgs) Handles mnuAdmin_ImportLinks.Click
        Try
            Form_ImportLinks.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_MetadataReports(sender As Object, e As EventArgs) Handles mnuAdmin_MetadataReports.Click
        Try
            Form_Admin_Reports.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Admin_MetadataExport(sender As Object, e As EventArgs) Handles mnuAdmin_MetadataExport.Click
        Try
            ' This calls an export routine on the cache administration form rather than showing a
            ' window through Display.
            Form_CacheAdministration.Admin_MetadataExport()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuWindow_Popup(sender As Object, e As EventArgs) Handles mnuWindow.DropDownOpening
        Try
            'Populates the "Windows" menu with the titles of all open windows. 
            'Selecting a window will bring it into focus
            mnuWindow.DropDownItems.ClearAndDispose()
            ' The menu is rebuilt each time it drops down, so it lists the forms open at that
            ' moment; the old items were disposed just above.
            For Each lzForm As CimeraForm In CimeraGlobal.gzOpenForms
                ' The main form and hidden forms are skipped, so only other visible windows can be
                ' chosen.
                If lzForm IsNot Me AndAlso lzForm.Visible Then
                    Dim lzItem As New MenuItem_CimeraForm(lzForm.Text, lzForm)
                    mnuWindow.DropDownItems.Add(lzItem)
                End If
            Next
            ' With no other visible forms, a disabled placeholder is added so the drop-down never
            ' opens empty.
            If mnuWindow.DropDownItems.Count = 0 Then
                Dim lzItem As New ToolStripMenuItem("No open windows")
                lzItem.Enabled = False
                mnuWindow.DropDownItems.Add(lzItem)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Help_About(sender As Object, e As EventArgs) Handles mnuHelp_About.Click
        Try
            Form_AboutBox.Display()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Menu_Help_UserGuide_Click(sender As Object, e As EventArgs) Handles mnuHelp_UserGuide.Click
        Try
            ' The desktop opens the address in the default browser (xdg-open off Windows).
            ZalvaRen.Utilities.FileOperations.OpenFile("http://www.vendor.example/Manuals/Cimera/4.4/UserGuide")
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Implements the IUpdateHandler interface
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' When starred or unstarred ICategories or IWorkFlowGroup change, update the list of Publishable items
        If rstrObjID.IsCimeraObjectType(CimeraObjectType.PublishableItem) OrElse rstrObjID.IsCimeraObjectType(CimeraObjectType.PublishableItem) Then
            Try
                ' Delete and Update both drop the cached entry first. Create and Update then add
                ' it back if the user can see it, so an Update replaces the entry instead of
                ' duplicating it.
                If reAction = ObjectAction.Delete OrElse reAction = ObjectAction.Update Then
                    If mzPublishableItems.Exists(rstrObjID) Then
                        mzPublishableItems.Remove(rstrObjID)
                    End If
                End If
                If reAction = ObjectAction.Create OrElse reAction = ObjectAction.Update Then
                    ' This implicit conversion throws if the object is not a PublishableItem. The
                    ' surrounding Try contains that failure, so the forwarding below still runs.
                    Dim lzPublishableItem As PublishableItem = rzCimeraObject
                    ' Visibility depends on the current user's id and the keys of their workflow
                    ' groups. An update that hides the item from this user leaves it removed.
                    If lzPublishableItem.IsVisibleToUser(gzSession.User.ObjectID, gzSession.GetWorkflowGroupsIBelongTo.KeyList) Then
                        Me.mzPublishableItems.Add(lzPublishableItem)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Pass the changes on to all the GUI child components
        Me.ShortcutBar.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
        ' Children are notified of every change, whether or not it concerns a publishable item.
        Me.MyWorkflowQueue.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
        Me.GroupWorkflowQueue.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
        Me.CIExplorer1.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
    End Sub

    ''' <summary>
    ''' Display the message as a balloon in the system tray
    ''' </summary>
    Public Overloads Sub DisplayNotification(rstrTitle As String, rstrMsg As String, rstrObjectId As String)

        ' Save the ObjectId, if any, and pop the balloon up
        Me.StatusBarIcon.Tag = rstrObjectId
        ' The balloon shows for 5000 ms. The Tag saved above is what BalloonTipClicked later reads
        ' to choose an object.
        Me.StatusBarIcon.ShowBalloonTip(5000, rstrTitle, rstrMsg, ToolTipIcon.Info)

    End Sub

    Public Overloads Sub DisplayNotification(rstrTitle As String, rstrMsg As String)
        ' Passing an empty id replaces any earlier Tag, so clicking this balloon opens nothing.
        DisplayNotification(rstrTitle, rstrMsg, "")
    End Sub

    ''' <summary>
    ''' Extract the messages from the ErrorInfo and display them
    ''' as messages in the system tray
    ''' </summary>
    Public Overloads Sub DisplayNotification(rstrTitle As String, rzErr As ErrorInfo, rstrObjectId As String)
        ' Each error's message text is collected; for example, two errors give a two-line balloon
        ' body joined with CRLF.
        Dim lzErrorStrings As New Strings
        For Each lzError As CimeraError In rzErr.Errors
            lzErrorStrings.Add(lzError.MessageText)
        Next
        ' An ErrorInfo with no errors shows no balloon at all.
        If lzErrorStrings.Count > 0 Then
            DisplayNotification(rstrTitle, lzErrorStrings.ToStringCRLF, rstrObjectId)
        End If
    End Sub

    Public Overloads Sub DisplayNotification(rstrTitle As String, rzErr As ErrorInfo)
        ' The empty object id means a click on this balloon is ignored.
        DisplayNotification(rstrTitle, rzErr, "")
    End Sub

    ''' <summary>
    ''' If the balloon is clicked, bring up the object with this Id in the tag field
    ''' </summary>
    Private Sub StatusBarIcon_BalloonTipClicked(sender As Object, e As EventArgs) Handles StatusBarIcon.BalloonTipClicked
        Try
            ' The id comes from the tray icon's Tag, which the last DisplayNotification call set.
            Dim lstrObjectId As String = CStr(CType(sender, NotifyIcon).Tag)
            ' In VB a Nothing string equals "", so a Tag that was never set also exits here.
            If lstrObjectId = "" Then Exit Sub
            ' Only a non-empty id reaches this call, which opens the object it names.
            CimeraCommonFunctions.DisplayCimeraObject(lstrObjectId, Nothing)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
