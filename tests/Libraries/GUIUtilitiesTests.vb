Imports ZalvaRen.GUIUtilities

''' <summary>ZalvaRenGUIUtilities: the browser pane (Mono renders no page) and the navigation bar.</summary>
Public Class GUIUtilitiesTests

    <Fact>
    Public Sub DisplayHtmlShowsTheTitleInTheHeader()
        ' The form is shown so that the pane has a handle and a laid-out header before the checks.
        Using lzForm As New Form, lzBrowser As New WebBrowser
            lzForm.Controls.Add(lzBrowser)
            lzForm.Show()
            lzBrowser.ShowHeader = True
            ' Title must return the title passed as the second argument, although Mono renders no
            ' page.
            lzBrowser.DisplayHTML("<html><body><p>Help</p></body></html>", "Field help", True)
            Assert.Equal("Field help", lzBrowser.Title)
            lzBrowser.Focus()
            ' The required height must include at least the header panel's height.
            Assert.True(lzBrowser.GetRequiredHeight() >= lzBrowser.pnlHeader.Height)
        End Using
    End Sub

    <Fact>
    Public Sub NavigationBarListsItemsInOrderAndReportsTheClickedOne()
        ' Docked left, so the buttons stack from top to bottom in the order they were added.
        Using lzForm As New Form, lzBar As New NavigationBar With {.Dock = DockStyle.Left}
            lzForm.Controls.Add(lzBar)
            lzForm.Show()
            Dim lzGeneral As New NavigationItem("General", "section 1")
            Dim lzButton1 = lzBar.AddItem(lzGeneral)
            Dim lzButton2 = lzBar.AddItem(New NavigationItem("Costs", "section 2"))
            ' PerformLayout places the buttons before their Top values are compared.
            lzBar.PerformLayout()
            Dim lzSelected As NavigationItem = Nothing
            ' The handler receives the item ByRef and keeps it for the Same check.
            AddHandler lzBar.ItemSelected, Sub(S As Object, ByRef I As NavigationItem) lzSelected = I

            Assert.True(lzButton1.Top < lzButton2.Top)
            lzButton1.PerformClick()
            Assert.Same(lzGeneral, lzSelected)
            lzBar.RemoveAllItems()
            ' RemoveAllItems must leave the bar with no child controls.
            Assert.Equal(0, lzBar.Controls.Count)
        End Using
    End Sub

End Class
