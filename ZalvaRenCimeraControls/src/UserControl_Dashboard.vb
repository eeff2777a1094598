' Builds a dashboard page. Initialise creates one element control per dashboard element, runs each
' element's saved query into that control's results, and stops at the first cancel. RunQuery loads
' the query, applies its grid, chart and view settings, and runs it by query type, resolving
' symbolics through one bag shared by the whole run. A resize suspends the panel layout and
' restarts a 200 ms timer whose tick resumes it, so a burst of resizes gives a single relayout.
' SetDashboardSize keeps the panel at least as wide as the widest element needs.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Dashboard
    Private mzSymbolics As QuerySymbolicCollection
    Private mzSymbolicBag As QuerySymbolicBag
    ''' <summary>
    ''' Tracks whether a SuspendLayout is outstanding, so it is called once per burst of resizes and
    ''' matched by one ResumeLayout in the timer tick.
    ''' </summary>
    Private mblnDashLayoutSuspended As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialise(rzDashboard As Dashboard, ByRef rblnUserCancelled As Boolean)
        Dim lzUserControl_DashboardElement As UserControl_DashboardElement

        pnlDashboard.Width = Me.ClientRectangle.Width
        pnlDashboard.Height = 3000
        pnlDashboard.Controls.ClearAndDispose()
        ' A symbolic that several elements share is asked once a run.
        mzSymbolicBag = New QuerySymbolicBag


        CimeraGlobal.SetCursorBusy()


        For Each lzDashboardElement As DashboardElement In rzDashboard.Elements
            lzUserControl_DashboardElement = New UserControl_DashboardElement()
            ' An element is dropped only when Initialise returns 8 or more. A GetUserQuery code of
            ' 4 or less makes Initialise return 0, so that element is kept and its query runs.
            If lzUserControl_DashboardElement.Initialise(lzDashboardElement) < 8 Then
                pnlDashboard.Controls.Add(lzUserControl_DashboardElement)
                ' RunQuery's return value is not used here; only the cancel flag changes the loop.
                RunQuery(lzDashboardElement, lzUserControl_DashboardElement.QueryResults, rblnUserCancelled)
                If rblnUserCancelled Then
                    ' On cancel this leaves the loop at once, so the remaining elements are not
                    ' run.
                    Exit For
                End If
            Else
                lzUserControl_DashboardElement.Dispose()
            End If
        Next
        CimeraGlobal.SetCursorNotBusy()
        Me.SetDashboardSize()
        ' Scrolls back to the top left, so a new dashboard starts at its first element.
        Me.AutoScrollPosition = New Point(0, 0)
    End Sub

    Public Sub Clear()
        pnlDashboard.Controls.ClearAndDispose()
        ' With no controls left, the width falls back to the client width.
        SetDashboardSize()
    End Sub

    Private Function RunQuery(rzElement As DashboardElement,
                              rzQueryResults As UserControl_QueryResults,
                              ByRef rblnUserCancelled As Boolean) As Integer
        Dim lzError As ErrorInfo = New ErrorInfo
        Dim lzUserQuery As UserQuery = Nothing
        Dim lzCIQuery As CIQuery
        Dim lintError As Integer = CimeraGlobal.gzSession.GetUserQuery(rzElement.QueryObjId, lzUserQuery, lzError)

        ' Codes from 1 to 4 are shown as errors and the query still runs; codes above 4 are shown
        ' and stop this element.
        If lintError > 0 Then
            Form_ErrorDisplay.Display(lzError)
            If lintError > 4 Then Return lintError
        End If

        ' The saved grid and chart settings and the element's view are set on the results control
        ' before any query runs.
        rzQueryResults.GridConfig = lzUserQuery.GridXmlConfig
        rzQueryResults.ChartConfig = lzUserQuery.ChartConfig
        rzQueryResults.ResultsChart.Options_UnPin()
        rzQueryResults.CurrentView = rzElement.View


        Select Case lzUserQuery.Type
            Case UserQuery.QueryType.eGraphical
                Dim lzQueryControl As QueryControl_CIQueryEditor
                lzQueryControl = New QueryControl_CIQueryEditor
                ' A graphical query is deserialized and passed through a temporary editor control
                ' to build a runnable query, and the editor is disposed once the query is built.
                lzCIQuery = New CIQuery(New SerializedObject(lzUserQuery.QueryString))
                lzQueryControl.Initialise(lzCIQuery)
                lzCIQuery = lzQueryControl.BuildQuery(True)
                lzQueryControl.Dispose()

                lintError = rzQueryResults.RunQueryBuilderQuery(lzCIQuery)
            Case UserQuery.QueryType.eDirectCql
                ' The bag is created in Initialise, so a value given for one element's symbolic is
                ' reused by later elements in the same run.
                lintError = rzQueryResults.ResolveSymbolics(lzUserQuery.QueryString,
                                                      lzUserQuery.Symbolics,
                                                      mzSymbolicBag, True)
                ' Any nonzero result from resolving symbolics counts as a user cancel, and setting
                ' the flag makes Initialise stop its loop.
                If lintError > 0 Then
                    rblnUserCancelled = True
                    Return 8
                End If

                lintError = rzQueryResults.RunCqlQuery(lzUserQuery.QueryString)
            Case UserQuery.QueryType.eDirectSql
                lintError = rzQueryResults.ResolveSymbolics(lzUserQuery.QueryString,
                                                      lzUserQuery.Symbolics,
                                                      mzSymbolicBag, True)
                If lintError > 0 Then
                    rblnUserCancelled = True
                    Return 8
                End If

                lintError = rzQueryResults.RunReportingDbQuery(lzUserQuery.QueryString)
            Case Else
                ' Initialise does not catch this exception, so it propagates to Initialise's
                ' caller.
                Throw New UnexpectedEnumValueException(Of UserQuery.QueryType)(lzUserQuery.Type)
        End Select

        Return lintError
    End Function

    Private Sub UserControl_Dashboard_ClientSizeChanged(sender As Object, e As EventArgs) Handles Me.ClientSizeChanged
        Try
            If Not mblnDashLayoutSuspended Then
                pnlDashboard.SuspendLayout()
                mblnDashLayoutSuspended = True
            End If
            ' Stop and Start restart the countdown, so resizes every 50 ms keep layout suspended
            ' until 200 ms after the last one.
            LayoutTimer.Stop()
            LayoutTimer.Interval = 200
            LayoutTimer.Start()

            ' The width still follows the window at once while the relayout waits.
            SetDashboardSize()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub SetDashboardSize()
        Dim lintMaxWidth As Integer = 0
        For Each lzControl As Control In pnlDashboard.Controls
            ' Example: minimum widths of 400 and 600 with HorizontalGap 10 give 620, so a 500 wide
            ' client still gets a 620 wide panel.
            lintMaxWidth = Math.Max(lintMaxWidth, lzControl.MinimumSize.Width + 2 * pnlDashboard.HorizontalGap)
        Next

        pnlDashboard.Width = Math.Max(Me.ClientSize.Width, lintMaxWidth)

    End Sub

    Private Sub LayoutTimer_Tick(sender As Object, e As EventArgs) Handles LayoutTimer.Tick
        Try
            ' Stopping first makes the tick fire once per burst of resizes.
            LayoutTimer.Stop()
            pnlDashboard.ResumeLayout(True)
            mblnDashLayoutSuspended = False
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
