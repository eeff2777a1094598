' Builds and shows a history window listing the logged activities for one object ID. The shared
' Display method fetches CI detail for CI-type IDs, then queries the transaction log on the
' primary object field, and also on the two secondary fields for CI, group, role and user IDs. It
' picks a window title from the returned activities, passes them to Initialize and shows the form.
' Initialize sets up a new actions list view with the context menu, loads the activities and
' records the ID in the session's recent items. Result codes above 4 stop the display, while lower
' nonzero codes show the error and carry on.
Imports ZalvaRen.Cimera.Common
Imports System.Windows.Forms
Imports System.Drawing

Public Class Form_Actions
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Public Shared Function Display(rstrObjID As String, ByRef rzContextList As ContextList) As Form_Actions
        Dim lzError As ErrorInfo
        Dim lintResult As Integer

        lzError = New ErrorInfo
        Dim lstrCode As String
        ' The type prefix is the text before the first colon, so "CI:123" gives "CI", and an ID
        ' with no colon gives the whole string.
        lstrCode = rstrObjID.Split(":"c)(0)

        Dim lzCIObject1 As CIObject = Nothing
        Dim lzLiveObjects1 As LiveObjects = Nothing
        Select Case lstrCode
            Case "CIV", "CI", "CIS"
                lintResult = CimeraGlobal.gzSession.GetCI(rstrObjID, lzCIObject1, lzError, ge_CIDetail.AllFields, False, True, lzLiveObjects1)

                ' Codes 1 to 4 show the error and go on, while any code above 4 returns Nothing
                ' before the form is created.
                If lintResult > 0 Then
                    Form_ErrorDisplay.Display(lzError)
                    If lintResult > 4 Then
                        Exit Function
                    End If
                End If
            ' Link IDs skip the CI fetch and go straight to the log query.
            Case "OLK"

        End Select
        Dim lzActionsForm As New Form_Actions

        Dim lzCondition1 As QueryCondition
        lzCondition1 = New QueryCondition("FLD:A$ACTPRIMARYOBJID", QueryCondition.QueryOperator.Equals, rstrObjID)
        Dim lzPrimaryOR As QueryOR
        ' The OR block starts with the primary-ID match, and the conditions added below widen it
        ' so that an activity matching any one of the fields is returned.
        lzPrimaryOR = New QueryOR(lzCondition1)

        'If the object is a person or a TTY then look for ojects in the secondary object fields as well
        Select Case rstrObjID.Split(":"c)(0)
            Case "CI", "CIS", "CIV", "GRP", "ROL", "USR"
                Dim lsecondaryCondition1 As QueryCondition
                lsecondaryCondition1 = New QueryCondition("FLD:A$ACTSECONDARYOBJID1", QueryCondition.QueryOperator.Equals, rstrObjID)
                lzPrimaryOR.QueryBlocks.Add(lsecondaryCondition1)

                Dim lsecondaryCondition2 As QueryCondition
                lsecondaryCondition2 = New QueryCondition("FLD:A$ACTSECONDARYOBJID2", QueryCondition.QueryOperator.Equals, rstrObjID)
                lzPrimaryOR.QueryBlocks.Add(lsecondaryCondition2)
        End Select

        Dim lzActivityQuery As TransactionLogQuery
        lzActivityQuery = New TransactionLogQuery(True, lzPrimaryOR)
        Dim lzActivities As ActivityCollection
        lzActivities = Nothing

        lzError = New ErrorInfo
        lintResult = CimeraGlobal.gzSession.QueryTransactionLog(lzActivityQuery, lzActivities, lzError)
        If lintResult > 0 Then
            Form_ErrorDisplay.Display(lzError)
            If lintResult > 4 Then
                ' The form already exists at this point, so it is disposed here before Display
                ' returns Nothing.
                lzActionsForm.Dispose()
                Exit Function
            End If
        End If

        ' A title is set only when activities came back; otherwise the form keeps its default
        ' text.
        If lzActivities.Count > 0 Then
            Select Case rstrObjID.Split(":"c)(0)
                Case "CI", "CIV", "CIS"
                    lzActionsForm.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzActivities.Item(1).PrimaryObjectSpec)
                Case "OLK"
                    Dim lzAction As Action
                    lzAction = lzActivities.Item(1).Actions.Item(0)

                    Dim lstrSecondary1 As String
                    lstrSecondary1 = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzAction.SecondaryObjectSpec1)
                    Dim lstrSecondary2 As String
                    lstrSecondary2 = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzAction.SecondaryObjectSpec2)
                    Dim lstrRelationship As String
                    ' The relationship is the trimmed text before the first slash of the primary
                    ' spec, so "Owns / x" gives "Owns" and a title such as "History of Link: A -
                    ' Owns - B".
                    lstrRelationship = lzAction.PrimaryObjectSpec.Split("/"c)(0).Trim
                    lzActionsForm.Text = "History of Link: " & lstrSecondary1 & " - " & lstrRelationship & " - " & lstrSecondary2
                Case Else
                    ' Other types take their title from the first activity whose primary ID
                    ' matches the requested ID, ignoring case; if none matches, the title is left
                    ' unchanged.
                    For Each lzItem As Activity In lzActivities
                        If lzItem.PrimaryObjectID.ToUpper = rstrObjID.ToUpper Then
                            lzActionsForm.Text = "History of " & lzItem.PrimaryObjectSpec
                            Exit For
                        End If
                    Next
            End Select
        End If

        lzActionsForm.Initialize(rstrObjID, lzActivities, rzContextList)
        lzActionsForm.Show()
        Return lzActionsForm

    End Function

#Region "Class Variables"
    Private mstrCurrentObjID As String
    Private mzContextList As ContextList
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Runs once from Display before Show, and chains this form's context onto the caller's context
    ''' list.
    ''' </summary>
    Private Sub Initialize(
        ByVal rstrObjID As String,
        ByRef rzActivities As ActivityCollection,
        ByRef rzContextList As ContextList)
        'Purpose:  Initializes form

        'Set up standard location/size
        LoadLocationAndSize()

        'Save Form context in our context collection
        mzContextList = New ContextList(rzContextList, New Context(Me))

        ' A new list view replaces lvwActions and is configured through ActionsListControl before
        ' any activities are loaded into it.
        lvwActions = New ActionsListView
        lvwActions.MultiSelect = False

        lvwActions.ContextMenuStrip = ActionsContextMenu
        ActionsListControl.Initialise(lvwActions, False)
        mstrCurrentObjID = rstrObjID

        lvwActions.Load(rzActivities, rstrObjID)

        ' The ID is added to recent items even when no activities were found.
        CimeraGlobal.gzSession.RecentItemsList.Add(rstrObjID)

    End Sub
#End Region

#Region "User Events"
    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        'Purpose:  Respond to Close button click

        Try
            Me.Close()
            ' Any exception during close or dispose is wrapped as CIM001 and shown rather than
            ' propagated.
            MyBase.Dispose()

        Catch lzEx As System.Exception
            'Unexpected error - did not get an error object back from called code.
            'Need to create one.
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

#End Region

End Class
