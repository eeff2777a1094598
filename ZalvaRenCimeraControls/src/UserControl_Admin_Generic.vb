' Lays out an admin panel with an optional header whose height the caller sets, a list control
' filled from the given list view and an optional footer that hosts a supplied control. Empty
' header text collapses the header to zero height. A Nothing footer control collapses the footer
' and hides the splitter.
Partial Public Class UserControl_Admin_Generic

    Public Sub Initialize(ByVal rlvwCimeraListView As CimeraListView, ByVal rstrHeaderText As String, rintHeaderTextHeight As Integer, ByVal rzUserControl As UserControl)
        If rstrHeaderText <> "" Then
            txtHeader.Text = rstrHeaderText
            pnlHeader.Height = rintHeaderTextHeight
        Else
            pnlHeader.Height = 0
        End If

        'Populate Lower ListControl.
        ListControl1.Initialise(rlvwCimeraListView, False)

        If Not rzUserControl Is Nothing Then
            pnlFooter.Controls.Add(rzUserControl)
            rzUserControl.Dock = DockStyle.Fill
        Else
            pnlFooter.Height = 0
            Splitter1.Visible = False
        End If

    End Sub

End Class
