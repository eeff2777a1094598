' Shows a list of configuration items in a TabbedCIDisplay, built from ID keys, from a ready-made
' LiveObjects set, or from the results of running a CIQuery, and keeps the shown sets current by
' registering with the global update handler list. Only the query path keeps the button strip that
' toggles items in a final status. That path holds the raw results in mzQueryResults and, while
' filtering, a separate copy in mzDisplayedResults. Final-state items are fetched lazily: a query
' that excluded them is re-run only on the first request to show them.
Imports System.Windows.Forms
Imports ZalvaRen.Cimera.Common

Public Class Form_CIList
    Implements IUpdateHandler

#Region "Member Variables"

    ''' <summary>
    ''' The query is kept so the toggle button can re-run it with final-state items included.
    ''' </summary>
    Private mzCiQuery As CIQuery
    ''' <summary>
    ''' Latest query results. Incoming updates are also applied here for IDs it already holds.
    ''' </summary>
    Private mzQueryResults As LiveObjects
    ''' <summary>
    ''' Either the same object as mzQueryResults or a filtered copy without final-state items.
    ''' UpdateHandler relies on this reference check.
    ''' </summary>
    Private mzDisplayedResults As LiveObjects
    ''' <summary>
    ''' True once mzQueryResults is known to include final-state items, so showing them needs no
    ''' second query.
    ''' </summary>
    Private mblnAlreadyHaveFinalStateItems As Boolean
    Private mblnHideItemsInFinalState As Boolean

#End Region ' Member Variables

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region ' Constructors

#Region "Display Methods"

    Public Shared Function Display(ByVal rzCIandVersionIDs As KeyList, Optional ByVal rstrFormTitle As String = "") As Form_CIList

        Dim zin As New Form_CIList

        zin.Initialize(rzCIandVersionIDs, rstrFormTitle)
        zin.Show()

        Return zin

    End Function
    Public Shared Function Display(ByVal rzCIQuery As CIQuery, Optional ByVal rstrFormTitle As String = "") As Form_CIList

        Dim zin As New Form_CIList

        ' Return codes above 4 count as failure. The form was already added to the update handlers
        ' by Initialize, so it is removed from them and disposed instead of shown, and the caller
        ' gets Nothing.
        If zin.Initialize(rzCIQuery, rstrFormTitle) > 4 Then

            CimeraGlobal.gzUpdateHandlers.Remove(zin)
            zin.Dispose()
            Return Nothing

        Else

            zin.Show()
            Return zin

        End If

    End Function
    Public Shared Function Display(ByVal rzCIs As LiveObjects, Optional ByVal rstrFormTitle As String = "") As Form_CIList

        Dim zin As New Form_CIList

        zin.Initialize(rzCIs, rstrFormTitle)
        zin.Show()

        Return zin

    End Function

#End Region ' Display Methods

#Region "Initialise"

    Private Sub Initialize(ByVal rstrFormTitle As String)

        LoadLocationAndSize()

        ' An empty title falls back to the default caption.
        If rstrFormTitle = "" Then
            Me.Text = "Item List"
        Else
            Me.Text = rstrFormTitle
        End If

        ' Register for updates
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub
    Private Sub Initialize(ByVal rzCIandVersionIDs As KeyList, ByVal rstrFormTitle As String)

        Initialize(rstrFormTitle)
        ' ID lists have no query to re-run, so the final-state toggle is removed.
        Me.Controls.Remove(ButtonStrip)
        TabbedCIDisplay.Initialise(rzCIandVersionIDs)

    End Sub
    Private Function Initialize(ByVal rzCiQuery As CIQuery, ByVal rstrFormTitle As String) As Integer

        Initialize(rstrFormTitle)

        mzCiQuery = rzCiQuery
        ' The toggle starts out matching the query. If final-state items were excluded, the button
        ' offers to show them, and mblnAlreadyHaveFinalStateItems is False so the first click
        ' re-queries.
        mblnHideItemsInFinalState = mzCiQuery.IgnoreItemsInFinalState
        SetFinalStateButtonText()
        mblnAlreadyHaveFinalStateItems = Not mzCiQuery.IgnoreItemsInFinalState

        Dim zError As New ErrorInfo
        Dim nRC As Integer = CimeraGlobal.gzSession.Query(mzCiQuery, mzQueryResults, zError)
        ' Errors are displayed whenever the error record has a nonzero code, even if the return
        ' code is low enough to continue.
        If zError.RC > 0 Then Form_ErrorDisplay.Display(zError)

        If nRC > 4 Then Return nRC

        ' if the list contains no items in final state, then remove the option to display them too
        If Not mblnHideItemsInFinalState AndAlso Not DoesItemListContainAnyFinalStateItems(mzQueryResults) Then
            Me.Controls.Remove(ButtonStrip)
        End If

        ' This is a shared reference, not a copy, until the user hides final-state items.
        mzDisplayedResults = mzQueryResults

        TabbedCIDisplay.Initialise(mzDisplayedResults)

        Return nRC

    End Function
    Private Sub Initialize(ByVal rzCIs As LiveObjects, ByVal rstrFormTitle As String)

        Me.Controls.Remove(ButtonStrip)
        Initialize(rstrFormTitle)
        TabbedCIDisplay.Initialise(rzCIs)

    End Sub

