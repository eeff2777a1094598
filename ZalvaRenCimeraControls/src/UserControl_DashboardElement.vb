' Sets up one dashboard tile. Initialise loads the element's saved query, titles the tile, and
' fixes its size. The open-query icon shows that query in edit mode.
Imports ZalvaRen.Cimera.Common
Public Class UserControl_DashboardElement
    Private mzQuery As UserQuery

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function Initialise(rzDashboardElement As DashboardElement) As Integer
        Dim lzError As ErrorInfo = New ErrorInfo
        ' The query is kept in mzQuery so the icon click can open it later.
        Dim lintError As Integer = CimeraGlobal.gzSession.GetUserQuery(rzDashboardElement.QueryObjId, mzQuery, lzError)

        If lintError > 0 Then
            Form_ErrorDisplay.Display(lzError)
            ' Codes from 1 to 4 are shown and then ignored, and codes above 4 are returned to the
            ' caller.
            If lintError > 4 Then Return lintError
        End If

        ' An empty title falls back to the query's published name.
        If rzDashboardElement.Title = "" Then
            lblTitle.Text = mzQuery.PublishingOptions.Name
        Else
            lblTitle.Text = rzDashboardElement.Title
        End If
        Me.Size = New Size(rzDashboardElement.Width, rzDashboardElement.Height)
        Me.MinimumSize = Me.Size
        ' A maximum of (0, 0) sets no limit, so ExpandWidth lets the tile grow above its stored
        ' size; otherwise the tile keeps a fixed size.
        If rzDashboardElement.ExpandWidth Then
            Me.MaximumSize = New Size(0, 0)
        Else
            Me.MaximumSize = Me.Size
        End If

        Return 0
    End Function

    Private Sub picOpenQuery_Click(sender As Object, e As EventArgs) Handles picOpenQuery.Click
        Try
            Form_Query.Display(mzQuery, PublishableItemDisplayMode.Edit)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
