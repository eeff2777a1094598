Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_Panel
    Private mblnReadOnly As Boolean
    Private mblnInternalChange_NoEvent As Boolean = False

    Private mintPanelMainHeight As Integer = 0


    Public Sub SetHeaderText(ByVal rstrHeaderText As String)
        Me.lblHeader.Text = rstrHeaderText

    End Sub
    Private Sub cmdMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMore.Click
        Try
            ' Before any Less click no height is stored, and the body is left as it is.
            If mintPanelMainHeight > 0 Then
                Me.pnlMain.Height = mintPanelMainHeight
            End If

        Catch objException As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(objException))
        End Try
    End Sub

    Private Sub cmdLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLess.Click
        Try
            ' When the body is already collapsed, the stored height is kept.
            If Me.pnlMain.Height > 0 Then
                mintPanelMainHeight = Me.pnlMain.Height
            End If
            Me.pnlMain.Height = 0

        Catch objException As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(objException))
        End Try
    End Sub

End Class
