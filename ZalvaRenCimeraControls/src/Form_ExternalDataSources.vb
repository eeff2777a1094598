' Shows one window that lists external data sources, and brings forward the open one rather than
' creating another. Initialisation connects a new list view to the shared list control and the
' context menu, fills it from the session, and then registers the form for update notifications.
' From then on, rebuild requests from the list control and EXT: update notifications keep the list
' current.
Imports System.Windows.Forms
Imports ZalvaRen.Cimera.Common

Public Class Form_ExternalDataSources
    Inherits CimeraForm
    Implements IUpdateHandler

    Public Shared Function Display() As Form_ExternalDataSources

        ' Checks for an open instance first, so repeated calls bring one window forward instead of
        ' stacking copies.
        Dim zForm As Form_ExternalDataSources = CType(GetFormIfAlreadyOpen(GetType(Form_ExternalDataSources)), Form_ExternalDataSources)

        If zForm Is Nothing Then
            'We didn't find an existing form of this type,
            'so create, initialise and display it as normal.
            zForm = New Form_ExternalDataSources
            With zForm
                .Initialize()
                .Show()
            End With
        Else
            'Did we find an identical form that is already running?
            'If so, then simply display it & activate it ...
            With zForm
                ' Restores a minimised window before activating it, so that it comes back into
                ' view.
                If .WindowState = FormWindowState.Minimized Then .Restore()
                .Activate()
            End With
        End If

        Return zForm

    End Function

    Private Sub Initialize()

        LoadLocationAndSize()

        ' The list view must exist before it is handed to the list control and before it is
        ' loaded, because both later steps use it.
        lvwDataSources = New ExternalDataSourceListView
        lvwDataSources.ContextMenuStrip = EdsContextMenu
        lvwDataSources.MultiSelect = True

        DataSourceListControl.Initialise(lvwDataSources, True)

        LoadDataSourceList()

        ' Registration comes last, so notifications arrive only after the list view exists and has
        ' been filled.
        gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub LoadDataSourceList()

        Dim zDataSourceCollection As Common.ExternalDataSourceCollection = Nothing
        Dim zErrorInfo As New ErrorInfo
        Dim nNumberOfErrors As Integer

        nNumberOfErrors = gzSession.GetExternalDataSources(zDataSourceCollection, zErrorInfo)

        ' Errors are shown whenever any occur. The list is still loaded when there are four or
        ' fewer, so partial results can appear beside the error report. With five or more, the
        ' list view keeps its previous contents.
        If nNumberOfErrors > 0 Then
            Form_ErrorDisplay.Display(zErrorInfo)
        End If

        If nNumberOfErrors <= 4 Then
            lvwDataSources.Load(zDataSourceCollection)
        End If

    End Sub

    Private Sub cmdRefresh_Click() Handles DataSourceListControl.RebuildList

        LoadDataSourceList()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click

        Try
            Close()
            MyBase.Dispose()
        Catch zError As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(zError))
        End Try

    End Sub

    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Only object IDs with the EXT: prefix are passed to the list view. For example, EXT:7 is
        ' forwarded and any other ID is ignored.
        If rstrObjID.StartsWith("EXT:") Then
            lvwDataSources.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If

    End Sub

    Private Sub cmdAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEDS.Click

        Try

            ' An empty ID together with the add mode opens the single-source form for a new entry.
            Call ZalvaRen.Cimera.Controls.Form_ExternalDataSource.Display("", Form_ExternalDataSource.Mode.eAdd)

        Catch ZError As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ZError))
        End Try

    End Sub

End Class
