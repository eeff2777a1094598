Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.NetworkDiagram

''' <summary>
''' Edits a lifecycle: its properties in the grid and its statuses and transitions drawn as a
''' network graph. The graph's context menu (LifecycleEditor_ContextMenu) adds, removes and
''' changes statuses and transitions; Save reads the lifecycle back from the graph.
''' </summary>
Public Class Form_LifecycleEditor
    Implements IHandleIdentityChange

    ''' <summary>
    ''' Appended to a node's text, on a new line, to mark the initial state; the status ID stays in
    ''' the node's Name, so the marker never reaches the saved lifecycle.
    ''' </summary>
    Private Const mcstrInitialStateSuffix As String = " " & vbCrLf & "[Initial State]"

    ''' <summary>
    ''' The lifecycle as loaded; it is left untouched so IsChanged can compare against it and Edit
    ''' can reopen by its ObjectID.
    ''' </summary>
    Private mOriginalLifecycle As LifeCycle
    ''' <summary>
    ''' A clone of the original that both the property grid and GetLifecycleFromDiagram write into.
    ''' </summary>
    Private mEditedLifecycle As LifeCycle
    Private mPropManager As PropertyManager_Lifecycle
    ''' <summary>
    ''' Drives menu visibility, the title, IsReadOnly and the close prompt; Save switches it to
    ''' Display after a successful save.
    ''' </summary>
    Private mMode As DisplayMode
    ''' <summary>
    ''' WithEvents binds mContextMenu_Opening to this menu.
    ''' </summary>
    Private WithEvents mContextMenu As LifecycleEditor_ContextMenu

    ''' <summary>
    ''' The link and node styles are built once in Initialise; AddLink and AddStatusNode pick
    ''' between them by the normal and final flags.
    ''' </summary>
    Private mStyleLinkNormal As ConnectorStyle
    Private mStyleLinkAbnormal As ConnectorStyle
    Private mStyleStatus As NodeStyle
    Private mStyleStatusFinal As NodeStyle

    ''' <summary>
    ''' Returns Nothing, and shows no form, when the ID is not in the cache.
    ''' </summary>
    Public Shared Function Display(ByVal rLifecycleId As String, ByVal rMode As DisplayMode) As Form_LifecycleEditor
        ' Checking Exists first means an unknown ID yields Nothing instead of a failed cache
        ' lookup.
        If Not gzSession.Cache.LifeCycles.Exists(rLifecycleId) Then Return Nothing
        Return Display(gzSession.Cache.LifeCycles(rLifecycleId), rMode)
    End Function

    ''' <summary>
    ''' Nothing in Create mode starts an empty lifecycle.
    ''' </summary>
    Public Shared Function Display(ByVal rLifecycle As LifeCycle, ByVal rMode As DisplayMode) As Form_LifecycleEditor
        Dim lForm As New Form_LifecycleEditor

        ' A blank lifecycle named "New Lifecycle" stands in, with whatever mode was passed kept.
        If rLifecycle Is Nothing Then rLifecycle = New LifeCycle("", "New Lifecycle", "", "", 0)
        ' Initialise runs before Show, so the grid, menus and graph are filled when the form first
        ' appears.
        lForm.Initialise(rLifecycle, rMode)
        lForm.Show()
        Return lForm
    End Function

    Private Sub Initialise(ByVal rLifecycle As LifeCycle, ByVal rMode As DisplayMode)
        LoadLocationAndSize()
        mMode = rMode

        ' Lets the menu take focus with validation, so the value being edited is checked first.
        mnuMain.CausesValidation = True

        mOriginalLifecycle = rLifecycle
        ' Working on a clone means Cancel or No on close leaves the cached lifecycle as it was.
        mEditedLifecycle = CType(rLifecycle.Clone, LifeCycle)

        SetTitle()
        Select Case mMode
            Case DisplayMode.Display
                mnuSave.Visible = False
                mnuApply.Visible = False
                mnuAddStatus.Visible = False
                ' Edit appears only for administrators, and for a system object ID only when the
                ' user is also the system user; an administrator viewing a system lifecycle gets
                ' no Edit.
                mnuEdit.Visible = gzSession.User.IsAdministrator _
                                  AndAlso (Not CimeraObject.IsCimeraSystemObjectId(mOriginalLifecycle.ObjectID) _
                                           OrElse gzSession.User.IsSystemUser)
            Case DisplayMode.Create, DisplayMode.Update
                mnuSave.Visible = True
                mnuApply.Visible = True
                mnuAddStatus.Visible = True
                mnuEdit.Visible = False
        End Select

        Dim lzGroups As New List(Of PropertyGroup)
        ' The property manager edits the clone; its IdentityChanged event refreshes the title
        ' through SetTitle.
        mPropManager = New PropertyManager_Lifecycle(mEditedLifecycle, mMode)
        AddHandler mPropManager.IdentityChanged, AddressOf IdentityChanged
        lzGroups.Add(mPropManager.PropertyGroup)
        LifecycleProperties.Populate(lzGroups, "")

        mStyleLinkNormal = NetworkDiagram.CreateConnectorStyle(Color.Black, ConnectorArrowStyle.None, ConnectorArrowStyle.Arrow, 2)
        mStyleLinkAbnormal = NetworkDiagram.CreateConnectorStyle(Color.Red, ConnectorArrowStyle.None, ConnectorArrowStyle.Arrow, 1)
        mStyleStatus = NetworkDiagram.CreateNodeStyle(Color.LightSteelBlue, Color.Black, Color.Navy)
        mStyleStatusFinal = NetworkDiagram.CreateNodeStyle(Color.LightGray, Color.Black, Color.DimGray)

        mContextMenu = New LifecycleEditor_ContextMenu(Me)
        ' The menu holds this form so it can call AddStatus, AddLink and IsReadOnly on it.
        NetworkDiagram.DrawingContextMenu = mContextMenu

        ' Drawn last, because AddStatusNode and AddLink need the styles built above.
        LoadDiagram()
    End Sub

    ''' <summary>
    ''' Draws the initial status and every status a transition names, then the transitions.
    ''' </summary>
    Private Sub LoadDiagram()
        For Each lstrStatusID As String In mEditedLifecycle.GetAllStatusIDs()
            Dim lzNode As Node
            ' A status missing from the cache still gets a node, labelled with its ID and drawn in
            ' the non-final style.
            If gzSession.Cache.Statuses.Exists(lstrStatusID) Then
                lzNode = AddStatus(gzSession.Cache.Statuses(lstrStatusID))
            Else
                lzNode = AddStatusNode(lstrStatusID, lstrStatusID, False)
            End If
            ' Only the node whose ID matches gets the marker, so a lifecycle with a blank initial
            ' ID loads with none.
            If lstrStatusID = mEditedLifecycle.InitialStatusObjectId Then SetInitialState(lzNode)
        Next

        ' AddLink drops repeats, so two transitions with the same from and to status give one
        ' connector.
        For Each lzTransition As LifeCycleTransition In mEditedLifecycle.TransitionSets
            AddLink(lzTransition.FromStatusObjectID, lzTransition.ToStatusObjectID, lzTransition.IsNormal)
        Next

        ' One layout pass after every node and link is in place.
        NetworkDiagram.DoLayout()
    End Sub

