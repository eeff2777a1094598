Imports ZalvaRen.Cimera.Common
''' <summary>
''' Lets the user build a list of group and user IDs, or combined group/user strings, as query
''' values, showing a cached caption for each entry while keeping the raw ID. The Add button either
''' opens a group or user picker directly or, for other field types, shows a context menu with five
''' pattern choices. Every addition, from a picker or from the Values setter, goes through
''' AddItemToList, which drops duplicates and reports each change through NotifyValueChange. The
''' list box items are the only store of the values; Values is rebuilt from them on each read.
''' </summary>
Public Class QueryControl_GroupUser
    Inherits ZalvaRen.Cimera.Controls.QueryControl_Base


    Protected Overrides Sub InitialiseControl()

        ListBox.Items.Clear()

        ' Only the LinkTypeUser field type hides the group-with-no-user menu entry; for other
        ' types the menu visibility stays unchanged.
        Select Case meFieldType
            Case FieldDef.FieldType.LinkTypeUser
                mnuGroupNoUser.Visible = False
        End Select
    End Sub

#Region "Public properties"
    Public Overrides Property Values As ZalvaRen.Cimera.Common.Strings
        Get
            '  Return the value(s) of the Query control as a ZalvaRen.Cimera.Common.Strings object

            Dim lzColl As New ZalvaRen.Cimera.Common.Strings
            Dim lzItem As ListBoxItem

            ' A new Strings collection is built on every read, so callers get a snapshot rather
            ' than the live list.
            For Each lzItem In ListBox.Items
                lzColl.Add(lzItem.Value)
            Next

            Return lzColl
        End Get
        Set(ByVal value As ZalvaRen.Cimera.Common.Strings)
            ' We've been sent a list of values from which to populate the list.
            ' These values are actually the IDs

            Dim lstrEach As String

            ' Each incoming ID goes through AddItemToList, so duplicates in the input are dropped
            ' with a message box and NotifyValueChange fires once per added item.
            ListBox.Items.Clear()

            For Each lstrEach In value
                Me.AddItemToList(lstrEach)
            Next
        End Set
    End Property
#End Region

