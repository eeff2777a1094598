Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>Items that I make while in workflow group Ops are found as mine by the owner queries.</summary>
Public Class OwnerTests
    Inherits GuiTest

    ''' <summary>Puts me in workflow group Ops, then makes servers web01 and web02 with their default owner.</summary>
    Private Function OpenMainWithMyServers() As Form_Main
        Dim lzMain As Form_Main = OpenMain()
        Dim lzErr As New ErrorInfo
        ' The group must exist before the membership that names it is saved.
        Assert.Equal(RC_OK, gzSession.CreateGroup(New Group("GRP:OPS", "Ops", "", True, New KeyList, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzPrivs As MemberPrivileges = Nothing
        Assert.Equal(RC_OK, gzSession.GetMemberPrivileges(gzSession.User.ObjectID, lzPrivs, lzErr))
        ' The membership is saved before the servers are made, since they take their default owner
        ' when created.
        lzPrivs.GroupMemberships.Add("GRP:OPS", "ROL:$PUBLISHER")
        Assert.Equal(RC_OK, gzSession.UpdateUser(gzSession.User, lzPrivs, Nothing, lzErr))
        For Each lstrName As String In {"web01", "web02"}
            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, lstrName)
            ' Created straight through the session with no owner set, so each keeps the owner
            ' given by default.
            Assert.Equal(RC_OK, gzSession.CreateCI(lzCI, Nothing, lzErr))
        Next
        Return lzMain
    End Function

    <Fact>
    Public Sub StandardQueryFindsTheItemsIMade()
        Part(Of ToolStripMenuItem)(OpenMainWithMyServers(), "mnuQuery_Owned").PerformClick()
        ' The shown errors are joined into the assert message, so a failure says what went wrong.
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        Assert.Equal("2 rows", Part(Of Object)(Part(Of Object)(Application.OpenForms.OfType(Of Form_Query).Single, "QueryResults"), "lblCount").Text)
    End Sub

    <Fact>
    Public Sub FindUseOfAUserListsTheItemsItMade()
        Dim lzMenu As New ContextMenu_Listview_Users
        ' The menu is shown before its selection is set; then the find-use entry runs on the
        ' logged-on user.
        lzMenu.Show(OpenMainWithMyServers(), Point.Empty)
        lzMenu.SelectedItems = New ArrayList From {gzSession.User}
        lzMenu.Items.OfType(Of MenuItem_FindUse_UsersOwnedOrAssigned).Single.PerformClick()
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' Sums over every list control in the new window, since its items may be split across
        ' several lists.
        Assert.Equal(2, Lists(Application.OpenForms.OfType(Of Form_CIList).Single).Sum(Function(c) Part(Of ListView)(c, "lvwDisplay").Items.Count))
    End Sub

    Private Shared Function Lists(rzIn As Control) As IEnumerable(Of CimeraListControl)
        ' Stops at the first list control on each branch and never looks inside it, so no list is
        ' counted twice.
        Return rzIn.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is CimeraListControl, {CType(c, CimeraListControl)}, Lists(c)))
    End Function
End Class
