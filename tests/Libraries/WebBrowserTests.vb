Imports ZalvaRen.GUIUtilities

''' <summary>004 WebBrowser: a page shown with a title opens under Mono (which renders nothing).</summary>
Public Class WebBrowserTests

    <Fact>
    Public Sub DisplayHtmlShowsTheTitleInTheHeader()
        Using lzForm As New Form, lzBrowser As New WebBrowser
            lzForm.Controls.Add(lzBrowser)
            lzForm.Show()
            lzBrowser.ShowHeader = True
            lzBrowser.DisplayHTML("<html><body><p>Help</p></body></html>", "Field help", True)
            Assert.Equal("Field help", lzBrowser.Title)
            lzBrowser.Focus()
            Assert.True(lzBrowser.GetRequiredHeight() >= lzBrowser.pnlHeader.Height)
        End Using
    End Sub

End Class
