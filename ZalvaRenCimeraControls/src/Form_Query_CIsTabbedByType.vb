''' <summary>
''' Shows query results in a form whose embedded control receives the items. Query overloads run the
''' query through the shared session, report errors and pass the items on; item overloads build,
''' initialise, show and return the form, with "Query Results" as the default title.
''' </summary>
Public Class Form_Query_CIsTabbedByType
    Public Shared Function Display(ByRef rzCIQuery As Common.CIQuery) As Form_Query_CIsTabbedByType
        Return Display(rzCIQuery, "Query Results")
    End Function

    Public Shared Function Display(ByRef rzCIQuery As Common.CIQuery, _
                                   ByVal rstrTitle As String) As Form_Query_CIsTabbedByType
        Dim lzItems As Common.LiveObjects = Nothing
        Dim lzError As New Common.ErrorInfo
        Dim llngErrorNumber As Integer

        'Execute the query.
        llngErrorNumber = gzSession.Query(rzCIQuery, lzItems, lzError)
        ' Any positive error code is shown, but only codes above 4 return Nothing; codes 1 to 4
        ' still go on to display whatever came back.
        If llngErrorNumber > 0 Then
            Form_ErrorDisplay.Display(lzError)
            If llngErrorNumber > 4 Then Exit Function
        End If
        ' An empty result also returns Nothing, so callers must allow for no form.
        If lzItems.Count = 0 Then
            MsgBox("No matching items found")
            Exit Function
        End If

        'Display work order forms for the CIs that are returned.
        Return Display(lzItems, rstrTitle)

    End Function

    Public Shared Function Display(ByRef rzItems As Common.LiveObjects) As Form_Query_CIsTabbedByType
        Return Display(rzItems, "Query Results")
    End Function

    Public Shared Function Display(ByRef rzItems As Common.LiveObjects, _
                                   ByVal rstrTitle As String) As Form_Query_CIsTabbedByType
        Dim frm As New Form_Query_CIsTabbedByType

        frm.Initialize(rzItems, rstrTitle)

        'Display the query results.
        frm.Show()
        ' Focus is set after Show because a control only takes focus once its form is visible.
        frm.cmdClose.Focus()

        Return frm

    End Function

    Private Sub Initialize(ByRef rzItems As Common.LiveObjects, ByVal rstrTitle As String)
        LoadLocationAndSize()
        Me.Text = rstrTitle
        UserControl_CIsTabbedByType1.Initialise(rzItems)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
            Me.Dispose()
        Catch exc As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(exc))
        End Try
    End Sub

End Class
