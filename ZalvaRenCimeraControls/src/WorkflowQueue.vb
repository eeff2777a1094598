' A control that lists workflow items: CI objects whose status is a workflow status and whose
' assignee value is built from group and user ObjectIDs. Initialize fills the group combo from the
' session and sets up the controls for the chosen mode, then calls PopulateQueue. PopulateQueue
' ANDs an assignee condition with a status condition, runs the query and hands the result to
' QueueResults. UpdateHandler applies the same assignee and status tests to later object changes
' and passes each one on to QueueResults as a create, update or delete. mblnEventsEnabled stays
' False while Initialize sets control values, so the change handlers do nothing during setup.
Imports ZalvaRen.Cimera.Common
Imports CimeraCommon = ZalvaRen.Cimera.Common

Public Class WorkflowQueue
    Implements IUpdateHandler

    Public Enum Mode
        eUser
        eGroup
    End Enum
    ''' <summary>
    ''' Set by Initialize. It decides both how PopulateQueue builds the assignee condition and how
    ''' UpdateHandler decides whether an item belongs.
    ''' </summary>
    Private meMode As Mode
    ''' <summary>
    ''' ObjectID of the last group loaded through the combo. It starts as Nothing, so the first real
    ''' selection change always requeries.
    ''' </summary>
    Private mstrLastGroupSelected As String


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.lblRetrieving.Dock = DockStyle.Fill
        ' PopulateQueue switches between the retrieving label and the results by z-order, so both
        ' fill the same area.
        Me.QueueResults.Dock = DockStyle.Fill
        Me.QueueResults.BringToFront()
    End Sub

    Public Event CloseRequested()


    ''' <summary>
    ''' Must run before the control is used. It resets the mode, the group list and the contents.
    ''' </summary>
    Public Sub Initialize(ByVal reMode As Mode)
        Me.mblnEventsEnabled = False
        Me.meMode = reMode

        Me.cboGroups.Items.Clear()

        ' Remembers the combo item for the home group, so group mode can preselect it.
        Dim ltemItemToSelect As Infragistics.Win.ValueListItem = Nothing

        For Each lzGroup As Group In CimeraGlobal.gzSession.GetWorkflowGroupsIBelongTo
            Dim ltemItem As Infragistics.Win.ValueListItem = Me.cboGroups.Items.Add(lzGroup, lzGroup.ToString)

            If lzGroup.ObjectID = CimeraGlobal.HomeGroupId Then
                ltemItemToSelect = ltemItem
            End If
        Next

        Select Case Me.meMode
            Case Mode.eUser
                Me.cboGroups.Visible = False
                Me.chkAllMembers.Visible = False
            Case Mode.eGroup
                Me.lblQueueHeader.Text = "Group Queue"
                ' Restores the saved checkbox state, defaulting to False. The handler is not
                ' attached yet and events are disabled, so this neither saves the setting nor
                ' requeries.
                Me.chkAllMembers.Checked = CimeraCommonFunctions.Settings_GetBoolean("Workflow_IncludeMembers", False)
                ' With no home group match, falls back to the first group. If there are no groups,
                ' nothing is selected.
                If ltemItemToSelect Is Nothing Then
                    If Me.cboGroups.Items.Count > 0 Then
                        Me.cboGroups.SelectedIndex = 0
                    End If
                Else
                    Me.cboGroups.SelectedItem = ltemItemToSelect
                End If

                AddHandler Me.cboGroups.SelectionChanged, AddressOf Me.cboGroups_SelectionChanged
                AddHandler Me.chkAllMembers.CheckedChanged, AddressOf Me.chkAllMembers_CheckedChanged
        End Select

        ' Runs while events are still disabled, so the selection set above does not trigger a
        ' second query through the combo handler.
        PopulateQueue()

        Me.mblnEventsEnabled = True
    End Sub
    ''' <summary>
    ''' Builds and runs the workflow query for the current mode, group and checkbox, then loads the
    ''' result into QueueResults.
    ''' </summary>
    Private Sub PopulateQueue()
        Me.lblRetrieving.BringToFront()
        ' Forces the retrieving label to paint before the query blocks the UI thread.
        Me.Refresh()

        ' With no groups, this leaves the retrieving label in front and does not reinitialise the
        ' results.
        If CimeraGlobal.gzSession.GetWorkflowGroupsIBelongTo.Count = 0 Then
            Exit Sub
        End If

        Dim lzAssigneeQuery As QueryCondition
        If Me.meMode = Mode.eUser Then
            ' User mode matches the current user in every listed group. For example, groups G1 and
            ' G2 with user U7 give the values "G1/U7" and "G2/U7".
            lzAssigneeQuery = New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.IsAnyOf)
            For Each lzItem As Infragistics.Win.ValueListItem In Me.cboGroups.Items
                Dim lzGroup As Group = CType(lzItem.DataValue, Group)
                lzAssigneeQuery.AddValue(lzGroup.ObjectID & "/" & CimeraGlobal.gzSession.User.ObjectID)
            Next

        Else
            ' This reads SelectedItem without a check, so a group must be selected. For group G1,
            ' "G1/%" matches the group and every member, while "G1/" matches only items assigned
            ' to the group itself.
            If Me.chkAllMembers.Checked Then
                lzAssigneeQuery = New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.Like)
                lzAssigneeQuery.AddValue(CType(Me.cboGroups.SelectedItem.DataValue, Group).ObjectID & "/%")
            Else
                lzAssigneeQuery = New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.Equals)
                lzAssigneeQuery.AddValue(CType(Me.cboGroups.SelectedItem.DataValue, Group).ObjectID & "/")
            End If

        End If

        'work out all the possible workflow status values
        Dim lzStatusQuery As New QueryCondition("FLD:O$CISTATUS", QueryCondition.QueryOperator.IsAnyOf)
        For Each lzStatus As Status In CimeraGlobal.gzSession.Cache.Statuses
            If lzStatus.IsWorkFlow Then
                lzStatusQuery.AddValue(lzStatus.ObjectID)
            End If
        Next

        Dim lzCIs As LiveObjects = Nothing

        ' With no workflow statuses, the query is skipped and the queue is shown empty.
        If lzStatusQuery.ValueCount > 0 Then
            'populate the queue
            Const lintIconIndex As Integer = 4

            'Don't show ALL fields
            Dim lzAND As New QueryAND(New QueryBlock() {lzAssigneeQuery, lzStatusQuery})
            Dim lzQuery As New CIQuery(CimeraCommon.CIObject.CIObjectType.NonVersionable Or CimeraCommon.CIObject.CIObjectType.Stem, lintIconIndex, lintIconIndex, CimeraCommon.ge_CIDetail.Summary, lzAND, False, False, Nothing, False)
            Dim lzErr As New CimeraCommon.ErrorInfo

            CimeraGlobal.gzSession.Query(lzQuery, lzCIs, lzErr)
            ' A positive RC is shown to the user. lzCIs may stay Nothing, and the next step turns
            ' that into an empty list.
            If lzErr.RC > 0 Then
                Form_ErrorDisplay.Display(lzErr)
            End If
        End If

        If lzCIs Is Nothing Then
            lzCIs = New LiveObjects
        End If

        Me.QueueResults.Initialise("TYP:$ROOT", CimeraCommon.CIObject.CIObjectType.NonVersionable Or CimeraCommon.CIObject.CIObjectType.Stem, lzCIs, False)
        Me.QueueResults.BringToFront()
    End Sub
    Private mblnEventsEnabled As Boolean

    ''' <summary>
    ''' Requeries only for a real change to a different group, and only when events are enabled.
    ''' </summary>
    Private Sub cboGroups_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Me.mblnEventsEnabled Then
                Exit Sub
            End If

            If Me.cboGroups.SelectedIndex < 0 Then
                Exit Sub
            End If

            Dim lstrNowSelected As String = CType(Me.cboGroups.SelectedItem.DataValue, Group).ObjectID

            If lstrNowSelected = Me.mstrLastGroupSelected Then
                Exit Sub
            End If

            Me.PopulateQueue()

            ' Stored only after PopulateQueue returns. If it throws, selecting the same group
            ' again retries the query.
            Me.mstrLastGroupSelected = lstrNowSelected


        Catch lzex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzex))
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the shown list current as objects change, without rerunning the query.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As CimeraCommon.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraCommon.CimeraObject) Implements IUpdateHandler.UpdateHandler
        'Only interested in CI updates
        If Me.QueueResults.LiveObjects Is Nothing Then
            Exit Sub
        End If

        ' Only IDs starting with "CI" are handled. Other objects are ignored.
        If Not rstrObjID.StartsWith("CI") Then
            Exit Sub
        End If

        Dim lblnObjectIsCurrentlyInScreen As Boolean = Me.QueueResults.LiveObjects.Exists(rstrObjID)

        Dim lblnObjectNowBelongs As Boolean = False

        ' A delete leaves lblnObjectNowBelongs False, so a deleted item that is on screen gets
        ' removed below.
        If reAction <> CimeraCommon.ObjectAction.Delete Then
            'Check if the status is a Workflow status
            Dim lzCI As CIObject = CType(rzAffectedObject, CIObject)
            If lzCI.Fields.Exists("FLD:O$CISTATUS") Then
                Dim lstrStatus As String = lzCI.Fields.Item("FLD:O$CISTATUS").Value
                If lstrStatus <> "" Then
                    If CimeraGlobal.gzSession.Cache.Statuses(lstrStatus).IsWorkFlow Then
                        If lzCI.Fields.Exists("FLD:O$CIASSIGNEE") Then
                            Dim lstrAssignee As String = lzCI.Fields.Item("FLD:O$CIASSIGNEE").Value
                            If lstrAssignee <> "" Then

                                'Check if it's assigned to a group this user belongs to
                                Select Case Me.meMode
                                    Case Mode.eUser
                                        For Each lzItem As Infragistics.Win.ValueListItem In Me.cboGroups.Items
                                            Dim lzGroup As Group = CType(lzItem.DataValue, Group)
                                            ' Uses the same "group/user" format as the user-mode
                                            ' query, so the update rule matches what the query
                                            ' returns.
                                            If lstrAssignee = lzGroup.ObjectID & "/" & CimeraGlobal.gzSession.User.ObjectID Then
                                                lblnObjectNowBelongs = True
                                                Exit For
                                            End If
                                        Next
                                    Case Mode.eGroup
                                        ' With no group selected, the update is dropped, even for
                                        ' an item already on screen.
                                        If Me.cboGroups.SelectedIndex < 0 Then
                                            Exit Sub
                                        End If
                                        Dim lstrGroupID As String = CType(Me.cboGroups.SelectedItem.DataValue, Group).ObjectID
                                        ' Mirrors the query's Equals and Like rules. For group G1,
                                        ' "G1/" always matches, while "G1/U7" matches only when
                                        ' all members is checked.
                                        If lstrAssignee = lstrGroupID & "/" OrElse (Me.chkAllMembers.Checked AndAlso lstrAssignee.StartsWith(lstrGroupID & "/")) Then
                                            lblnObjectNowBelongs = True
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Four cases: on screen and belongs gives Update; on screen and no longer belongs gives
        ' Delete; not on screen and belongs gives Create; otherwise nothing happens.
        If lblnObjectIsCurrentlyInScreen Then
            If lblnObjectNowBelongs Then
                Me.QueueResults.ScreenedUpdateHandler(CimeraCommon.ObjectAction.Update, rstrObjID, CType(rzAffectedObject, CIObject))
            Else
                Me.QueueResults.ScreenedUpdateHandler(CimeraCommon.ObjectAction.Delete, rstrObjID, CType(rzAffectedObject, CIObject))
            End If
        Else
            If lblnObjectNowBelongs Then
                Me.QueueResults.ScreenedUpdateHandler(CimeraCommon.ObjectAction.Create, rstrObjID, CType(rzAffectedObject, CIObject))
            End If
        End If


    End Sub

    Private Sub chkAllMembers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Me.mblnEventsEnabled Then
                Exit Sub
            End If

            ' Saves the setting before requerying, so the choice is kept even if the query fails.
            CimeraCommonFunctions.Settings_SetBoolean("Workflow_IncludeMembers", Me.chkAllMembers.Checked)
            Me.PopulateQueue()
        Catch lzex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzex))
        End Try
    End Sub

    Private Sub Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Try
            ' Clears any filter so the fresh results are all shown.
            Me.QueueResults.ClearFilter()
            Me.PopulateQueue()

        Catch lzex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzex))
        End Try
    End Sub

    Private Sub Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            ' The control does not close itself. The host decides what to do on CloseRequested.
            RaiseEvent CloseRequested()

        Catch lzex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzex))
        End Try
    End Sub

End Class
