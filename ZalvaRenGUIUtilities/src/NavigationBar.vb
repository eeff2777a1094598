Imports Infragistics.Win
Imports Infragistics.Win.Misc

''' <summary>An entry of a NavigationBar: the text of its button and the object it leads to.</summary>
Public Class NavigationItem
    Public Text As String
    Public Tag As Object

    Public Sub New(ByVal rstrText As String, ByVal rzTag As Object)
        Text = rstrText
        Tag = rzTag
    End Sub
End Class

''' <summary>
''' A column of buttons, one per NavigationItem in the order added. A click raises ItemSelected
''' and the pointer entering or leaving a button raises ItemMouseEnter or ItemMouseLeave.
''' </summary>
Public Class NavigationBar
    Inherits UserControl

    Private Const BUTTON_HEIGHT As Integer = 24

    Public Event ItemSelected(ByVal sender As Object, ByRef rzSelectedItem As NavigationItem)
    Public Event ItemMouseEnter(ByVal sender As Object, ByRef rzSelectedItem As NavigationItem)
    Public Event ItemMouseLeave(ByVal sender As Object, ByRef rzSelectedItem As NavigationItem)

    ''' <summary>Adds a button for the item below the others and returns it.</summary>
    Public Function AddItem(ByVal rzItem As NavigationItem) As UltraButton
        Dim lzButton As New UltraButton
        lzButton.Text = rzItem.Text
        lzButton.Tag = rzItem
        lzButton.Dock = DockStyle.Top
        lzButton.Height = BUTTON_HEIGHT
        lzButton.ButtonStyle = UIElementButtonStyle.FlatBorderless
        lzButton.Appearance.ForeColor = Color.White
        lzButton.Appearance.TextHAlign = HAlign.Left
        AddHandler lzButton.Click, AddressOf Button_Click
        AddHandler lzButton.MouseEnter, AddressOf Button_MouseEnter
        AddHandler lzButton.MouseLeave, AddressOf Button_MouseLeave
        Controls.Add(lzButton)
        ' Dock=Top stacks the control brought to the front lowest, so items keep the order added.
        lzButton.BringToFront()
        Return lzButton
    End Function

    Public Sub RemoveAllItems()
        Do While Controls.Count > 0
            Dim lzButton As Control = Controls(0)
            Controls.RemoveAt(0)
            lzButton.Dispose()
        Loop
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lzItem As NavigationItem = DirectCast(DirectCast(sender, Control).Tag, NavigationItem)
        RaiseEvent ItemSelected(Me, lzItem)
    End Sub

    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim lzItem As NavigationItem = DirectCast(DirectCast(sender, Control).Tag, NavigationItem)
        RaiseEvent ItemMouseEnter(Me, lzItem)
    End Sub

    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim lzItem As NavigationItem = DirectCast(DirectCast(sender, Control).Tag, NavigationItem)
        RaiseEvent ItemMouseLeave(Me, lzItem)
    End Sub
End Class
