' Shows two read-only role views of one group side by side. The left pane lists the groups and
' users that hold a role on the group, and the right pane lists what the group holds a role on.
' Initialize() docks both child controls and sets their modes, so it must run before Populate.
' Initialize(groupID) calls the two in that order. Change notifications about users, groups or
' roles are passed on to both children.
Imports System.ComponentModel

Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_Group_Summary
    Implements IUpdateHandler

    Private mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup As UserControl_Admin_MemberGroupRole = New UserControl_Admin_MemberGroupRole
    Private mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn As UserControl_Admin_MemberGroupRole = New UserControl_Admin_MemberGroupRole
    Private mstrGroupID As String

#Region "Initialize"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Initialize(ByVal rstrGroupID As String)
        Initialize()
        Populate(rstrGroupID)
    End Sub

    Public Sub Initialize()
        pnlLeft.Controls.Add(mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup)
        mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup.Dock = DockStyle.Fill
        pnlRight.Controls.Add(mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn)
        mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn.Dock = DockStyle.Fill

        mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn.Initialise(UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsThisMemberHasARoleOn_ReadOnly, UserControl_Admin_MemberGroupRole.eMemberType.Group)
        mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup.Initialise(UserControl_Admin_MemberGroupRole.Mode.ShowTheGroupsAndUsersThatHaveARoleThisGroup_ReadOnly, UserControl_Admin_MemberGroupRole.eMemberType.Group)

        ' Splits the control evenly between the two panes, so a 900-pixel-wide control gets a
        ' 450-pixel left pane.
        pnlLeft.Width = CInt(Me.Width / 2)

    End Sub

    Public Sub Populate(ByVal rstrGroupID As String)
        mstrGroupID = rstrGroupID

        mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn.Populate(rstrGroupID)
        mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup.Populate(rstrGroupID)

        ' Recomputed here because the control's width may have changed since Initialize set it.
        pnlLeft.Width = CInt(Me.Width / 2)
    End Sub

#End Region

#Region "UpdateHandler"

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Check whether the affected object was User, Group, or Role, in which case we refresh invariably.
        If CacheBase.IsUser(rstrObjID) OrElse CacheBase.IsGroup(rstrObjID) OrElse CacheBase.IsRole(rstrObjID) Then
            mUserControl_Admin_MemberGroupRole_WhatDoesThisGroupHaveRoleOn.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
            mUserControl_Admin_MemberGroupRole_WhatHasaRoleOnThisGroup.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If

    End Sub

#End Region

End Class