#End Region ' Initialise

#Region "Events"

    Private Sub ShowHideFinalStateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHideFinalStateButton.Click

        Try

            ' Example: a query run with IgnoreItemsInFinalState True starts hidden. The first
            ' click re-runs it with those items included and shows the full set. The second click
            ' filters locally. The third click reuses mzQueryResults without querying.
            If mblnHideItemsInFinalState Then

                If mblnAlreadyHaveFinalStateItems Then

                    mzDisplayedResults = mzQueryResults

                Else

                    mzCiQuery.IgnoreItemsInFinalState = Not mblnHideItemsInFinalState
                    Dim zError As New ErrorInfo
                    Dim nRC As Integer = CimeraGlobal.gzSession.Query(mzCiQuery, mzQueryResults, zError)
                    If nRC > 0 Then Form_ErrorDisplay.Display(zError)

                    ' On a failed re-query the method returns before the flag is toggled, so the
                    ' button and display stay as they were.
                    If nRC > 4 Then Exit Sub

                    mzDisplayedResults = mzQueryResults
                    mblnAlreadyHaveFinalStateItems = True

                    ' if the list contains no items in final state, then remove the option to display them too
                    If Not DoesItemListContainAnyFinalStateItems(mzQueryResults) Then
                        Me.Controls.Remove(ButtonStrip)
                    End If

                End If

            Else

                ' Items with an empty status are kept, since their status cannot be looked up as
                ' final.
                mzDisplayedResults = New LiveObjects
                For Each c As CIObject In mzQueryResults
                    Dim strStatus As String = c.ToObjectSpec.Status
                    If (strStatus = "") OrElse Not CimeraGlobal.gzSession.Cache.Statuses(strStatus).IsFinal Then
                        mzDisplayedResults.Add(c)
                    End If
                Next

            End If

            ' The display is rebuilt, and the flag flipped, only after the new set is ready.
            TabbedCIDisplay.Initialise(mzDisplayedResults)
            mblnHideItemsInFinalState = Not mblnHideItemsInFinalState
            SetFinalStateButtonText()

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    Private Sub SetFinalStateButtonText()

        If mblnHideItemsInFinalState Then
            ShowHideFinalStateButton.Text = "Show items in final state"
        Else
            ShowHideFinalStateButton.Text = "Hide items in final state"
        End If

    End Sub
    ''' <summary>
    ''' Scans the stored query results and stops at the first item whose non-empty status the
    ''' session cache marks as final.
    ''' </summary>
    Private Function DoesItemListContainAnyFinalStateItems(ByVal mzItems As LiveObjects) As Boolean

        Dim blnDoesItemListContainAnyFinalStateItems As Boolean = False
        For Each c As CIObject In mzQueryResults
            Dim strStatus As String = c.ToObjectSpec.Status
            If (strStatus <> "") AndAlso CimeraGlobal.gzSession.Cache.Statuses(strStatus).IsFinal Then
                blnDoesItemListContainAnyFinalStateItems = True
                Exit For
            End If
        Next

        Return blnDoesItemListContainAnyFinalStateItems

    End Function

#End Region ' Events

#Region "IUpdateHandler"

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Only IDs starting with "CI" and actions other than None are handled.
        If rstrObjID.StartsWith("CI") AndAlso reAction <> ObjectAction.None Then

            If Not TabbedCIDisplay.LiveObjects Is Nothing AndAlso TabbedCIDisplay.LiveObjects.Exists(rstrObjID) Then
                TabbedCIDisplay.ScreenedUpdateHandler(reAction, rstrObjID, CType(rzAffectedObject, CIObject))
            End If

            ' A matching item is removed and, for an Update, re-added with the new object, so any
            ' other action just drops it. IDs not already present are never added.
            If Not mzQueryResults Is Nothing AndAlso mzQueryResults.Exists(rstrObjID) Then
                mzQueryResults.Remove(rstrObjID)
                If reAction = ObjectAction.Update Then mzQueryResults.Add(CType(rzAffectedObject, CIObject))
            End If

            ' Skipped when both fields point to the same collection, which would otherwise be
            ' changed twice.
            If Not mzDisplayedResults Is Nothing AndAlso mzDisplayedResults IsNot mzQueryResults AndAlso mzDisplayedResults.Exists(rstrObjID) Then
                mzDisplayedResults.Remove(rstrObjID)
                If reAction = ObjectAction.Update Then mzDisplayedResults.Add(CType(rzAffectedObject, CIObject))
            End If

        End If

    End Sub

#End Region ' IUpdateHandler

End Class
