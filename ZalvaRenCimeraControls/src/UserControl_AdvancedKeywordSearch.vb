''' <summary>
''' A user control that gathers keyword search criteria and turns them into a query string. It has
''' four text boxes and an item-type combo. Initialise restores the fields from a five-slot
''' SerializedData and rebuilds the combo from the cached creatable types. GetSerializedValues
''' writes the same five slots back, so the two must keep the same order. Each text change raises
''' QueryComplete or QueryIncomplete, depending on whether any box holds text.
''' </summary>
Public Class UserControl_AdvancedKeywordSearch
    Public Sub Initialise(ByVal rzPreviousValues As Common.SerializedData)

        Dim strPreviousType As String = ""

        If rzPreviousValues Is Nothing Then
            Me.txtAllWords.Text = ""
            Me.txtExactPhrase.Text = ""
            Me.txtAnyWords.Text = ""
            Me.txtWithoutWords.Text = ""
        Else
            ' Slots 0 to 3 are the four text boxes and slot 4 is the item type's ObjectID, in the
            ' same order GetSerializedValues writes them.
            Me.txtAllWords.Text = rzPreviousValues.Values(0)
            Me.txtExactPhrase.Text = rzPreviousValues.Values(1)
            Me.txtAnyWords.Text = rzPreviousValues.Values(2)
            Me.txtWithoutWords.Text = rzPreviousValues.Values(3)
            strPreviousType = rzPreviousValues.Values(4)
        End If

        Me.cboItemType.Items.Clear()
        Me.cboItemType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending

        Dim oPreviousValue As Infragistics.Win.ValueListItem = Nothing
        ' The type collection is read from index 1 to Count. Only creatable types are listed, and
        ' the item matching the saved ObjectID is remembered for reselection.
        For intNext As Integer = 1 To gzSession.Cache.CITypes.Count
            Dim rzNextItemType As Common.ItemType = gzSession.Cache.CITypes.Item(intNext)
            If rzNextItemType.IsCreatable Then
                Dim oListItem As Infragistics.Win.ValueListItem
                oListItem = Me.cboItemType.Items.Add(rzNextItemType.ObjectID, rzNextItemType.Name)
                If rzNextItemType.ObjectID = strPreviousType Then
                    oPreviousValue = oListItem
                End If
            End If
        Next intNext

        ' Added after the loop, at position 0. The other methods treat SelectedIndex 0 as "all
        ' types".
        Me.cboItemType.Items.Insert(0, "ALL", "- All Types")

        ' Falls back to the "All" entry when there is no saved type or the saved ObjectID matched
        ' no creatable type.
        If oPreviousValue Is Nothing Then
            Me.cboItemType.SelectedIndex = 0
        Else
            Me.cboItemType.SelectedItem = oPreviousValue
        End If

    End Sub

    Private Sub UserControl_KeywordSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the height fixed at 145 while the width stays free.
        If Me.Height <> 145 Then
            Me.Height = 145
        End If
    End Sub

    Public Event QueryComplete()
    Public Event QueryIncomplete()

    Private Sub txtAllWords_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWithoutWords.ValueChanged, txtAnyWords.ValueChanged, txtExactPhrase.ValueChanged, txtAllWords.ValueChanged
        Try
            ' Text made only of whitespace counts as empty. The event fires on every edit, not
            ' only when the state flips.
            If Me.txtAllWords.Text.Trim() = "" AndAlso Me.txtExactPhrase.Text.Trim() = "" AndAlso Me.txtAnyWords.Text.Trim() = "" AndAlso Me.txtWithoutWords.Text.Trim() = "" Then
                RaiseEvent QueryIncomplete()
            Else
                RaiseEvent QueryComplete()
            End If
        Catch ex As Exception
            ' Errors are shown through the error form instead of escaping the event handler.
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Function GetSerializedValues() As Common.SerializedData
        Dim strValue As String = ""

        ' The "All" entry is saved as an empty string.
        If Me.cboItemType.SelectedIndex > 0 Then
            strValue = Me.cboItemType.SelectedItem.DataValue
        End If

        Return New Common.SerializedData(Me.txtAllWords.Text, Me.txtExactPhrase.Text, Me.txtAnyWords.Text, Me.txtWithoutWords.Text, strValue)

    End Function

    Public Function GetQueryString() As String

        Dim sbReturnString As New Text.StringBuilder()

        If Me.cboItemType.SelectedIndex > 0 Then
            sbReturnString.Append("type(")
            ' Uses the displayed type name, not its ObjectID, for example "type(Server) ".
            sbReturnString.Append(Me.cboItemType.Text)
            sbReturnString.Append(") ")
        End If

        Dim strAllWords As String = Me.txtAllWords.Text.Trim()
        If strAllWords <> "" Then
            ' Splitting on single spaces leaves empty entries for runs of spaces, and these are
            ' skipped. For example, "a  b" becomes "a b ".
            Dim arrAllWords() As String = strAllWords.Split(" "c)
            For Each strNextWord As String In arrAllWords
                If strNextWord <> "" Then
                    sbReturnString.Append(strNextWord)
                    sbReturnString.Append(" ")
                End If
            Next strNextWord
        End If

        Dim strExactPhrase As String = Me.txtExactPhrase.Text.Trim()
        If strExactPhrase <> "" Then
            ' The phrase is quoted as typed, without splitting it into words.
            sbReturnString.Append("""")
            sbReturnString.Append(strExactPhrase)
            sbReturnString.Append(""" ")

        End If

        Dim strAnyWords As String = Me.txtAnyWords.Text.Trim()
        If strAnyWords <> "" Then
            Dim arrAnyWords() As String = strAnyWords.Split(" "c)

            sbReturnString.Append("(")
            For Each strNextWord As String In arrAnyWords
                If strNextWord <> "" Then
                    sbReturnString.Append(strNextWord)
                    sbReturnString.Append(" OR ")
                End If
            Next strNextWord

            ' Drops the final " OR " (four characters). Trimmed non-empty text always supplies at
            ' least one word, so for "x y" the result is "(x OR y) ".
            sbReturnString.Remove(sbReturnString.Length - 4, 4)
            sbReturnString.Append(") ")
        End If

        Dim strWithoutWords As String = Me.txtWithoutWords.Text.Trim()
        If strWithoutWords <> "" Then
            Dim arrWithoutWords() As String = strWithoutWords.Split(" "c)
            For Each strNextWord As String In arrWithoutWords
                If strNextWord <> "" Then
                    ' Each excluded word gets a leading minus sign.
                    sbReturnString.Append("-")
                    sbReturnString.Append(strNextWord)
                    sbReturnString.Append(" ")
                End If
            Next strNextWord
        End If

        ' The result ends with a space, or is empty when no type is chosen and every box is blank.
        Return sbReturnString.ToString

    End Function

End Class
