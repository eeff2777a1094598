' Shows a non-modal window that lists the queries the current user can manage and keeps that list
' current. Display builds the form, runs Initialize and shows it. Initialize creates the list
' view, hands it to QueryListControl, loads it and registers the form for object updates. Every
' reload, whether from QueryListControl's RebuildList event or from toggling the show-all
' checkbox, goes through GetManageableQueries, which reads the checkbox to choose the owners.
' Update notifications for publishable items go straight to the list view.
Imports Infragistics.Win.Misc
Imports ZalvaRen.Cimera.Common

Public Class Form_Queries
    Implements IUpdateHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Function Display() As Form_Queries
        Dim lfrmMonitoringLists As Form_Queries = New Form_Queries

        lfrmMonitoringLists.Initialize()
        lfrmMonitoringLists.Show()

        Return lfrmMonitoringLists
    End Function

    Private Sub Initialize()
        LoadLocationAndSize()

        ' The list view is created here, not taken from the designer, so it must exist before
        ' QueryListControl.Initialise and LoadQueryList use it.
        lvwQueries = New QueryListView
        Me.lvwQueries.ContextMenuStrip = New UserQueryContextMenu
        lvwQueries.MultiSelect = True

        QueryListControl.Initialise(lvwQueries, True)

        ' Only administrators can see the show-all checkbox, which GetManageableQueries reads
        ' during the load below.
        Me.chkShowAllQueries.Visible = CimeraGlobal.gzSession.User.IsAdministrator

        LoadQueryList()

        CimeraGlobal.gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub LoadQueryList()
        lvwQueries.Load(GetManageableQueries)
    End Sub

    Private Sub cmdRefresh_Click() Handles QueryListControl.RebuildList
        LoadQueryList()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try

            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        If rstrObjID.IsCimeraObjectType(CimeraObjectType.PublishableItem) Then
            lvwQueries.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If
    End Sub

    Public Function GetManageableQueries() As PublishableItemCollection
        Dim lzOwnerList As KeyList = Nothing
        Dim llngResult As Integer

        ' When checked, an empty owner list is passed. Otherwise the owners are the groups the
        ' user can publish to plus the user's own ID.
        If chkShowAllQueries.Checked Then
            lzOwnerList = New KeyList
        Else
            lzOwnerList = CimeraGlobal.gzSession.GetGroupsICanPublishTo.KeyList
            lzOwnerList.Add(CimeraGlobal.gzSession.User.ObjectID)
        End If

        Dim lzQueries As PublishableItemCollection = Nothing
        Dim lzError As ErrorInfo = New ErrorInfo

        llngResult = CimeraGlobal.gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, lzOwnerList, lzQueries, lzError)

        ' Any positive result shows the error, but only results above 4 discard the output. A
        ' result of 3 shows the error and still returns whatever lzQueries holds.
        If llngResult > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If

        If llngResult > 4 Then
            Return New PublishableItemCollection
        Else
            Return lzQueries
        End If
    End Function

    ''' <summary>
    ''' The queries the current user owns, which the query editors check a new name against. Errors
    ''' are shown as in GetManageableQueries.
    ''' </summary>
    Public Shared Function GetPrivateQueries() As PublishableItemCollection
        ' Only the user's own ID is an owner here, so the groups the user can publish to are left
        ' out.
        Dim lzOwnerList As New KeyList
        Dim lzQueries As PublishableItemCollection = Nothing
        Dim lzError As New ErrorInfo

        lzOwnerList.Add(CimeraGlobal.gzSession.User.ObjectID)
        Dim llngResult As Integer = CimeraGlobal.gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Query, lzOwnerList, lzQueries, lzError)
        If llngResult > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If
        ' Unlike GetManageableQueries, a Nothing collection is also replaced with an empty one, so
        ' callers always get a collection to check names against.
        If llngResult > 4 OrElse lzQueries Is Nothing Then Return New PublishableItemCollection
        Return lzQueries
    End Function

    Private Sub chkShowAllQueries_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAllQueries.CheckedChanged
        Try

            LoadQueryList()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