#Region "Public Methods"

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Exposes the inner ListBox1 in the designer's property grid under "Sub Controls".
    ''' </summary>
    <System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property ListBox() As System.Windows.Forms.ListBox
        Get
            Return Me.ListBox1
        End Get
    End Property
#End Region

#Region "Event handlers"
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when nothing is selected, so Remove is enabled only while an
            ' item is selected.
            cmdRemove.Enabled = ListBox.SelectedIndex >= 0
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            Select Case meFieldType
                Case FieldDef.FieldType.GROUP
                    SelectGroups()

                Case FieldDef.FieldType.USER
                    SelectUsers()

                Case Else
                    ' Other field types get a context menu instead of a picker, opened 5 pixels
                    ' right of and below the button's top-left corner.
                    AddButtonContextMenu.Show(cmdAdd, New Point(5, 5))

            End Select


        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub SelectGroups()

        Dim lzSel As Common.GroupCollection = Nothing
        Dim lzOne As Common.Group

        ' The DisplayModal overload is picked by the type of lzSel, so this shows the group
        ' picker, and the selection is read only when the dialog returns OK.
        If Form_Admin_GroupUser.DisplayModal(True, lzSel) = Windows.Forms.DialogResult.OK Then
            For Each lzOne In lzSel
                Me.AddItemToList(lzOne.ObjectID)
            Next
        End If
    End Sub

    Private Sub SelectUsers()

        Dim lzSel As Common.UserCollection = Nothing
        Dim lzOne As Common.User

        If Form_Admin_GroupUser.DisplayModal(True, lzSel) = Windows.Forms.DialogResult.OK Then
            For Each lzOne In lzSel
                Me.AddItemToList(lzOne.ObjectID)
            Next
        End If
    End Sub


    Private Sub mnuGroupAnyUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGroupAnyUser.Click
        Try
            Dim lzSelected As Common.GroupCollection = Nothing
            Dim lzGroup As Common.Group

            If Form_Admin_GroupUser.DisplayModal(True, lzSelected) = Windows.Forms.DialogResult.OK Then
                For Each lzGroup In lzSelected
                    ' Stores the group ID followed by the literal "/USR:%", for example "G1/USR:%"
                    ' for a group with ID G1.
                    Me.AddItemToList(lzGroup.ObjectID & "/USR:%")
                Next
            End If
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuGroupNoUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGroupNoUser.Click
        Try
            Dim lzSelected As Common.GroupCollection = Nothing
            Dim lzGroup As Common.Group

            If Form_Admin_GroupUser.DisplayModal(True, lzSelected) = Windows.Forms.DialogResult.OK Then
                For Each lzGroup In lzSelected
                    ' Stores the group ID with a trailing "/" and nothing after it, for example
                    ' "G1/".
                    Me.AddItemToList(lzGroup.ObjectID & "/")
                Next
            End If
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuUserAnyGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUserAnyGroup.Click
        Try
            Dim lzSelected As Common.UserCollection = Nothing
            Dim lzUser As Common.User

            If Form_Admin_GroupUser.DisplayModal(True, lzSelected) = Windows.Forms.DialogResult.OK Then
                For Each lzUser In lzSelected
                    ' Puts the literal "GRP:%/" before the user ID, for example "GRP:%/U7".
                    Me.AddItemToList("GRP:%/" & lzUser.ObjectID)
                Next
            End If
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuAddGroupUserByGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddGroupUserByGroup.Click
        Try
            Dim lzGroups As Common.Group = Nothing
            Dim lzUsers As Common.UserCollection = Nothing
            Dim lzUser As Common.User

            ' This overload returns one group and a collection of users, giving one "group/user"
            ' entry per chosen user, all sharing the same group.
            If Form_Admin_GroupUser.DisplayModal(True, lzGroups, lzUsers) = Windows.Forms.DialogResult.OK Then
                For Each lzUser In lzUsers
                    Me.AddItemToList(lzGroups.ObjectID & "/" & lzUser.ObjectID)
                Next
            End If
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuAddGroupUserByUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddGroupUserByUser.Click
        Try
            Dim lzGroup As Common.Group = Nothing
            Dim lzUser As Common.User = Nothing

            ' The UserGroup mode returns a single group and a single user, so exactly one
            ' "group/user" entry is added.
            If Form_Admin_GroupUser.DisplayModal(Form_Admin_GroupUser.Mode.UserGroup, True, lzGroup, lzUser) = Windows.Forms.DialogResult.OK Then
                Me.AddItemToList(lzGroup.ObjectID & "/" & lzUser.ObjectID)
            End If
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub AddItemToList(ByVal rstrValue As String)

        ' The duplicate check compares the exact string against the current values, so "G1/" and
        ' "G1/USR:%" count as different entries.
        If Me.Values.Contains(rstrValue) Then
            MsgBox("Ignoring selected item as it is already in the list")
        Else
            ' The caption comes from the session cache's ToString for the ID, while the ID itself
            ' is kept as the item's Value.
            ListBox.Items.Add(New ListBoxItem(CimeraGlobal.gzSession.Cache.ToString(rstrValue), rstrValue))
            NotifyValueChange(Me.Values.ToString)
        End If

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Try
            ' If no item is selected, SelectedItem is Nothing; the change is still reported
            ' afterwards.
            ListBox.Items.Remove(ListBox.SelectedItem)
            NotifyValueChange(Me.Values.ToString)
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Pairs the display caption with the stored ID; ToString returns Text because the ListBox
    ''' shows each item's ToString.
    ''' </summary>
    Private Class ListBoxItem
        Public Text As String
        Public Value As String

        Public Sub New(ByVal rstrText As String, ByVal rstrValue As String)
            Me.Text = rstrText
            Me.Value = rstrValue
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Class
