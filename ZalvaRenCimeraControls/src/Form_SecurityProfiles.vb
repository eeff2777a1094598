Imports ZalvaRen.Cimera.Common

Public Class Form_SecurityProfiles
    Inherits CimeraForm
    Implements IUpdateHandler

    Friend WithEvents lvwProfiles As SecProfileListView
    Dim mstrAccessListProfileID As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region " Singleton Implementation "
    Public Shared Function Display() As Form_SecurityProfiles
        Dim frmThisForm As Form_SecurityProfiles

        frmThisForm = CimeraGlobal.GetFormIfAlreadyOpen(GetType(Form_SecurityProfiles))
        If frmThisForm Is Nothing Then
            frmThisForm = New Form_SecurityProfiles
            frmThisForm.Initialize()
            frmThisForm.Show()
        Else
            If frmThisForm.WindowState = FormWindowState.Minimized Then
                frmThisForm.Restore()
            End If
            frmThisForm.Activate()
        End If
        Return frmThisForm
    End Function
#End Region

    Private Sub Initialize()
        LoadLocationAndSize()

        'Set splitter to be in middle.
        SecProfileListControl.Height = Me.ClientSize.Height / 2

        lvwProfiles = New SecProfileListView()
        lvwProfiles.ContextMenuStrip = ProfileContextMenu
        lvwProfiles.MultiSelect = True
        SecProfileListControl.Initialise(lvwProfiles, True)
        LoadProfileList()

        ' Registering here makes the session's update notifications reach UpdateHandler below, so
        ' the lists follow changes made elsewhere.
        CimeraGlobal.gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub LoadProfileList()
        Dim intStatus As Integer
        Dim rzError As ErrorInfo = New ErrorInfo()
        Dim rzProfiles As ResourceAccessProfileCollection = Nothing

        intStatus = CimeraGlobal.gzSession.GetSecurityProfiles(rzProfiles, rzError)
        ' A status above RC_OK shows the error, but the list is still loaded
        ' unless the status is also above RC_WARNING.
        If intStatus > RC_OK Then
            Form_ErrorDisplay.Display(rzError)
            If intStatus > RC_WARNING Then
                Exit Sub
            End If
        End If

        ' The list is loaded when the status is RC_OK or below, or above RC_OK but not above
        ' RC_WARNING.
        lvwProfiles.Load(rzProfiles)
    End Sub

    Private Sub cmdRefresh_Click() Handles SecProfileListControl.RebuildList
        LoadProfileList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
            MyBase.Dispose()
        Catch exc As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(exc))
        End Try
    End Sub

    Private Sub lvwProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwProfiles.SelectedIndexChanged
        Try
            ' With more than one profile selected, no case matches and the access list keeps
            ' whatever it last showed.
            Select Case lvwProfiles.SelectedItems.Count
                Case 0
                    lvwAccessList.Items.Clear()
                Case 1
                    ' Each profile row carries its ResourceAccessProfile in Tag, which is what the
                    ' access list loads from.
                    Dim zProfile As ResourceAccessProfile = lvwProfiles.SelectedItems(0).Tag
                    lvwAccessList.Load(zProfile)
                    ' Remembered so UpdateHandler can tell whether an updated profile is the one
                    ' currently shown below.
                    mstrAccessListProfileID = zProfile.ObjectID
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only object IDs with the "PRO:" prefix are handled; every other notification is ignored
        ' by this form.
        If rstrObjID.StartsWith("PRO:") Then
            lvwProfiles.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
            ' Every action on a profile goes to the list view, but the access list is reloaded
            ' only for an update to the profile it is showing.
            If reAction = ObjectAction.Update AndAlso mstrAccessListProfileID = rstrObjID Then
                Dim zProfile As ResourceAccessProfile = rzAffectedObject
                lvwAccessList.Load(zProfile)
            End If
        End If
    End Sub
End Class
