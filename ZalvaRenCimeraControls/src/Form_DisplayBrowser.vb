''' <summary>
''' Shows caller-supplied HTML in a browser control on a new form. Display creates the form, runs
''' Initialize to restore its location and size, load the HTML and set the caption, then shows it
''' and returns the instance.
''' </summary>
Public Class Form_DisplayBrowser

    Public Shared Function Display(ByVal rstrHTML As String, ByVal rstrFormTitle As String) As Form_DisplayBrowser

        Dim objNewForm As New Form_DisplayBrowser

        With objNewForm

            .Initialize(rstrHTML, rstrFormTitle)
            ' Show is non-modal, so Display returns while the form stays open.
            .Show()

        End With

        Return objNewForm

    End Function

    Private Sub Initialize(ByVal rstrHTML As String, ByVal rstrFormTitle As String)

        LoadLocationAndSize()

        ucWebBrowser_HelpText_Top.DisplayHTML(rstrHTML, "", False)
        ucWebBrowser_HelpText_Top.Focus()

        ' VB treats Nothing as equal to "", so a missing or empty title falls back to "Cimera".
        If rstrFormTitle = "" Then
            Me.Text = "Cimera"
        Else
            Me.Text = rstrFormTitle
        End If

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ' Errors raised while closing go to the error form instead of escaping the click
            ' handler.
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
