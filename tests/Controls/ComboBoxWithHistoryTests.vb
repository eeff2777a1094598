Imports ZalvaRen.Cimera.Controls

''' <summary>The search box that keeps the texts committed in it, most recent first.</summary>
Public Class ComboBoxWithHistoryTests
    Inherits GuiTest

    ''' <summary>Picks an entry of the list as a user does: the inner combo reports the committed choice.</summary>
    Private Shared Sub Pick(rzCombo As ComboBoxWithHistory, rintIndex As Integer)
        rzCombo.SelectedIndex = rintIndex
        Dim lzInner As ComboBox = rzCombo.Controls.OfType(Of ComboBox).Single
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzInner, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub PickedEntryGoesToTheTopOfTheSavedHistory()
        LogOn()
        Using lzForm As New Form, lzCombo As New ComboBoxWithHistory With {.MaxMRUItems = 5, .SettingsID = "TestHistory"}
            lzForm.Controls.Add(lzCombo)
            lzForm.Show()
            lzCombo.Text = "alpha"
            lzCombo.AddCurrentTextToList()
            ' A typed text leaves no entry selected.
            lzCombo.SelectedIndex = -1
            lzCombo.Text = " beta "
            lzCombo.AddCurrentTextToList()
            Pick(lzCombo, 1)
            Using lzNext As New ComboBoxWithHistory With {.SettingsID = "TestHistory"}
                Assert.Equal({"alpha", "beta"}, lzNext.Items.Cast(Of Infragistics.Win.ValueListItem).Select(Function(i) i.DisplayText).ToArray)
            End Using
        End Using
        Assert.Empty(ErrorsShown)
    End Sub

End Class
