' Fills a combo with workflow groups and their members, each keyed as group ID, a slash, then user
' ID, with an empty user part for a group-only entry, and exposes the selected key.
' InitialiseControl must be called after construction: it loads the items from the session cache
' and shapes the Me button, which selects the current user's entries through SelectItem. The
' mouse-wheel handlers share four fields so that a selection committed right after scrolling over
' the closed combo is undone.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_SelectGroupUser

    Private mzNoSelectedItem As Infragistics.Win.ValueListItem

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    Public Sub InitialiseControl()
        cmdMe.Text = "Me"
        cmdMe.Width = 49


        ' Group-only entries are added first, so they come before every group/member entry in the
        ' list.
        For Each lzGroup As Group In gzSession.Cache.Groups
            If lzGroup.IsWorkflow Then
                cboGroupUserList.Items.Add($"{lzGroup.ObjectID}/", lzGroup.Name)
            End If
        Next

        Dim lzGroupUserList As GroupMemberListCollection = Nothing
        Dim lzErrorInfo As New ErrorInfo
        Dim llngResult As Integer = gzSession.GetGroupsAndUserMembers(lzGroupUserList, lzErrorInfo)
        ' Results from 1 to 4 show the error but still load members; results above 4 show it and
        ' skip them, leaving only the group entries.
        If llngResult > 0 Then
            Form_ErrorDisplay.Display(lzErrorInfo)
        End If
        If llngResult <= 4 Then

            Dim lKeysToSelect As New KeyList

            For Each lzItem As GroupMemberList In lzGroupUserList

                Dim lzGroup As Group = gzSession.Cache.Groups.Item(lzItem.GroupID)

                If lzGroup.IsWorkflow Then

                    For Each lstrObjectID As String In lzItem.MemberIDs
                        Dim lzUser As User = gzSession.Cache.Users.Item(lstrObjectID)
                        cboGroupUserList.Items.Add($"{lzGroup.ObjectID}/{lzUser.ObjectID}", $"{lzGroup.Name} / {lzUser.FullName}")
                        ' A user in two workflow groups yields two keys, such as G1/U and G2/U,
                        ' which leads to the dropdown branch below.
                        If lstrObjectID = gzSession.User.ObjectID Then
                            lKeysToSelect.Add($"{lzGroup.ObjectID}/{lstrObjectID}")
                        End If
                    Next
                End If
            Next

            ' With no memberships the Me button is removed. With one it is narrowed by 16. With
            ' several it gets a menu with one entry per membership, each holding its key in Tag.
            Select Case lKeysToSelect.Count
                Case 0
                    Me.Controls.Remove(Me.cmdMe)
                Case 1
                    cmdMe.Width -= 16

                Case Else
                    Dim lzNewDropdown As New ContextMenuStrip
                    Me.cmdMe.DropDownContextMenu = lzNewDropdown
                    For Each lkey As String In lKeysToSelect
                        Dim lzItem As New ToolStripMenuItem(gzSession.Cache.ToString(lkey), Nothing, AddressOf GroupUserClicked) With {
                        .Tag = lkey
                        }
                        lzNewDropdown.Items.Add(lzItem)
                    Next
            End Select

        End If


    End Sub

    Private Sub cmdMe_Click(sender As Object, e As System.EventArgs) Handles cmdMe.Click
        Try
            ' If this key is not in the list, SelectItem finds no match and the current selection
            ' stays as it is.
            SelectItem($"{HomeGroupId}/{gzSession.User.ObjectID}")
        Catch lex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
        End Try
    End Sub

    Private Sub GroupUserClicked(sender As Object, e As EventArgs)
        SelectItem(CStr(DirectCast(sender, ToolStripMenuItem).Tag))
    End Sub

    Private Sub SelectItem(rstrDataValue As String)

        Dim lcboItemsEnumerator As Infragistics.Win.ValueListItemEnumerator
        lcboItemsEnumerator = cboGroupUserList.Items.GetEnumerator

        Do While lcboItemsEnumerator.MoveNext
            Dim lcboItem As Infragistics.Win.ValueListItem = lcboItemsEnumerator.Current
            ' Keys are compared ordinally, ignoring case, and the first match wins.
            If CType(lcboItem.DataValue, String).Equals(rstrDataValue, StringComparison.OrdinalIgnoreCase) Then
                cboGroupUserList.SelectedItem = lcboItem
                cboGroupUserList.Focus()
                ' Puts the caret after the text with nothing highlighted.
                cboGroupUserList.Select(cboGroupUserList.Text.Length, 0)
                Exit Do
            End If
        Loop

    End Sub

    ''' <summary>
    ''' The wheel handler sets these and the commit handler reads them, so they record the selection
    ''' from just before the wheel moved.
    ''' </summary>
    Private mblnMouseWheelMoved As Boolean = False
    Private mlngMouseWheelMovedTicks As Long
    Private mintPreWheelMoveSelectedItemIndex As Integer
    Private mstrPreWheelMoveSelectedItemText As String


    Public Property [ReadOnly]() As Boolean

        Set(ByVal pvalue As Boolean)


            ' Read-only also disables the Me button and hides the dropdown button. The getter
            ' reports only the combo's state.
            cboGroupUserList.ReadOnly = pvalue
            cmdMe.Enabled = Not pvalue

            If pvalue Then
                cboGroupUserList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
            Else
                cboGroupUserList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
            End If

        End Set

        Get
            Return cboGroupUserList.ReadOnly
        End Get

    End Property

    Public ReadOnly Property SelectedGroupUser As String
        Get
            If GroupUserCombo.SelectedItem Is Nothing Then
                ' An empty string means nothing is selected. Otherwise the key is returned, which
                ' ends in a slash for a group-only entry.
                Return ""
            Else
                Return CStr(GroupUserCombo.SelectedItem.DataValue)
            End If
        End Get
    End Property

    <System.ComponentModel.Category("Sub Controls")>
    <System.ComponentModel.Browsable(True)>
    Public ReadOnly Property GroupUserCombo() As Global.Infragistics.Win.UltraWinEditors.UltraComboEditor
        Get
            Return Me.cboGroupUserList
        End Get
    End Property

    Private Sub cboGroupUserList_ControlAdded(sender As Object, e As ControlEventArgs) Handles cboGroupUserList.ControlAdded
        If TypeOf e.Control Is TextBox Then
            ' Wheel movement over the embedded edit box is routed to the same handler as wheel
            ' movement over the combo itself.
            AddHandler CType(e.Control, TextBox).MouseWheel, AddressOf Me.Combo_MouseWheel
        End If
    End Sub

    Private Sub cboGroupUserList_ControlRemoved(sender As Object, e As ControlEventArgs) Handles cboGroupUserList.ControlRemoved
        If TypeOf e.Control Is TextBox Then
            ' Unhooking here keeps a re-added text box from being subscribed twice.
            RemoveHandler CType(e.Control, TextBox).MouseWheel, AddressOf Me.Combo_MouseWheel
        End If
    End Sub

    Private Sub Combo_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cboGroupUserList.MouseWheel
        Try
            'record position and date time stamp
            If Me.cboGroupUserList.DroppedDown Then Exit Sub
            mblnMouseWheelMoved = True
            mlngMouseWheelMovedTicks = Environment.TickCount
            mintPreWheelMoveSelectedItemIndex = cboGroupUserList.SelectedIndex
            mstrPreWheelMoveSelectedItemText = cboGroupUserList.Text
            'ensure combo is not dropped down
            cboGroupUserList.DroppedDown = False
        Catch lex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
        End Try
    End Sub

    Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) _
                           Handles cboGroupUserList.SelectionChangeCommitted
        Try
            If mblnMouseWheelMoved Then
                mblnMouseWheelMoved = False
                ' If the wheel moved at tick 1000 and the commit comes at 1030, the gap is 30,
                ' which is under 50, so the old index and text are restored. A commit at 1100 is
                ' kept. The flag is cleared in both cases, so only the first commit after a wheel
                ' movement is checked.
                If (Environment.TickCount - mlngMouseWheelMovedTicks) < 50 Then
                    'Reject the change
                    cboGroupUserList.SelectedIndex = mintPreWheelMoveSelectedItemIndex
                    cboGroupUserList.Text = mstrPreWheelMoveSelectedItemText
                End If
            End If
        Catch lex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
        End Try
    End Sub

End Class
