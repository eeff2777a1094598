' A modal dialog that lets the user pick one field definition from a collection, leaving out any
' whose ID is in an exclusion list. DisplayModal creates the form, calls Initialise to fill the
' uc_FieldDefs list control, shows it, and on OK copies the selected item into the ByRef argument
' before disposing the form. OK starts disabled and is switched by the list control's
' none-selected and one-selected events. Initialise also registers the form in gzUpdateHandlers.
Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_SelectFieldDef
    Implements IUpdateHandler

    Public Shared Function DisplayModal(ByVal rzFieldDefs As FieldDefCollection, _
                                        ByVal rzFieldDefIDsExcluded As KeyList, _
                                        ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                                        ByRef rzSelectedFieldDef As FieldDef) As DialogResult

        Dim nDialogResult As DialogResult
        Dim nReturn As Integer
        Dim zErr As ErrorInfo
        Dim zForm As Form_Admin_SelectFieldDef = Nothing

        Try
            zForm = New Form_Admin_SelectFieldDef

            zErr = New ErrorInfo
            nReturn = zForm.Initialise(rzFieldDefs, rzFieldDefIDsExcluded, reInheritedOrLocal, zErr)
            ' A positive return shows the error, but only codes above 4 abort before the dialog
            ' appears; lower codes still show it.
            If nReturn > 0 Then
                Form_ErrorDisplay.Display(zErr)
                If nReturn > 4 Then
                    Return DialogResult.Abort
                End If
            End If

            nDialogResult = zForm.ShowDialog()
            If nDialogResult = DialogResult.OK Then
                ' On Cancel or Abort the caller's rzSelectedFieldDef is left unchanged.
                rzSelectedFieldDef = zForm.GetSelectedFieldDef
            End If
            Return nDialogResult
        Finally
            ' Finally runs on the Abort return path too, so the form is disposed on every exit.
            If Not zForm Is Nothing Then
                zForm.Dispose()
                zForm = Nothing
            End If
        End Try
    End Function

    Private Function Initialise(ByVal rzFieldDefs As FieldDefCollection, _
                                 ByVal rzFieldDefIDsExcluded As KeyList, _
                                 ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, _
                                 ByVal rzErr As ErrorInfo) As Integer

        Dim zFieldDef As FieldDef

        Call LoadLocationAndSize()
        Me.lblHeaderText.Text = "Select a Field Definition"

        Call Me.uc_FieldDefs.Initialise("",
                                        CimeraCommonFunctions.eItemVersionLink.Item,
                                        Nothing,
                                        reInheritedOrLocal,
                                        True,
                                        False)

        ' Load the Field Definitions

        For Each zFieldDef In rzFieldDefs
            ' A Nothing exclusion list adds every field definition, and OrElse stops Contains from
            ' being called on Nothing.
            If rzFieldDefIDsExcluded Is Nothing OrElse
                rzFieldDefIDsExcluded.Contains(zFieldDef.ID) = False Then
                Call Me.uc_FieldDefs.AddFieldDef(zFieldDef)
            End If
        Next

        ' OK stays disabled until the list raises FieldDefOneSelected.
        Me.cmdOK.Enabled = False

        ' Global updates
        gzUpdateHandlers.Add(Me)

        Return 0
    End Function

    Public Function GetSelectedFieldDef() As FieldDef
        Return Me.uc_FieldDefs.GetSelectedFieldDef
    End Function

    Private Sub uc_FieldDefs_FieldDefNoneSelected() Handles uc_FieldDefs.FieldDefNoneSelected
        Me.cmdOK.Enabled = False

    End Sub

    Private Sub uc_FieldDefs_FieldDefOneSelected() Handles uc_FieldDefs.FieldDefOneSelected
        Me.cmdOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Closing a modal form without setting DialogResult makes ShowDialog return Cancel.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' get on with it
        Me.Close()

    End Sub

    Private Sub FieldDefItem_DoubleClicked() Handles uc_FieldDefs.FieldDefDoubleClick
        ' Setting DialogResult closes the modal form, so a double-click acts like OK but skips the
        ' selection check in cmdOK_Click.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' OK button clicked, make sure something is selected
        If GetSelectedFieldDef() Is Nothing Then
            ' The dialog stays open so the user can pick an item.
            MsgBox("No Field Definition selected")
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    ''' <summary>
    ''' The body is empty, so update notifications sent to this registered form have no effect.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements ZalvaRen.Cimera.Controls.IUpdateHandler.UpdateHandler
    End Sub

End Class
