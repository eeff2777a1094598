' Lets a form field hold a user, a workflow group, or a group/user pair chosen from an
' Infragistics combo, keeping the chosen item's data value in the shared field data.
' InitialiseControl fills the list for the field type and mode, replaces placeholder tokens in the
' stored value, then selects it through SetDisplayValue. Every route that changes the selection
' (leaving the combo, committing a selection, the shortcut button or its menu) ends in
' CheckForChangeAndNotify, which writes the value back, validates and raises the change
' notification. Mouse-wheel fields from the base class let a selection made by scrolling past the
' control be undone.
Imports ZalvaRen.Cimera.Common

Public Class FieldControl_GroupUser
    Inherits FieldControl_Base

    ''' <summary>
    ''' Blank first item, with empty data value and text, added only in edit mode so the field can
    ''' be left empty; it is the selection until a stored value matches another item.
    ''' </summary>
    Private mzNoSelectedItem As Infragistics.Win.ValueListItem

#Region " General Methods - ex FieldControl "
    Protected Overrides Sub InitialiseControl()

        mzTooltip.SetToolTip(cmdDisplayUser, "Show user details")

        Try

            If mzDisplayItem IsNot Nothing Then
                ' A negative height multiplier becomes 1 and a width of zero or less becomes 300;
                ' for example, ControlHeight 2 on a 21-pixel control asks for 42, but the Resize
                ' handler below then forces the height back to the combo's height.
                Dim lngControlHeight As Integer = mzDisplayItem.ControlHeight
                If lngControlHeight < 0 Then lngControlHeight = 1
                Dim lngControlWidth As Integer = mzDisplayItem.ControlWidth
                If lngControlWidth <= 0 Then lngControlWidth = 300
                Me.Height = (Me.Height * lngControlHeight)
                Me.Width = lngControlWidth
                mzTooltip.SetToolTip(GroupUserCombo, mzDisplayItem.HelpText)
            End If

            ' Display mode lists only the stored value with its cached text and exits, so token
            ' replacement, SetDisplayValue and validation are all skipped.
            If meFieldControlMode = FieldControl_Base.FieldControlMode.Display Then
                ' In printing, there is no way of switching to Edit to get a dropdown list, so 
                ' we've created this one item list so that the user field can be displayed as text
                cboGroupUserList.SelectedItem = cboGroupUserList.Items.Add(mzFieldData.Value, CimeraGlobal.gzSession.Cache.ToString(mzFieldData.Value))
                Exit Sub
            Else

                mzNoSelectedItem = cboGroupUserList.Items.Add("", "")
                cboGroupUserList.SelectedItem = mzNoSelectedItem

                cmdMe.Text = "Me"
                cmdMe.Width = 49

                ' User fields list every enabled user by object ID; disabled users are absent, so
                ' a stored disabled user is later cleared by SetDisplayValue. The shortcut button
                ' is narrowed from 49 to 33.
                If mzFieldDef.Type = Common.FieldDef.FieldType.User Then
                    ' When editing, display full list of users
                    cmdMe.Width = (cmdMe.Width - 16)
                    With CimeraGlobal.gzSession.Cache
                        For Each zUser As Common.User In .Users
                            If zUser.IsEnabled Then
                                cboGroupUserList.Items.Add(zUser.ObjectID, zUser.DisplayName)
                            End If
                        Next
                    End With
                Else
                    With CimeraGlobal.gzSession.Cache
                        For Each zGroup As Common.Group In .Groups
                            ' Only workflow groups are listed; for LinkTypeUser the group entry's
                            ' value gets a trailing "/", so it reads "groupID/" alongside the
                            ' "groupID/userID" pairs added below.
                            If zGroup.IsWorkflow Then
                                Dim dataValue As String = zGroup.ObjectID
                                If mzFieldDef.Type = Common.FieldDef.FieldType.LinkTypeUser Then
                                    dataValue &= "/"
                                End If
                                cboGroupUserList.Items.Add(dataValue, zGroup.Name)
                            End If
                        Next
                    End With

                    If mzFieldDef.Type = Common.FieldDef.FieldType.Group Then

                        Dim zHomeGroups As New Common.KeyList

                        With CimeraGlobal.gzSession.Cache
                            ' Collects the workflow groups whose member list contains the current
                            ' user; these are the home-group candidates the shortcut button
                            ' offers.
                            For Each zGroupAndUsers As Common.GroupMemberList In mzGroupsAndUserMembers
                                Dim zGroup As Common.Group = .Groups(zGroupAndUsers.GroupID)
                                If zGroup.IsWorkflow Then
                                    If zGroupAndUsers.MemberIDs.Contains(CimeraGlobal.gzSession.User.ObjectID) = True Then
                                        zHomeGroups.Add(zGroup.ObjectID)
                                    End If
                                End If
                            Next

                            cmdMe.Text = "Home Group"
                            cmdMe.Width = 98

                            ' No candidates removes the button from the panel, one candidate
                            ' narrows it from 98 to 82, and several keep the full width and attach
                            ' a menu whose items carry the group ID in Tag for GroupUserClicked.
                            Select Case zHomeGroups.Count
                                Case 0
                                    pnlControl.Controls.Remove(cmdMe)
                                Case 1
                                    cmdMe.Width = (cmdMe.Width - 16)
                                Case Else

                                    Dim zMenu As New System.Windows.Forms.ContextMenuStrip

                                    cmdMe.DropDownContextMenu = zMenu

                                    For Each strHomeGroupID As String In zHomeGroups
                                        ' User is in more than one HomeGroup. Provide a drop-down menu to pick one.
                                        Dim zItem As New System.Windows.Forms.ToolStripMenuItem(.ToString(strHomeGroupID), Nothing, AddressOf GroupUserClicked)
                                        zItem.Tag = strHomeGroupID
                                        zMenu.Items.Add(zItem)
                                    Next
                            End Select
                        End With
                    Else
                        ' Non-group, non-user fields also list every member of each workflow group
                        ' as a "groupID/userID" pair shown as "Group / FullName"; the pairs that
                        ' contain the current user become the shortcut candidates.
                        Dim zHomeGroupUsers As New Common.KeyList
                        With CimeraGlobal.gzSession.Cache
                            For Each zGroupAndUsers As Common.GroupMemberList In mzGroupsAndUserMembers
                                Dim zGroup As Common.Group = .Groups(zGroupAndUsers.GroupID)
                                If zGroup.IsWorkflow Then
                                    For Each strUserID As String In zGroupAndUsers.MemberIDs
                                        Dim zUser As Common.User = .Users(strUserID)
                                        cboGroupUserList.Items.Add(zGroup.ObjectID & "/" & zUser.ObjectID, zGroup.Name & " / " & zUser.FullName)
                                        If strUserID = CimeraGlobal.gzSession.User.ObjectID Then
                                            zHomeGroupUsers.Add(zGroup.ObjectID & "/" & strUserID)
                                        End If
                                    Next
                                End If
                            Next
                        End With

                        ' Same button rules as for groups: removed with no pairs, narrowed from 49
                        ' to 33 with one, and given a pick menu with several.
                        Select Case zHomeGroupUsers.Count
                            Case 0
                                pnlControl.Controls.Remove(cmdMe)
                            Case 1
                                cmdMe.Width = (cmdMe.Width - 16)
                            Case Else

                                Dim zMenu As New System.Windows.Forms.ContextMenuStrip

                                cmdMe.DropDownContextMenu = zMenu

                                For Each strHomeGroupID As String In zHomeGroupUsers
                                    ' User is in more than one HomeGroup. Provide a drop-down menu to pick one.
                                    Dim zItem As New System.Windows.Forms.ToolStripMenuItem(CimeraGlobal.gzSession.Cache.ToString(strHomeGroupID), Nothing, AddressOf GroupUserClicked)
                                    zItem.Tag = strHomeGroupID
                                    zMenu.Items.Add(zItem)
                                Next
                        End Select

                    End If
                End If
            End If

            ' Replaces placeholder tokens before selection. "[HOMEGROUP]" for groups and "[ME]"
            ' for users must be the whole value (case ignored). Other types turn "[ME]" into
            ' "homeGroup/currentUser", or empty with no home group. A value merely containing
            ' "[HOMEGROUP]" is uppercased as a whole before the replace, so "[homegroup]/abc"
            ' becomes "H/ABC" for home group H.
            Select Case mzFieldDef.Type
                Case Common.FieldDef.FieldType.Group
                    If mzFieldData.Value.Equals("[HOMEGROUP]", StringComparison.OrdinalIgnoreCase) = True Then
                        mzFieldData.Value = CimeraGlobal.HomeGroupId
                    End If
                Case Common.FieldDef.FieldType.User
                    If mzFieldData.Value.Equals("[ME]", StringComparison.OrdinalIgnoreCase) = True Then
                        mzFieldData.Value = CimeraGlobal.gzSession.User.ObjectID
                    End If
                Case Else
                    If mzFieldData.Value.Equals("[ME]", StringComparison.OrdinalIgnoreCase) Then
                        If CimeraGlobal.HomeGroupId = "" Then
                            mzFieldData.Value = ""
                        Else
                            mzFieldData.Value = String.Format("{0}/{1}", CimeraGlobal.HomeGroupId, CimeraGlobal.gzSession.User.ObjectID)
                        End If
                    ElseIf mzFieldData.Value.IndexOf("[HOMEGROUP]", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        If CimeraGlobal.HomeGroupId = "" Then
                            mzFieldData.Value = ""
                        Else
                            mzFieldData.Value = mzFieldData.Value.ToUpper.Replace("[HOMEGROUP]", CimeraGlobal.HomeGroupId)
                        End If
                    End If
            End Select

            ' Selects the item matching the resolved value and clears a value that has no matching
            ' item.
            SetDisplayValue()

            ' A missing or blank selection means the stored value could not be shown, so the field
            ' is emptied to match the combo.
            If cboGroupUserList.SelectedItem Is Nothing OrElse CStr(cboGroupUserList.SelectedItem.DataValue) = "" Then
                mzFieldData.Value = ""
            End If

            ' Validation runs here only when the field data reports a change, such as a resolved
            ' token or a cleared value.
            If mzFieldData.IsChanged Then
                ValidateInIsolation()
            End If

        Catch ex As Exception
            ' Any failure during setup is rethrown as an initialise exception carrying the full
            ' text of the original exception.
            Throw New FieldControl_InitializeException(Me.GetType(), "Error initialising GroupUser control", ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub SetDisplayValue()
        ' SelectItem leaves the blank item selected when nothing matches, so empty combo text with
        ' a non-empty value means no listed item has that value; the user is told and the value is
        ' cleared.
        Me.SelectItem(mzFieldData.Value)
        If Not mzFieldData.Value = "" AndAlso Me.cboGroupUserList.Text = "" Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG028(mzDisplayItem.DisplayItemLabelTextOrLabelText, mzFieldData.FieldObjectID, mzFieldData.Value))
            mzFieldData.Value = ""
        End If
    End Sub

    Protected Overrides Sub SetReadOnly()
        ' Read-only hides the drop-down button and the shortcut button, so the value can only be
        ' read.
        GroupUserCombo.ForeColor = Color.Black
        If IsReadOnly = True Then
            GroupUserCombo.BackColor = ReadonlyBackColour
            cboGroupUserList.ReadOnly = True
            cboGroupUserList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
            cmdMe.Visible = False
        Else
            GroupUserCombo.BackColor = UpdateableBackColour
            cboGroupUserList.ReadOnly = False
            cboGroupUserList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
            cmdMe.Visible = True
        End If
    End Sub

    Protected Overrides Sub SetMandatory()
        ' The indicator shows only while a mandatory field is empty.
        SetMandatoryIndicator(mblnMandatory AndAlso mzFieldData.Value = "")
    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As Common.ThresholdColours)
        ' A colour whose ARGB equals that of Color.Empty (0) is treated as unset and leaves the
        ' current colour in place.
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then GroupUserCombo.BackColor = rzThresholdColours.BackColour
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then GroupUserCombo.ForeColor = rzThresholdColours.ForeColour
    End Sub

    Private Sub GroupUser_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroupUserList.Leave

        Try
            CheckForChangeAndNotify()
        Catch ex As Exception
            ' Errors while committing on leave are shown to the user rather than propagated out of
            ' the event.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try

    End Sub

    Private Sub CheckForChangeAndNotify()
        ' Read-only controls never write back or notify.
        If IsReadOnly = True Then Exit Sub

        ' If the user has typed text into the combo and it doesn't select, this little hack looks for a useful match
        If cboGroupUserList.SelectedItem Is Nothing Then
            ' First pass: typed text with no selection is trimmed and matched case-insensitively
            ' against display text; the first matching item is selected.
            cboGroupUserList.Text = cboGroupUserList.Text.Trim

            Dim GroupUserEnumerator As Infragistics.Win.ValueListItemEnumerator = cboGroupUserList.Items.GetEnumerator
            While GroupUserEnumerator.MoveNext = True
                Dim zValueListItem As Infragistics.Win.ValueListItem = GroupUserEnumerator.Current

                If zValueListItem.DisplayText.ToUpper <> cboGroupUserList.Text.ToUpper Then
                    Continue While
                End If

                cboGroupUserList.SelectedItem = zValueListItem
                Exit While
            End While

        End If

        ' This is the appropiate place to do this as using this line elsewhere results in cboGroupUserList.SelectedItem always returning nothing for display type fields which no longer display a dropdown.
        If cboGroupUserList.SelectedItem Is Nothing Then
            ' If the item wasnt in the list cause it is hidden due to home group, look for it a bit further
            Dim GroupUserDataValueEnumerator As Infragistics.Win.ValueListItemEnumerator = cboGroupUserList.Items.GetEnumerator
            ' Second pass: still no selection, so the item whose data value equals the current
            ' field value is reselected and the method returns without notifying, leaving the
            ' field unchanged.
            While GroupUserDataValueEnumerator.MoveNext
                Dim zValueListItem As Infragistics.Win.ValueListItem = GroupUserDataValueEnumerator.Current
                If CStr(zValueListItem.DataValue).ToUpper = mzFieldData.Value.ToUpper Then
                    cboGroupUserList.SelectedItem = zValueListItem
                    Return
                End If
            End While
        End If


        ' Only a real difference is written back; validation runs before listeners are notified so
        ' they see the validated state.
        If CStr(GroupUserCombo.SelectedItem.DataValue) <> mzFieldData.Value Then

            mzFieldData.Value = CStr(GroupUserCombo.SelectedItem.DataValue)

            ValidateInIsolation()
            NotifyFieldChanged()

        End If

    End Sub

