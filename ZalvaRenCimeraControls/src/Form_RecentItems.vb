' Shows the session's most recent items, with a combo box choosing how many to list, and passes
' the resulting key list to a tabbed display. Display builds the form, runs Initialize and then
' shows it. Initialize fills the count choices, selects 10, populates the list and adds the form
' to the global update handlers. Editing the combo text repopulates the list, and change
' notifications for CI objects already on screen are passed to the display.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public Class Form_RecentItems
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " Variables "

#End Region

#Region " Constructor "


#End Region

#Region " Standard Functions "
    Public Shared Function Display() As Form_RecentItems

        ' Initialize runs before Show, so the list is already filled when the form appears.
        Dim zForm As New Form_RecentItems
        zForm.Initialize()
        zForm.Show()
        Return zForm

    End Function

    Private Sub Initialize()

        LoadLocationAndSize()

        cboHowManyToList.Items.Add(1)
        cboHowManyToList.Items.Add(2)
        cboHowManyToList.Items.Add(3)
        cboHowManyToList.Items.Add(4)
        cboHowManyToList.Items.Add(5)
        cboHowManyToList.Items.Add(10)
        cboHowManyToList.Items.Add(20)
        cboHowManyToList.Items.Add(25)
        cboHowManyToList.Items.Add(50)
        cboHowManyToList.Items.Add(75)
        cboHowManyToList.Items.Add(100)
        ' This default matches the fallback PopulateList uses when the value is not numeric.
        cboHowManyToList.Value = 10
        PopulateList()
        Me.Text = "Recent Items"

        ' Registration comes after the list is populated, so updates arrive only once the display
        ' holds its objects.
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub PopulateList()

        ' An empty box skips the refresh and leaves the previous list showing, for example while
        ' the user clears the text to type a new number.
        If CStr(cboHowManyToList.Value) <> "" Then
            Dim nWantedNumber As Integer
            If IsNumeric(cboHowManyToList.Value) Then
                nWantedNumber = cboHowManyToList.Value
            Else
                nWantedNumber = 10
            End If

            Dim zKeyList As KeyList
            zKeyList = CimeraGlobal.gzSession.RecentItemsList.GetRecentItems(nWantedNumber)

            TabbedCIDisplay.Initialise(zKeyList)

        End If

    End Sub
#End Region
#Region " EventHandlers"
    Private Sub cboHowManyToList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboHowManyToList.TextChanged
        Try
            PopulateList()

        Catch ex As Exception
            Dim zError As CimeraError = CimeraError.CIM001(ex)
            Form_ErrorDisplay.Display(zError)

        End Try
    End Sub

    Private Sub cboHowManyToList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles cboHowManyToList.KeyPress
        Try
            ' Suppress anything other than numeric keys

            If Char.ToUpper(e.KeyChar) = ChrW(Keys.Back) Then
                ' Backspace passes through so the user can delete digits.
                Exit Sub
            End If
            ' Any other non-digit key, including other control keys, is marked handled and never
            ' reaches the box.
            If e.KeyChar < "0"c OrElse e.KeyChar > "9"c Then
                e.Handled = True
                Exit Sub
            End If

        Catch ex As Exception
            Dim zError As CimeraError = CimeraError.CIM001(ex)
            Form_ErrorDisplay.Display(zError)

        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
            MyBase.Dispose()

        Catch ex As Exception
            Dim zError As CimeraError = CimeraError.CIM001(ex)
            Form_ErrorDisplay.Display(zError)

        End Try
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction,
        ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

        If TabbedCIDisplay.LiveObjects Is Nothing Then Exit Sub

        ' Not for us if not a CI
        If rstrObjID.StartsWith("CI") = False OrElse reAction = 0 Then Exit Sub

        ' Only CI objects currently shown are forwarded, and all others are ignored.
        If TabbedCIDisplay.LiveObjects.Exists(rstrObjID) Then
            TabbedCIDisplay.ScreenedUpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If

    End Sub

#End Region

End Class
