' Edits one dashboard element: the query chosen from a combo, a view type, a title, a size and an
' expand-width flag. Initialise fills the query combo from the supplied collection, then either
' sets defaults or loads an existing element. Changing the selected query rebuilds the view combo
' and selects that query's default view through QueryView. GetDashboardElement reads the controls
' back into a new DashboardElement. The three buttons raise events carrying this control, so a
' parent can remove or reorder it.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_DashboardElementEditor
    Public Event ClosePressed(ByVal sender As UserControl_DashboardElementEditor)
    Public Event MoveUpPressed(ByVal sender As UserControl_DashboardElementEditor)
    Public Event MoveDownPressed(ByVal sender As UserControl_DashboardElementEditor)

    ''' <summary>
    ''' Returns 0 on success, or 8 after showing an error when the existing element's query is not
    ''' in the supplied collection. It should run before GetDashboardElement or QueryView's getter,
    ''' since both read the combos' selections.
    ''' </summary>
    Public Function Initialise(ByVal rzUserQueries As PublishableItemCollection, _
                               ByVal rzExistingElement As DashboardElement) As Integer
        Dim rzQuery As UserQuery
        Dim strDisplay As String

        ' Populate queries list and set up
        cboQuery.Items.Clear()
        For Each rzQuery In rzUserQueries
            strDisplay = ""
            If rzQuery.PublishingOptions.ShortcutCategory = "" Then
                strDisplay = rzQuery.PublishingOptions.Name
            Else
                ' For example, category "Sales" and name "Totals" display as "Sales > Totals",
                ' while an empty category shows the name alone.
                strDisplay = rzQuery.PublishingOptions.ShortcutCategory & " > " & rzQuery.PublishingOptions.Name
            End If
            If rzQuery.PublishingOptions.IsPublic() Then strDisplay = strDisplay & " [public]"
            cboQuery.Items.Add(rzQuery, strDisplay)
        Next

        If rzExistingElement Is Nothing Then
            ' Selecting an item fires cboQuery_ValueChanged, which fills cboView and selects the
            ' first query's default view.
            cboQuery.SelectedIndex = 0
            txtTitle.Text = ""
            WidthEditor.Value = 500
            HeightEditor.Value = 300
        Else
            ' Initialise fields from existing element
            For Each objItem As Infragistics.Win.ValueListItem In cboQuery.Items
                ' Matches on object id rather than display text, so a renamed query is still
                ' found.
                If DirectCast(objItem.DataValue, UserQuery).ObjectID = rzExistingElement.QueryObjId Then
                    cboQuery.SelectedItem = objItem
                    Exit For
                End If
            Next
            ' No item matched the stored query id, so the element cannot be shown with a valid
            ' query.
            If cboQuery.SelectedItem Is Nothing Then
                ' Query not found (deleted?) - throw error to main form
                Form_ErrorDisplay.Display(CimeraGUIError.CIG079(rzExistingElement.QueryObjId))
                Return 8
            End If
            ' cboView was already filled by cboQuery_ValueChanged when the query was selected
            ' above, so this replaces the query's default view with the stored one. If the stored
            ' view is not offered, such as List for a table query, the default stays.
            For Each objItem As Infragistics.Win.ValueListItem In cboView.Items
                If DirectCast(objItem.DataValue, UserQuery.ViewType) = rzExistingElement.View Then
                    cboView.SelectedItem = objItem
                    Exit For
                End If
            Next
            txtTitle.Text = rzExistingElement.Title
            WidthEditor.Value = rzExistingElement.Width
            HeightEditor.Value = rzExistingElement.Height
            chkExpand.Checked = rzExistingElement.ExpandWidth
        End If

        Initialise = 0
    End Function

    Public Property QueryHeight As Integer
        Set(intHeight As Integer)
            HeightEditor.Value = intHeight
        End Set
        Get
            QueryHeight = HeightEditor.Value
        End Get
    End Property

    Public Property QueryWidth As Integer
        Set(intWidth As Integer)
            WidthEditor.Value = intWidth
        End Set
        Get
            QueryWidth = WidthEditor.Value
        End Get
    End Property

    Public Property QueryView As UserQuery.ViewType
        Set(rzView As UserQuery.ViewType)
            ' Matches by enum value. A view not in the list leaves the current selection
            ' unchanged.
            For Each objItem As Infragistics.Win.ValueListItem In cboView.Items
                If DirectCast(objItem.DataValue, UserQuery.ViewType) = rzView Then
                    cboView.SelectedItem = objItem
                    Exit For
                End If
            Next
        End Set
        Get
            ' With no view selected, SelectedItem is Nothing and reading DataValue throws.
            QueryView = DirectCast(cboView.SelectedItem.DataValue, UserQuery.ViewType)
        End Get
    End Property

    Private Sub cboQuery_ValueChanged(sender As Object, e As EventArgs) Handles cboQuery.ValueChanged
        ' Set view options according to view type
        Try
            Dim rzQueryDefinition As UserQuery

            rzQueryDefinition = cboQuery.SelectedItem.DataValue
            ' Clearing drops the previous selection, so the view is chosen again below from the
            ' new list.
            cboView.Items.Clear()
            ' List is offered only for non-table queries; Grid and Chart are always added.
            If rzQueryDefinition.Type <> UserQuery.QueryType.Table Then
                cboView.Items.Add(UserQuery.ViewType.List, "List")  ' Only for queries
            End If
            cboView.Items.Add(UserQuery.ViewType.Grid, "Grid")
            cboView.Items.Add(UserQuery.ViewType.Chart, "Chart")
            QueryView = rzQueryDefinition.DefaultView
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Function GetDashboardElement() As DashboardElement
        ' The title is trimmed. The constructor takes height before width, unlike the order used
        ' elsewhere in this control.
        Return New DashboardElement(DirectCast(cboQuery.SelectedItem.DataValue, UserQuery).ObjectID, _
                                    txtTitle.Text.Trim, _
                                    DirectCast(cboView.SelectedItem.DataValue, UserQuery.ViewType), _
                                    HeightEditor.Value, _
                                    WidthEditor.Value, _
                                    chkExpand.Checked)
    End Function

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' User wishes to delete this dashboard element
        Try
            ' Handlers run synchronously, so the parent acts before focus moves.
            RaiseEvent ClosePressed(Me)
            ' Move focus away to cause last change to fields to fire (needed e.g. if user presses
            ' delete then changes mind and hits apply)
            Me.Focus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        ' User wishes to move this dashboard element up
        Try
            RaiseEvent MoveUpPressed(Me)
            ' Move focus away to cause last change to fields to fire
            Me.Focus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        ' User wishes to move this dashboard element down
        Try
            RaiseEvent MoveDownPressed(Me)
            ' Move focus away to cause last change to fields to fire
            Me.Focus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
