' Shows a modal dialog in which the user picks item types through an embedded selection user
' control. Callers use the shared DisplayModal, which builds the form, calls Initialise to dock
' the control, set the title and header and register the form in the global update-handler list,
' then shows it. The control's selection is copied to the caller only when the dialog ends with
' OK, before the Using block disposes the form.
Imports ZalvaRen.Cimera.Common
Imports System.Windows.Forms

Partial Public Class Form_Admin_SelectTYPList
    Implements IUpdateHandler

#Region "Internal Class Variables"
    Private mzItemTypeIDsToExclude As ZalvaRen.Cimera.Common.Strings
    ''' <summary>
    ''' Created with the form but only added to pnlMain and configured in Initialise, so Initialise
    ''' must run before showing the form or calling GetSelectedItemTypes.
    ''' </summary>
    Private muc_admin_SelectTYP1 As usercontrol_admin_SelectTYP = New usercontrol_admin_SelectTYP
#End Region

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent()call

    End Sub

#End Region

    Public Shared Function DisplayModal(rzItemTypeIDsSelected As KeyList,
                                        reItemTypeCategory As ItemTypes.ItemTypeCategoryFlags,
                                        rblnSelectedOrderImportant As Boolean,
                                        rstrTitleBarText As String,
                                        rstrHeaderText As String,
                                        ByRef rzSelectedItemTypes As ItemTypeCollection) As DialogResult

        Using Form_Admin_SelectTYP As New Form_Admin_SelectTYPList
            Form_Admin_SelectTYP.Initialise(rzItemTypeIDsSelected, reItemTypeCategory, rblnSelectedOrderImportant, rstrTitleBarText, rstrHeaderText)
            Dim serDialogReturn As DialogResult = Form_Admin_SelectTYP.ShowDialog()

            If serDialogReturn = DialogResult.OK Then
                ' Read while the form still exists; on any result other than OK the caller's
                ' rzSelectedItemTypes keeps its passed-in value.
                rzSelectedItemTypes = Form_Admin_SelectTYP.GetSelectedItemTypes
            End If

            Return serDialogReturn
        End Using


    End Function

    Private Sub Initialise(rzItemTypeIDsSelected As KeyList,
                           reItemTypeCategory As ItemTypes.ItemTypeCategoryFlags,
                           rblnSelectedOrderImportant As Boolean,
                           rstrTitleBarText As String,
                           rstrHeaderText As String)
        LoadLocationAndSize()
        pnlMain.Controls.Add(muc_admin_SelectTYP1)
        muc_admin_SelectTYP1.Dock = DockStyle.Fill
        muc_admin_SelectTYP1.Initialise(rzItemTypeIDsSelected, reItemTypeCategory, Nothing, rblnSelectedOrderImportant, False)
        Text = rstrTitleBarText

        ' Nothing also compares equal to "" here; the label is then collapsed to zero height
        ' rather than leaving blank space.
        If rstrHeaderText = "" Then
            lblHeaderText.Height = 0
        Else
            lblHeaderText.Text = rstrHeaderText
        End If

        Dim ContextMenu1 As New ZalvaRen.Cimera.Controls.ContextMenu_Listview_ItemTypes

        ContextMenu1.DefaultItem = -1

        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

    Public Function GetSelectedItemTypes() As ItemTypeCollection
        Return muc_admin_SelectTYP1.GetSelectedItemTypes()
    End Function

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            ' Closing a dialog shown with ShowDialog without setting DialogResult makes ShowDialog
            ' return Cancel.
            Me.Close()
        Catch exExceptionVariable As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(exExceptionVariable))
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        Try

            ' Setting DialogResult on a modal form closes it, so ShowDialog in DisplayModal
            ' returns OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch exExceptionVariable As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(exExceptionVariable))
        End Try
    End Sub


    ''' <summary>
    ''' Lets the form sit in gzUpdateHandlers; notifications leave the dialog unchanged.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub
End Class
