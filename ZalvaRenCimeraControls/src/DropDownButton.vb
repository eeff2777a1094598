''' <summary>
''' Wraps the inner TheButton as a split button that shows a context menu. Assigning
''' DropDownContextMenu puts the drop-down images on the button, and clearing it removes them. A
''' mouse press on the button's right-hand strip opens the menu and sets a flag, so the Click that
''' follows is swallowed rather than passed on. Any other click raises this control's own Click with
''' Me as sender. A key combination checked on key up also opens the menu.
''' </summary>
Public Class DropDownButton

    Public Event Click(sender As Object, e As EventArgs)

    Public Property DropDownContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Return (mDropDownContextMenu)
        End Get
        Set(value As System.Windows.Forms.ContextMenuStrip)
            mDropDownContextMenu = value
            If mDropDownContextMenu Is Nothing Then
                TheButton.Appearance.Image = Nothing
                TheButton.HotTrackAppearance.Image = Nothing
            Else
                TheButton.Appearance.Image = "Dropdown image.png"
                TheButton.HotTrackAppearance.Image = "Dropdown Office 2010 hover image.png"
            End If
        End Set
    End Property
    Private mDropDownContextMenu As System.Windows.Forms.ContextMenuStrip
    Dim dropdownClicked As Boolean = False

    Private Sub Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TheButton.MouseDown
        'check if they clicked the dropdown button
        If mDropDownContextMenu IsNot Nothing Then
            ' With a button 100 pixels wide, only presses at X 81 to 99 count as the drop-down
            ' strip; X 80 and below act as a normal click.
            If e.Location.X > TheButton.Width - 20 Then
                Me.DoDropDown()
                ' Button_Click reads this flag and clears it, so only the one Click that follows
                ' this press is skipped.
                dropdownClicked = True
                Exit Sub
            End If
        End If
        dropdownClicked = False
    End Sub

    Private Sub Button_Click(sender As Object, e As System.EventArgs) Handles TheButton.Click
        If Not dropdownClicked Then
            RaiseEvent Click(Me, e)
            Exit Sub
        End If
        dropdownClicked = False
    End Sub
    Private Sub Button_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TheButton.KeyUp
        If mDropDownContextMenu IsNot Nothing Then
            If e.KeyData = (Keys.Space Or Keys.Alt Or Keys.Back) Then
                Me.DoDropDown()
            End If
        End If
    End Sub

    Private Sub DoDropDown()
        ' The point is in TheButton's own coordinates, so the menu opens flush under the button's
        ' bottom-left corner.
        mDropDownContextMenu.Show(TheButton, New Point(0, TheButton.Height))
    End Sub

    <ComponentModel.Browsable(True)>
    Overrides Property Text() As String
        Get
            Return TheButton.Text
        End Get
        Set(ByVal value As String)
            TheButton.Text = value
        End Set
    End Property
End Class
