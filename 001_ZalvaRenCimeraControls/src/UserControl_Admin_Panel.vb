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
            ' Before any Less click the stored height is 0, so More then collapses the body
            ' instead of restoring it.
            Me.pnlMain.Height = mintPanelMainHeight

        Catch objException As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(objException))
        End Try
    End Sub

    Private Sub cmdLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLess.Click
        Try
            ' Clicking this twice in a row stores 0, so a later More leaves the body collapsed.
            mintPanelMainHeight = Me.pnlMain.Height
            Me.pnlMain.Height = 0

        Catch objException As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(objException))
        End Try
    End Sub

End Class
