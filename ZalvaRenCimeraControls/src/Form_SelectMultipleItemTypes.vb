' Shows a modal dialog where the user picks several item types, and returns the chosen keys only
' when the user confirms. DisplayModal creates the form, calls Initialise before ShowDialog, and
' reads GetSelectedItemTypes before the Using block disposes the form. While the dialog is open,
' the form is registered in the global update handler list. It forwards each object change
' notification to its embedded ItemTypeSelector.
Imports ZalvaRen.Cimera.Common

Public Class Form_SelectMultipleItemTypes
    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' rSelectedItemTypes serves as both the initial selection and the ByRef result, and it is
    ''' overwritten only when the dialog returns OK, so after Cancel the caller keeps its original
    ''' list.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rItemTypeCategory As ItemTypes.ItemTypeCategoryFlags, ByVal rItemTypesToExclude As KeyList, ByVal rSelectedOrderImportant As Boolean, ByVal rTitleBarText As String, ByVal rHeaderText As String, ByRef rSelectedItemTypes As KeyList) As DialogResult
        Using zForm As Form_SelectMultipleItemTypes = New Form_SelectMultipleItemTypes()
            zForm.Initialise(rSelectedItemTypes, rItemTypesToExclude, rItemTypeCategory, rSelectedOrderImportant, rTitleBarText, rHeaderText)
            Dim DialogResult As DialogResult = zForm.ShowDialog()
            If DialogResult = Windows.Forms.DialogResult.OK Then
                ' Read here, inside the Using block, because the form and its selector are
                ' disposed when the block ends.
                rSelectedItemTypes = zForm.GetSelectedItemTypes
            End If
            Return DialogResult
        End Using
    End Function

    Private Sub Initialise(ByVal rItemTypeIDsSelected As KeyList, ByVal rItemTypesToExclude As KeyList, ByVal rItemTypeCategory As ItemTypes.ItemTypeCategoryFlags, ByVal rSelectedOrderImportant As Boolean, ByVal rTitleBarText As String, ByVal rHeaderText As String)
        LoadLocationAndSize()
        Me.ItemTypeSelector.Initialise(rItemTypeIDsSelected, rItemTypeCategory, rItemTypesToExclude, rSelectedOrderImportant, False)
        Me.Text = rTitleBarText
        ' An empty header collapses the label to zero height instead of leaving a blank band above
        ' the selector.
        If rHeaderText = "" Then
            lblHeaderText.Height = 0
        Else
            lblHeaderText.Text = rHeaderText
        End If
        Dim oContextMenu As ContextMenu_Listview_ItemTypes = New ContextMenu_Listview_ItemTypes
        oContextMenu.DefaultItem = -1
        ' Registration lets UpdateHandler receive object change notifications while the dialog is
        ' open.
        gzUpdateHandlers.Add(Me)
    End Sub

    Public Function GetSelectedItemTypes() As KeyList
        Return ItemTypeSelector.GetSelectedItemTypes.KeyList
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()

        Catch excep As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(excep))
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK,
            ' whereas Cancel uses Close, which makes ShowDialog return Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch excep As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(excep))
        End Try
    End Sub

    Public Sub UpdateHandler(ByVal rAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rObjID As String, ByVal rAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Passes each change on so the selector's list can react to objects added, changed or
        ' removed elsewhere.
        ItemTypeSelector.UpdateHandler(rAction, rObjID, rAffectedObject)
    End Sub

End Class
