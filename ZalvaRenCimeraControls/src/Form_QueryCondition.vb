' Runs a modal dialog that adds or edits a single query condition through the ConditionBuilder
' control. DisplayModal creates the form in a Using block. Initialise sets the title and seeds the
' builder with either the existing condition or Nothing. Only an OK result overwrites the caller's
' ByRef condition, so cancelling leaves it unchanged. The OK button is enabled and disabled by the
' builder's complete and incomplete events.
Imports ZalvaRen.Cimera.Common

Public Class Form_QueryCondition
    Inherits CimeraForm

    Dim mzQueryCondition As QueryCondition

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Function DisplayModal(
        ByVal rstrTypeObjID As String,
        ByRef rzAvailableItems As ConditionItemCollection,
        ByRef rzQueryCondition As QueryCondition) As DialogResult

        Using llfrmQueryCondition As New Form_QueryCondition

            ' Load the dialog fields
            llfrmQueryCondition.Initialise(rstrTypeObjID, rzAvailableItems, rzQueryCondition)

            ' Show dialog and return
            DisplayModal = llfrmQueryCondition.ShowDialog

            If DisplayModal = DialogResult.OK Then
                ' The field is read before End Using disposes the form; cmdOK_Click set it from
                ' the builder.
                rzQueryCondition = llfrmQueryCondition.mzQueryCondition
            End If

        End Using
    End Function

    Public Sub Initialise(ByVal rstrTypeObjID As String, ByRef rzAvailableItems As ConditionItemCollection,
    ByRef rzQueryCondition As QueryCondition)

        If rzQueryCondition Is Nothing Then
            Me.Text = "Add Condition"
            ConditionBuilder.Initialise(rstrTypeObjID, rzAvailableItems, Nothing)
        Else
            Text = "Edit Condition"
            ConditionBuilder.Initialise(rstrTypeObjID, rzAvailableItems, rzQueryCondition)
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try

            mzQueryCondition = ConditionBuilder.GetCondition

        Catch lzEx As QueryFieldException

            MsgBox(lzEx.Message, MsgBoxStyle.Critical, "Invalid value")
            ' Clearing DialogResult keeps the dialog open so the value can be corrected, and
            ' mzQueryCondition is not overwritten.
            Me.DialogResult = Windows.Forms.DialogResult.None

        End Try
    End Sub

    Private Sub ConditionBuilder_ConditionComplete() Handles ConditionBuilder.ConditionComplete
        Me.cmdOK.Enabled = True
    End Sub

    Private Sub ConditionBuilder_ConditionIncomplete() Handles ConditionBuilder.ConditionIncomplete
        Me.cmdOK.Enabled = False
    End Sub

    Private Sub ConditionBuilder_SizeChanged(sender As Object, e As EventArgs) Handles ConditionBuilder.SizeChanged
        Try

            ' The new height is the frame height plus the builder and the button panel. For
            ' example, a 300 window with a 270 client area, a 200 builder and 40 of buttons gives
            ' 30 + 200 + 40 = 270.
            Me.Height = Me.Size.Height - Me.ClientSize.Height + ConditionBuilder.Height + pnlButtons.Height

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