#End Region

#Region " Control Events "
    Private Sub FieldControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' THIS PREVENTS CONTROL FROM DISPAYING TWO ROWS

        Try
            ' Pins the control to the combo's single-row height whenever either is resized.
            Me.Height = Me.cboGroupUserList.Height

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboGroupUserList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupUserList.SizeChanged
        Try
            Me.Height = Me.cboGroupUserList.Height

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

#Region " Sub Controls "

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property GroupUserCombo() As Infragistics.Win.UltraWinEditors.UltraComboEditor
        Get
            ' Exposes the inner combo to designers and to this class, which uses it
            ' interchangeably with cboGroupUserList.
            Return (cboGroupUserList)
        End Get
    End Property


    Private Sub cboGroupUserList_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles cboGroupUserList.ControlAdded
        ' Wheel events from the combo's embedded text box are routed to the same handler as the
        ' combo's own.
        If TypeOf (e.Control) Is TextBox Then
            AddHandler CType(e.Control, TextBox).MouseWheel, AddressOf Combo_MouseWheel
        End If
    End Sub

    Private Sub cboGroupUserList_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles cboGroupUserList.ControlRemoved
        If TypeOf (e.Control) Is TextBox Then
            ' Detaches the handler when the editor is removed so it does not stay attached to a
            ' discarded text box.
            RemoveHandler CType(e.Control, TextBox).MouseWheel, AddressOf Combo_MouseWheel
        End If
    End Sub

    Private Sub Combo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboGroupUserList.MouseWheel
        Try
            ' With the list open the wheel scrolls the list normally; with it closed, the time,
            ' index and text before the wheel changed the selection are saved.
            If cboGroupUserList.DroppedDown Then
                Return
            End If
            mblnMouseWheelMoved = True
            mlngMouseWheelMovedTicks = Environment.TickCount
            mintPreWheelMoveSelectedItemIndex = cboGroupUserList.SelectedIndex
            mstrPreWheelMoveSelectedItemText = cboGroupUserList.Text
            cboGroupUserList.DroppedDown = False
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupUserList.SelectionChangeCommitted
        Try
            ' A commit within 50 ms of a wheel movement counts as accidental and is reverted; for
            ' example, a wheel at tick 1000 and a commit at 1030 differ by 30, so the old index
            ' and text return, while a commit at 1080 is processed.
            If mblnMouseWheelMoved Then
                mblnMouseWheelMoved = False
                If Environment.TickCount - mlngMouseWheelMovedTicks < 50 Then
                    cboGroupUserList.SelectedIndex = mintPreWheelMoveSelectedItemIndex
                    cboGroupUserList.Text = mstrPreWheelMoveSelectedItemText
                    Exit Sub
                End If
            End If
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdMe_Click(sender As Object, e As EventArgs) Handles cmdMe.Click
        Try
            ' Chooses the shortcut target by field type: the home group, the current user, or the
            ' "homeGroup/currentUser" pair; nothing happens if no listed item has that value.
            Select Case mzFieldDef.Type
                Case Common.FieldDef.FieldType.Group
                    SelectItem(CimeraGlobal.HomeGroupId)
                Case Common.FieldDef.FieldType.User
                    SelectItem(CimeraGlobal.gzSession.User.ObjectID)
                Case Else
                    SelectItem(String.Format("{0}/{1}", CimeraGlobal.HomeGroupId, CimeraGlobal.gzSession.User.ObjectID))
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub GroupUserClicked(sender As Object, e As EventArgs)
        ' The menu item's Tag holds the data value to select.
        SelectItem(DirectCast(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, String))
    End Sub

    ''' <summary>
    ''' Selects the first item whose data value matches case-insensitively, puts the caret at the
    ''' end of its text and commits through CheckForChangeAndNotify; an unmatched value leaves the
    ''' selection as it was.
    ''' </summary>
    Private Sub SelectItem(ByVal rstrDataValue As String)
        Dim zGroupLabelEnumerator As Infragistics.Win.ValueListItemEnumerator = cboGroupUserList.Items.GetEnumerator
        While zGroupLabelEnumerator.MoveNext
            Dim zValueListItem As Infragistics.Win.ValueListItem = zGroupLabelEnumerator.Current
            If CStr(zValueListItem.DataValue).Equals(rstrDataValue, StringComparison.OrdinalIgnoreCase) Then
                cboGroupUserList.SelectedItem = zValueListItem
                cboGroupUserList.Focus()
                cboGroupUserList.Select(cboGroupUserList.Text.Length, 0)

                CheckForChangeAndNotify()

                Exit While
            End If
        End While
    End Sub

    Private Sub FieldControl_GroupUser_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        ' Read-only fields place the caret at the start; editable ones place it at the end of the
        ' text.
        If cboGroupUserList.ReadOnly = True Then
            cboGroupUserList.Select(0, 0)
        Else
            cboGroupUserList.Select(cboGroupUserList.Text.Length, 0)
        End If
    End Sub

    Private Sub cmdDisplayUser_Click(sender As Object, e As EventArgs) Handles cmdDisplayUser.Click
        If cboGroupUserList.SelectedItem IsNot Nothing Then
            Dim lstrLookupID As String = CStr(cboGroupUserList.SelectedItem.DataValue)
            ' Opens user details only for values containing "USR:", taking the text from that
            ' marker on, so a pair such as "X/USR:7" opens "USR:7".
            If lstrLookupID.Contains("USR:") Then
                Form_Admin_User.Display(lstrLookupID.Substring(lstrLookupID.IndexOf("USR:")), Form_Admin_User.Mode.Display)
            End If
        End If

    End Sub

    Private Sub cboGroupUserList_SelectionChanged(sender As Object, e As EventArgs) Handles cboGroupUserList.SelectionChanged
        ' The details button is shown only while the selection contains "USR:"; a null selection
        ' leaves its visibility unchanged.
        If cboGroupUserList.SelectedItem IsNot Nothing Then
            cmdDisplayUser.Visible = CStr(cboGroupUserList.SelectedItem.DataValue).Contains("USR:")
        End If
    End Sub

#End Region

End Class
