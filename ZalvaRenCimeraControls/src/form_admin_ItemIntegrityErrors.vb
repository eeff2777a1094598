Imports ZalvaRen.Cimera.Common

Public Class form_admin_ItemIntegrityErrors
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " Properties "

    Private WithEvents ErrorsListview As listview_admin_ItemIntegrityErrors

#End Region

#Region " Methods "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Shows the form modelessly and returns at once, so the caller gets a live window that
    ''' keeps receiving updates.
    ''' </summary>
    Public Shared Function Display(ByVal rzErrors As ItemIntegrityErrorsCollection) As form_admin_ItemIntegrityErrors

        Dim rzForm As New form_admin_ItemIntegrityErrors
        rzForm.Initialize(rzErrors)

        rzForm.Show()

        Return (rzForm)

    End Function

    ''' <summary>
    ''' The list view is created before the form registers with gzUpdateHandlers, so no update
    ''' arrives while ErrorsListview is still Nothing.
    ''' </summary>
    Public Sub Initialize(ByVal rzErrors As ItemIntegrityErrorsCollection)

        ' load the details of the window from last known state
        LoadLocationAndSize()

        ' create errors listview
        ErrorsListview = New listview_admin_ItemIntegrityErrors()
        ErrorsListview.ContextMenuStrip = New ObjectSpecContextMenu
        ErrorsListview.MultiSelect = True

        ' add to the list control
        ErrorsListControl.Initialise(ErrorsListview, False)

        ' load the listview with items
        ErrorsListview.Load(rzErrors)

        ' register for object updates
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try

            Me.Close()

        Catch ex As Exception

            ' Close failures go to the error window instead of escaping the click handler.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    ''' <summary>
    ''' Implements IUpdateHandler.UpdateHandler
    ''' Pass any updates on to the list view
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' ErrorsListview is only set in Initialize, so this fails on a form that was never
        ' initialized.
        ErrorsListview.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
    End Sub

#End Region

End Class
