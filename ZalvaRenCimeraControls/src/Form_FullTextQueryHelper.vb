' Shows a modal dialog that hosts an advanced query control, seeds it with previously saved
' values, and on an OK result hands back both the query string the control built and its new
' serialized state through the ByRef arguments. The search button starts disabled and is then
' switched on and off only by the control's QueryComplete and QueryIncomplete events.
#Region " Imports... "
Imports ZalvaRen.Cimera.Common
#End Region
#Region " Form_FullTextQueryHelper "
Public Class Form_FullTextQueryHelper
    Inherits CimeraForm
#Region " Form_FullTextQueryHelper Displaying "
    Public Shared Function DisplayModal(ByRef rstrQueryString As String, ByRef rzPersistentValues As SerializedData) As Windows.Forms.DialogResult
        Using frmFullTextQueryHelper As New Form_FullTextQueryHelper
            Call frmFullTextQueryHelper.Initialise(rzPersistentValues)
            DisplayModal = frmFullTextQueryHelper.ShowDialog
            ' On any result other than OK, both ByRef arguments keep the values the caller passed
            ' in.
            If DisplayModal = Windows.Forms.DialogResult.OK Then
                rstrQueryString = frmFullTextQueryHelper.AdvancedQueryControl.GetQueryString()
                rzPersistentValues = frmFullTextQueryHelper.AdvancedQueryControl.GetSerializedValues
            End If
        End Using
    End Function
#End Region
#Region " Form_FullTextQueryHelper Initialisation "
    Private Sub Initialise(ByRef rzPersistentValues As SerializedData)
        'First simply reload the form's position since we're not using Cimera.CimeraForm InitialForm Handlers for this form... 
        Call LoadLocationAndSize()
        ' Stays disabled until the control raises QueryComplete.
        Me.cmdSearch.Enabled = False
        Call Me.AdvancedQueryControl.Initialise(rzPersistentValues)
        Me.AdvancedQueryControl.txtAllWords.Select()
    End Sub
#End Region
#Region " AdvancedQueryControl Events Handlers... "
    Private Sub AdvancedQueryControl_QueryComplete() Handles AdvancedQueryControl.QueryComplete
        Me.cmdSearch.Enabled = True
    End Sub
    Private Sub AdvancedQueryControl_QueryIncomplete() Handles AdvancedQueryControl.QueryIncomplete
        Me.cmdSearch.Enabled = False
    End Sub
#End Region
    Private Sub AdvancedQueryControl_Load(sender As Object, e As EventArgs) Handles AdvancedQueryControl.Load

    End Sub
End Class
#End Region
