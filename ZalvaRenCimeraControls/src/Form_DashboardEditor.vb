' Hosts an editor form for a dashboard made of an ordered list of elements, each edited in its own
' docked editor control stacked in pnlEditor. The shared Display functions open the form for a new
' dashboard, a given one, or one fetched by object ID. Editors are added, removed and reordered
' through their events, and GetDashboardFromForm rebuilds a Dashboard from them in on-screen
' order. That rebuilt dashboard is compared with mzOriginalDashboard to find unsaved changes, and
' is handed to Form_Publishing to save. mzPublishingOptions holds the name and owner being edited,
' apart from the original's.
Imports ZalvaRen.Cimera.Common

Public Class Form_DashboardEditor
    Private mzUserQueries As PublishableItemCollection
    Private mzPublishingOptions As PublishingOptions
    Private mblnReadOnly As Boolean = False

    ''' <summary>
    ''' Stays Nothing until the dashboard has been saved or loaded, and Save and IsUnsavedChanges
    ''' treat Nothing as a brand-new dashboard.
    ''' </summary>
    Private mzOriginalDashboard As Dashboard

    Public Shared Function Display() As Form_DashboardEditor
        Dim lzForm As Form_DashboardEditor : lzForm = New Form_DashboardEditor
        ' Initialise must run before NewDashboard so that mzUserQueries is filled before the first
        ' editor is built from it.
        lzForm.Initialise()
        lzForm.NewDashboard()

        lzForm.Show()

        Return lzForm
    End Function

    Public Shared Function Display(ByVal rzDashboard As Dashboard) As Form_DashboardEditor
        Dim lzForm As Form_DashboardEditor : lzForm = New Form_DashboardEditor
        lzForm.Initialise(rzDashboard)

        lzForm.Show()

        Return lzForm
    End Function

    Public Shared Function Display(ByVal rstrDashboardObjId As String) As Form_DashboardEditor
        Dim lzError As ErrorInfo : lzError = New ErrorInfo
        Dim lzDashboard As Dashboard : lzDashboard = Nothing
        Dim lintReturn As Integer : lintReturn = CimeraGlobal.gzSession.GetDashboard(rstrDashboardObjId, lzDashboard, lzError)
        ' Return codes from 1 to 4 show the error but still open the editor; anything above 4
        ' opens nothing.
        If lintReturn > 0 Then Form_ErrorDisplay.Display(lzError)

        If lintReturn > 4 Then Return Nothing
        Return Form_DashboardEditor.Display(lzDashboard)
    End Function

    Private Sub Initialise()
        LoadLocationAndSize()

        Dim lzError As ErrorInfo : lzError = New ErrorInfo

        pnlEditor.Width = pnlEditorArea.ClientRectangle.Width
        pnlEditor.Height = pnlEditorArea.ClientRectangle.Height

        DashboardPreview.Width = pnlPreviewArea.ClientRectangle.Width
        DashboardPreview.Height = pnlPreviewArea.ClientRectangle.Height

        ' Queries are fetched for the user's own ID plus every workflow group they belong to and
        ' every group they can publish to, so shared queries are offered too.
        Dim llstKeyList As KeyList : llstKeyList = New KeyList(CimeraGlobal.gzSession.GetWorkflowGroupsIBelongTo.KeyList)
        llstKeyList.AddRange(CimeraGlobal.gzSession.GetGroupsICanPublishTo.KeyList)

        If (CimeraGlobal.gzSession.GetVisiblePublishableItems(PublishableItemTypeFlags.Query, _
                                                              CimeraGlobal.gzSession.User.ObjectID, _
                                                              llstKeyList, _
                                                              mzUserQueries, _
                                                              lzError) > 0) Then
            Form_ErrorDisplay.Display(lzError)
        End If

    End Sub

    Private Sub Initialise(ByVal rzDashboard As Dashboard)
        Me.Initialise()

        mzOriginalDashboard = rzDashboard

        If (mzOriginalDashboard IsNot Nothing) Then
            For Each lzElement As DashboardElement In mzOriginalDashboard.Elements
                ' Each element's query is fetched one by one so that the element editors can still
                ' show it.
                If Not (mzUserQueries.KeyList.Contains(lzElement.QueryObjId)) Then 'some queries may be Groups/everyone. This Query may not be come-able by this user.
                    Dim lzQuery As UserQuery : lzQuery = Nothing
                    Dim lzError As ErrorInfo : lzError = New ErrorInfo
                    Dim lintResult As Integer : lintResult = CimeraGlobal.gzSession.GetUserQuery(lzElement.QueryObjId, lzQuery, lzError)
                    If lintResult > 0 Then Form_ErrorDisplay.Display(lzError)
                    ' A query is kept when its fetch returns below 8, even if a warning was shown
                    ' above.
                    If lintResult < 8 Then mzUserQueries.Add(lzQuery)
                End If
            Next
        End If

        Me.Text = rzDashboard.PublishingOptions.DisplayName
        ' Editors are added in list order, and each new one goes to the bottom, so the stack reads
        ' the same as the dashboard's element list.
        For Each lzElement As DashboardElement In rzDashboard.Elements
            AddElementEditor(lzElement)
        Next

        mzPublishingOptions = mzOriginalDashboard.PublishingOptions.Clone

        ' Setting ReadOnly enables Save, so SetSaveMenuItemsStatus must run after it to disable
        ' Save again when there are no editors.
        Me.ReadOnly = Not IsDashboardEditable(rzDashboard)
        SetSaveMenuItemsStatus()
    End Sub

    Private Sub SetSaveMenuItemsStatus()
        ' Save needs both a writable dashboard and at least one editor, while Save As only needs
        ' an editor, so a read-only dashboard can still be saved as a copy.
        Dim lblnEnabled As Boolean : lblnEnabled = (pnlEditor.Controls.Count > 0)
        If Me.ReadOnly Then
            mnuFile_Save.Enabled = False
        Else
            mnuFile_Save.Enabled = lblnEnabled
        End If
        mnuFile_SaveAs.Enabled = lblnEnabled
    End Sub

    Private Function IsDashboardEditable(ByVal rzDashboard As Dashboard) As Boolean
        ' This check comes before the administrator check, so even administrators cannot overwrite
        ' a dashboard owned by the system user.
        If (rzDashboard.PublishingOptions.Owner = "USR:$SYSTEM") Then Return False 'NO! Don't want to save System Dashboards into the database! (really we want some kind of System user, and be able to log in as them in order to edit System dashboards)
        If (CimeraGlobal.gzSession.User.IsAdministrator) Then Return True
        If (rzDashboard.PublishingOptions.Owner = CimeraGlobal.gzSession.User.ObjectID) Then Return True
        If (CimeraGlobal.gzSession.GetGroupsICanPublishTo.KeyList.Contains(rzDashboard.PublishingOptions.Owner)) Then Return True

        Return False
    End Function

    Private Function AddElementEditor(ByVal rzExistingElement As DashboardElement) As UserControl_DashboardElementEditor
        Dim lzNewEditor As UserControl_DashboardElementEditor : lzNewEditor = New UserControl_DashboardElementEditor

        ' An Initialise result above 4 means the editor is dropped and never added to the panel,
        ' and callers get Nothing.
        If (lzNewEditor.Initialise(mzUserQueries, rzExistingElement) > 4) Then Return Nothing

        lzNewEditor.Dock = DockStyle.Top
        pnlEditor.Controls.Add(lzNewEditor)
        ' With Dock Top, child index 0 is docked last and so sits lowest, which places the new
        ' editor at the bottom of the stack.
        pnlEditor.Controls.SetChildIndex(lzNewEditor, 0)
        ' The panel height assumes every editor is as tall as the new one, for example three
        ' editors of 120 pixels give a 360 pixel panel.
        pnlEditor.Height = (lzNewEditor.Height * pnlEditor.Controls.Count)

        AddHandler lzNewEditor.ClosePressed, AddressOf Editor_ClosePressed
        AddHandler lzNewEditor.MoveUpPressed, AddressOf Editor_MoveUpPressed
        AddHandler lzNewEditor.MoveDownPressed, AddressOf Editor_MoveDownPressed

        Return lzNewEditor

    End Function

    Private Sub cmdPreview_Click(sender As Object, e As EventArgs) Handles cmdPreview.Click
        Try
            Dim lblnSaved As Boolean : lblnSaved = False
            ' The preview is built from the form's current editors, not from the saved dashboard.
            DashboardPreview.Initialise(GetDashboardFromForm(), lblnSaved)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            AddElementEditor(Nothing)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Editor_ClosePressed(sender As UserControl_DashboardElementEditor)
        Try
            ' A Close press on the last remaining editor is ignored.
            If pnlEditor.Controls.Count = 1 Then Exit Sub 'Must have at least one editor open at all times.
            ' The handlers are detached before the editor is disposed so the form keeps no
            ' references to it.
            RemoveHandler sender.ClosePressed, AddressOf Editor_ClosePressed
            RemoveHandler sender.MoveUpPressed, AddressOf Editor_MoveUpPressed
            RemoveHandler sender.MoveDownPressed, AddressOf Editor_MoveDownPressed

            Dim lintHeight As Integer : lintHeight = sender.Height
            pnlEditor.Controls.Remove(sender)
            sender.Dispose()
            ' The height of the removed editor is read before it is disposed and then used for
            ' every remaining editor, for example 120 pixels times two left gives 240.
            pnlEditor.Height = (lintHeight * pnlEditor.Controls.Count)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Editor_MoveUpPressed(sender As UserControl_DashboardElementEditor)
        Try
            ' The highest child index is the top editor under Dock Top, so moving up means raising
            ' the index and the top one cannot move further.
            If (pnlEditor.Controls.GetChildIndex(sender) = (pnlEditor.Controls.Count - 1)) Then Exit Sub
            pnlEditor.Controls.SetChildIndex(sender, pnlEditor.Controls.GetChildIndex(sender) + 1)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Editor_MoveDownPressed(sender As UserControl_DashboardElementEditor)
        Try
            ' Index 0 is the bottom editor, so moving down lowers the index and stops at 0.
            If (pnlEditor.Controls.GetChildIndex(sender) = 0) Then Exit Sub
            pnlEditor.Controls.SetChildIndex(sender, pnlEditor.Controls.GetChildIndex(sender) - 1)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub pnlEditorArea_SizeChanged(sender As Object, e As EventArgs) Handles pnlEditorArea.SizeChanged
        Try
            ' Only widths follow the window, and heights stay driven by the editor count.
            pnlEditor.Width = pnlEditorArea.ClientRectangle.Width
            DashboardPreview.Width = pnlPreviewArea.ClientRectangle.Width

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Form_Query_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' The close is cancelled when there are changes and the user either cancels the prompt
            ' or a chosen save fails.
            If Me.IsUnsavedChanges AndAlso Not Me.OkToDiscardChanges Then e.Cancel = True

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub NewDashboard()
        If Not Me.IsUnsavedChanges OrElse Me.OkToDiscardChanges Then
            mzOriginalDashboard = Nothing
            ' A new dashboard starts with empty publishing text fields and the current user as
            ' owner, so IsDashboardEditable would allow its owner to save it.
            mzPublishingOptions = New PublishingOptions("", "", "", CimeraGlobal.gzSession.User.ObjectID, Nothing)
            Me.ReadOnly = False
            Me.Text = "[New Dashboard]"

            ' Old editors are disposed rather than just removed, and one empty editor is then
            ' added so the form keeps at least one.
            pnlEditor.Controls.ClearAndDispose()

            DashboardPreview.Clear()
            Me.AddElementEditor(Nothing)
        End If
    End Sub

    Private Function OkToDiscardChanges() As Boolean
        ' Activate brings this form to the front before the message box, since the prompt can come
        ' from a close or from the File New menu.
        Me.Activate()

        Select Case MsgBox("Do you want to save the changes to the existing dashboard?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
            Case MsgBoxResult.Cancel : Return False
            Case MsgBoxResult.No 'no action
            ' Choosing Yes only allows the discard when Save returns 4 or less, so a cancelled or
            ' failed save keeps the user's work.
            Case MsgBoxResult.Yes : If Me.Save > 4 Then Return False 'Returns if the save didn't go ahead for any reason
        End Select

        Return True
    End Function

    Private Function IsUnsavedChanges() As Boolean
        If (mzOriginalDashboard Is Nothing) Then
            ' With no original, any editor counts as a change, including the single empty editor
            ' that NewDashboard adds.
            Return (pnlEditor.Controls.Count > 0)
        End If

        ' The form's dashboard has no ID; it is given the original's, as Save gives it, so only content counts.
        Dim lzDashboard As Dashboard = Me.GetDashboardFromForm
        lzDashboard.SetObjectID(mzOriginalDashboard.ObjectID)
        Return (lzDashboard.IsChanged(mzOriginalDashboard))
    End Function

    Private Function SaveAs() As Integer
        Try
            Dim lzPublishableItem As PublishableItem : lzPublishableItem = Me.GetDashboardFromForm
            ' The edited options are attached here because GetDashboardFromForm builds the
            ' dashboard from mzPublishingOptions at that moment.
            lzPublishableItem.PublishingOptions = mzPublishingOptions
            If Form_Publishing.SaveAs(lzPublishableItem) = Windows.Forms.DialogResult.OK Then
                ' Once saved, the saved item becomes the new baseline for IsUnsavedChanges, and
                ' later edits work on a clone of its options.
                mzOriginalDashboard = lzPublishableItem
                mzPublishingOptions = mzOriginalDashboard.PublishingOptions.Clone
                Me.Text = mzPublishingOptions.Name
                Me.ReadOnly = False

                CimeraGlobal.gzMainForm.DisplayNotification("Dashboard Saved", "Created '" + mzPublishingOptions.Name + "'", lzPublishableItem.ObjectID)
            Else
                ' Returns 8 when the publishing dialog is not confirmed, which callers such as
                ' OkToDiscardChanges read as a failed save.
                Return 8
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG078(ex))
            Return 8

        End Try

        Return 0
    End Function

    Private Function Save() As Integer
        Try
            ' A read-only or never-saved dashboard cannot be updated in place, so it goes through
            ' Save As and gets a new identity.
            If Me.ReadOnly OrElse (mzOriginalDashboard Is Nothing) Then
                Return SaveAs()
            Else
                Dim lzPublishableItem As PublishableItem : lzPublishableItem = Me.GetDashboardFromForm
                ' Keeping the original's object ID makes Form_Publishing update the existing
                ' dashboard instead of creating another one.
                lzPublishableItem.SetObjectID(mzOriginalDashboard.ObjectID)
                lzPublishableItem.PublishingOptions = mzPublishingOptions
                If Form_Publishing.Save(lzPublishableItem) = Windows.Forms.DialogResult.OK Then
                    mzOriginalDashboard = lzPublishableItem
                    mzPublishingOptions = mzOriginalDashboard.PublishingOptions.Clone
                    Me.Text = mzPublishingOptions.Name
                    Me.ReadOnly = False

                    CimeraGlobal.gzMainForm.DisplayNotification("Dashboard Saved", "Updated '" + mzPublishingOptions.Name + "'", lzPublishableItem.ObjectID)
                Else
                    Return 8
                End If

            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG078(ex))
            Return 8

        End Try

        Return 0
    End Function

    Private Function GetDashboardFromForm() As Dashboard
        Dim llstElements As DashboardElementList : llstElements = New DashboardElementList

        ' Controls run from index 0, the bottom editor, upward, and inserting each at the front
        ' turns that into top-to-bottom order, for example bottom C, then B, then top A gives A,
        ' B, C.
        For Each lzEditor As UserControl_DashboardElementEditor In pnlEditor.Controls
            llstElements.Insert(0, lzEditor.GetDashboardElement)
        Next

        Return New Dashboard(mzPublishingOptions, llstElements)
    End Function

    Private Property [ReadOnly] As Boolean
        Get
            Return mblnReadOnly
        End Get
        Set(ByVal value As Boolean)
            mblnReadOnly = value
            ' The setter only changes Save, without looking at how many editors there are, and
            ' Save As is left alone.
            mnuFile_Save.Enabled = Not mblnReadOnly
        End Set
    End Property

    Private Sub mnuFile_New_Click(sender As Object, e As EventArgs) Handles mnuFile_New.Click
        Try
            Me.NewDashboard()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuFile_Save_Click(sender As Object, e As EventArgs) Handles mnuFile_Save.Click
        Try
            ' The return code is ignored here, because Save and SaveAs already show their own
            ' errors.
            Me.Save()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuFile_SaveAs_Click(sender As Object, e As EventArgs) Handles mnuFile_SaveAs.Click
        Try
            Me.SaveAs()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuFile_Properties_Click(sender As Object, e As EventArgs) Handles mnuFile_Properties.Click
        Try
            ' The options are edited in place, read-only when the dashboard cannot be saved, and
            ' only the title is refreshed when the user confirms.
            If (Form_Publishing.DisplayPublishingDetails(mzPublishingOptions, Me.ReadOnly) = Windows.Forms.DialogResult.OK) Then
                Me.Text = mzPublishingOptions.Name
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
