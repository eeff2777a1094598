' Lets the user pick one or more groups and one or more roles from the session cache and hands
' their object IDs back to the caller. DisplayModal creates the form, calls Initialise to fill
' both multi-select list views, then shows it modally. Each selection change re-runs
' SetOKButtonStatus, so OK is enabled only while both lists have a selection. Clicking OK copies
' the IDs of the selected items into the two fields and sets the dialog result, which closes the
' dialog. DisplayModal then copies those fields into its ByRef arguments.
Imports System.Windows.Forms
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Shows setup of Group Membership. The user has to 
''' decide what to select, e.g. select a user group in the first column but then a group of roles in the
''' second list which together give certain permissions.
''' </summary>

Public Class Form_Admin_GroupMembership

#Region "Members"
    '------------------------------------------------------------------------------
    '   Name:   
    '       Members
    '
    '------------------------------------------------------------------------------
    Private mzSelectedGroups As Strings

    ''' <summary>
    ''' Object IDs of the chosen roles. This field and the groups field stay Nothing until
    ''' cmdOK_Click fills them.
    ''' </summary>
    Private mzSelectedRoles As Strings

#End Region

#Region "Initialise"
    '------------------------------------------------------------------------------
    '   Name:   
    '       DisplayModal
    '
    ' Purpose: Show dialog box for selecting groups and roles.
    '
    '------------------------------------------------------------------------------
    Public Shared Function DisplayModal(ByRef rzSelectedGroups As Strings, ByRef rzSelectedRoles As Strings) As DialogResult

        ' The Using block disposes the form only after its fields have been read, so the chosen
        ' IDs are still returned to the caller.
        Using ofrmInstance As New Form_Admin_GroupMembership

            ofrmInstance.Initialise()
            Dim eResult As DialogResult = ofrmInstance.ShowDialog()

            ' Return the groups and roles chosen

            If eResult = Windows.Forms.DialogResult.OK Then
                ' On Cancel or when the form is closed, the caller's variables are left untouched
                ' and keep whatever they held before the call.
                rzSelectedGroups = ofrmInstance.mzSelectedGroups
                rzSelectedRoles = ofrmInstance.mzSelectedRoles
            End If

            Return eResult

        End Using

    End Function

    '------------------------------------------------------------------------------
    '   Name:   
    '       Initialise
    '
    ' Purpose: Load this forms data.
    '
    '------------------------------------------------------------------------------
    Private Sub Initialise()

        Dim zGroups As GroupCollection
        Dim ozGroup As Group
        Dim zRoles As RoleCollection

        Me.LoadLocationAndSize()

        ' Set the list views for local data here

        zGroups = New GroupCollection

        ' Every cached group is added to a new collection, and that collection is what the list
        ' view loads.
        For Each ozGroup In gzSession.Cache.Groups
            zGroups.Add(ozGroup)
        Next

        lvwGroups.Load(zGroups)
        lvwGroups.MultiSelect = True
        Me.SetOKButtonStatus()

        zRoles = New RoleCollection

        For Each ozRole As Role In gzSession.Cache.Roles
            zRoles.Add(ozRole)
        Next

        lvwRoles.Load(zRoles)
        lvwRoles.MultiSelect = True
        ' This call runs again once the roles are loaded. The earlier call ran while the roles
        ' list was still empty, so this one reflects both lists.
        Me.SetOKButtonStatus()

    End Sub

#End Region

#Region "Events"

    Private Sub lvwGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwGroups.SelectedIndexChanged
        '------------------------------------------------------------------------------
        '   Name:   
        '       lvwGroups_SelectedIndexChanged
        '
        ' Entry:
        '   sender
        '   e
        '
        '------------------------------------------------------------------------------
        Try
            Me.SetOKButtonStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub lvwRoles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRoles.SelectedIndexChanged
        '------------------------------------------------------------------------------
        '   Name:   
        '       lvwRoles_SelectedIndexChanged
        '
        ' Entry:
        '   sender
        '   e
        '
        '------------------------------------------------------------------------------
        Try
            Me.SetOKButtonStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Public Sub SetOKButtonStatus()
        '------------------------------------------------------------------------------
        '   Name:   
        '       SetOKButtonStatus
        '
        '------------------------------------------------------------------------------
        If lvwGroups.SelectedItems.Count = 0 OrElse lvwRoles.SelectedItems.Count = 0 Then
            ' For example, two groups selected with no roles gives a roles count of 0, so OK stays
            ' disabled. OK can never be clicked while either list has no selection.
            cmdOK.Enabled = False
        Else
            cmdOK.Enabled = True
        End If
    End Sub
#End Region

#Region "OK Button Events"

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '------------------------------------------------------------------------------
        '   Name:   
        '       cmdOK_Click
        '
        ' Entry:
        '   sender 
        '   e 
        '
        '------------------------------------------------------------------------------
        Try

            mzSelectedGroups = New Strings
            For Each oItem As ListViewItem In lvwGroups.SelectedItems
                ' CType requires each item's Tag to be a Group. Any other Tag throws, the catch
                ' shows the error, and DialogResult is not set, so the dialog stays open.
                mzSelectedGroups.Add(CType(oItem.Tag, Group).ObjectID)
            Next

            mzSelectedRoles = New Strings
            For Each oItem As ListViewItem In lvwRoles.SelectedItems
                mzSelectedRoles.Add(CType(oItem.Tag, Role).ObjectID)
            Next

            ' Setting DialogResult on a modal form closes it and makes ShowDialog in DisplayModal
            ' return OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

#End Region

End Class