#Region "Graph"

    Public ReadOnly Property StyleLinkNormal() As ConnectorStyle
        Get
            Return mStyleLinkNormal
        End Get
    End Property

    Public ReadOnly Property StyleLinkAbnormal() As ConnectorStyle
        Get
            Return mStyleLinkAbnormal
        End Get
    End Property

    ''' <summary>
    ''' True only in Display mode, which a successful Save also sets.
    ''' </summary>
    Public Function IsReadOnly() As Boolean
        Return mMode = DisplayMode.Display
    End Function

    ''' <summary>
    ''' Adds a node for the status, named by its ID. The first status on an empty graph becomes
    ''' the initial state.
    ''' </summary>
    Public Function AddStatus(ByVal rzStatus As Status) As Node
        Dim lzNode As Node = AddStatusNode(rzStatus.ObjectID, rzStatus.Name, rzStatus.IsFinal)
        ' A count of one right after the add means this is the only node; with a blank initial ID,
        ' that node is marked. A loaded lifecycle that already has an initial ID is never
        ' re-marked here.
        If NetworkDiagram.Nodes.Count = 1 AndAlso mEditedLifecycle.InitialStatusObjectId = "" Then SetInitialState(lzNode)
        Return lzNode
    End Function

    Private Function AddStatusNode(ByVal rstrStatusID As String, ByVal rstrText As String, ByVal rblnFinal As Boolean) As Node
        ' The status ID becomes the node's Name, the key that AddLink, mnuAddStatus_Click and
        ' GetLifecycleFromDiagram use; every node is 120 by 40.
        Dim lzNode As New Node(rstrStatusID, rstrText, 120, 40, If(rblnFinal, mStyleStatusFinal, mStyleStatus))
        ' Every status node carries this tag; the casts on double-click and in
        ' GetLifecycleFromDiagram depend on it.
        lzNode.Tag = New StatusNodeInfo With {.StatusId = rstrStatusID, .FirstState = False}
        Return NetworkDiagram.AddNode(lzNode)
    End Function

    Private Sub SetInitialState(ByVal rzNode As Node)
        ' The flag is what GetLifecycleFromDiagram reads back; the text change is for display
        ' only.
        CType(rzNode.Tag, StatusNodeInfo).FirstState = True
        rzNode.Text &= mcstrInitialStateSuffix
    End Sub

    ''' <summary>
    ''' Draws a transition between two status nodes, named by status ID, once only.
    ''' </summary>
    Public Sub AddLink(ByVal rFromStatusId As String, ByVal rToStatusId As String, ByVal rNormal As Boolean)
        For Each lzConnector As Connector In NetworkDiagram.Connectors
            ' Matching is by direction, so A to B and B to A can both exist; the normal flag is
            ' not compared, so an existing link keeps its own flag.
            If lzConnector.FromNode.Name = rFromStatusId AndAlso lzConnector.ToNode.Name = rToStatusId Then Exit Sub
        Next
        Dim lzNew As Connector = NetworkDiagram.AddConnector(rFromStatusId, rToStatusId, If(rNormal, mStyleLinkNormal, mStyleLinkAbnormal))
        ' The tag carries the normal flag that GetLifecycleFromDiagram turns back into a
        ' transition.
        lzNew.Tag = New TransitionConnectorInfo With {.NormalTransition = rNormal}
    End Sub

    ''' <summary>
    ''' Writes the graph into the edited lifecycle: the initial state node and every connector as a
    ''' transition.
    ''' </summary>
    Private Sub GetLifecycleFromDiagram()
        ' Cleared first so a graph with no flagged node leaves it blank, which Save then rejects;
        ' if several nodes were flagged, the last one enumerated would be kept.
        mEditedLifecycle.InitialStatusObjectId = ""
        For Each lzNode As Node In NetworkDiagram.Nodes.Values
            If CType(lzNode.Tag, StatusNodeInfo).FirstState Then mEditedLifecycle.InitialStatusObjectId = lzNode.Name
        Next
        ' Transitions are rebuilt wholly from the connectors, so links deleted on the graph
        ' disappear from the lifecycle.
        mEditedLifecycle.TransitionSets.RemoveAll()
        For Each lzConnector As Connector In NetworkDiagram.Connectors
            mEditedLifecycle.TransitionSets.Add(New LifeCycleTransition(lzConnector.FromNode.Name, lzConnector.ToNode.Name,
                                                                        CType(lzConnector.Tag, TransitionConnectorInfo).NormalTransition))
        Next
    End Sub

    Private Sub mContextMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles mContextMenu.Opening
        Try
            ' Rebuilt on every opening so the items match the current selection.
            mContextMenu.BuildMenu()
            ' Nothing selected, or nothing to offer on it: no menu.
            If NetworkDiagram.SelectedItem Is Nothing OrElse Not mContextMenu.HasVisibleItems() Then e.Cancel = True
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub NetworkDiagram_NodeDoubleClick(ByVal rNode As Node) Handles NetworkDiagram.NodeDoubleClick
        Try
            ' The status opens read-only, by the ID held in the node's tag.
            Form_StatusEditor.Display(CType(rNode.Tag, StatusNodeInfo).StatusId, DisplayMode.Display)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuAddStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddStatus.Click
        Try
            Dim lzStatuses As StatusCollection = Nothing
            ' The IDs already on the graph are excluded from the picker so a status is not offered
            ' twice.
            Dim lzIgnoreList As New KeyList
            For Each lstrStatusID As String In NetworkDiagram.Nodes.Keys
                lzIgnoreList.Add(lstrStatusID)
            Next
            ' The chosen statuses are read only when the dialog returns OK.
            If Form_Admin_SelectSTA.DisplayModal(Nothing, lzIgnoreList, Nothing, True, "Select Status", "Select statuses to add to the lifecycle", lzStatuses) <> DialogResult.OK Then Exit Sub
            For Each lzStatus As Status In lzStatuses
                ' Going through AddStatus lets the first status added to an empty graph become the
                ' initial state.
                AddStatus(lzStatus)
            Next
            NetworkDiagram.DoLayout()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Uses the clone's name, so a rename in the grid appears once IdentityChanged fires.
    ''' </summary>
    Private Sub SetTitle()
        Select Case mMode
            Case DisplayMode.Create
                Me.Text = "Create Lifecycle: " & mEditedLifecycle.Name
            Case DisplayMode.Update
                Me.Text = "Edit Lifecycle: " & mEditedLifecycle.Name
            Case DisplayMode.Display
                Me.Text = "Display Lifecycle: " & mEditedLifecycle.Name
        End Select
    End Sub

    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged
        SetTitle()
    End Sub

    Private Function IsChanged() As Boolean
        ' A new lifecycle always counts as changed, so closing it always prompts and Save never
        ' stops at "No changes made".
        If mMode = DisplayMode.Create Then Return True
        ' The graph is read back first so added or removed statuses and links count as changes.
        GetLifecycleFromDiagram()
        Return mOriginalLifecycle.IsChanged(mEditedLifecycle)
    End Function

    ''' <summary>
    ''' Returns 0 on success and 8 when nothing was sent; results from 1 to 4 are shown but count
    ''' as saved.
    ''' </summary>
    Private Function Save() As Integer
        ' The grid is checked before the graph so an invalid value gets focus and nothing is sent.
        Dim lzInvalid As uc_PropValue = LifecycleProperties.FindFirstInvalidPropertyValue()
        If lzInvalid IsNot Nothing Then
            MsgBox("There are errors that must be corrected before saving", MsgBoxStyle.OkOnly, "Invalid Property")
            lzInvalid.SetFocus()
            Return 8
        End If

        ' The graph is read here so the initial-state check sees the current marker.
        GetLifecycleFromDiagram()
        If mEditedLifecycle.InitialStatusObjectId = "" Then
            MsgBox("The lifecycle needs an initial state", MsgBoxStyle.OkOnly, "Invalid Lifecycle")
            Return 8
        End If

        If Not IsChanged() Then
            MsgBox("No changes made!", MsgBoxStyle.OkOnly)
            Return 8
        End If

        Dim lzErr As New ErrorInfo
        Dim lintRC As Integer
        ' Held as a CacheObject because the create call may hand back a different object, read
        ' back below.
        Dim lzCacheObject As CacheObject = mEditedLifecycle
        If mMode = DisplayMode.Create Then
            lintRC = gzSession.CreateCacheObject(lzCacheObject, Nothing, lzErr)
        Else
            lintRC = gzSession.UpdateCacheObject(lzCacheObject, Nothing, lzErr)
        End If

        ' Codes 1 to 4 show the error and carry on as saved; above 4 the error is shown and the
        ' code returned. For example, 4 still notifies and returns 0, while 5 returns 5 and leaves
        ' the form open.
        If lintRC > 0 Then
            Form_ErrorDisplay.Display(lzErr)
            If lintRC > 4 Then Return lintRC
        End If

        If mMode = DisplayMode.Create Then
            ' After a create, the returned object supplies the ObjectID that Apply uses to reopen
            ' the lifecycle.
            mEditedLifecycle = CType(lzCacheObject, LifeCycle)
            gzMainForm.DisplayNotification("Process Modeller", "Lifecycle '" & mEditedLifecycle.Name & "' created", mEditedLifecycle.ObjectID)
        Else
            gzMainForm.DisplayNotification("Process Modeller", "Lifecycle '" & mEditedLifecycle.Name & "' updated", mEditedLifecycle.ObjectID)
        End If

        ' The close that follows skips the unsaved-changes prompt.
        mMode = DisplayMode.Display
        Return 0
    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            If mMode = DisplayMode.Display Then Exit Sub
            If Not IsChanged() Then Exit Sub

            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    ' A save that returns above 4 keeps the form open so the user can correct it;
                    ' No closes and drops the edits.
                    If Save() > 4 Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click
        Try
            ' Selecting the menu takes focus from the grid, so its pending value is checked before
            ' Save reads it.
            mnuMain.Select()
            If Save() > 4 Then Exit Sub
            ' Save has set Display mode, so Form_Closing returns at once without prompting.
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuApply.Click
        Try
            mnuMain.Select()
            If Save() > 4 Then Exit Sub
            Me.Close()
            ' Reopens from the cache by ID in Update mode; if the ID is not cached, no form opens.
            Display(mEditedLifecycle.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        Try
            ' In Display mode closing never prompts, and the new form reloads the lifecycle from
            ' the cache by the original ID.
            Me.Close()
            Display(mOriginalLifecycle.ObjectID, DisplayMode.Update)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
