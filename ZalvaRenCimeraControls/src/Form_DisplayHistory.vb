Imports ZalvaRen.Cimera.Common

''' <summary>
''' Window listing every transaction-log activity that names an object, either as primary object or
''' as a link end.
''' </summary>
Public Class Form_DisplayHistory
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Private mzContextList As ContextList

    ''' <summary>
    ''' Returns Nothing when the access check or the log query returns a code above 4. Codes 1 to 4
    ''' show the error and carry on.
    ''' </summary>
    Public Shared Function Display(ByVal rstrObjID As String, _
                                     ByRef rzContextList As ContextList) As Form_DisplayHistory

        Dim rzErrorInfo As New ErrorInfo
        Dim rintRC As Integer

        'If not administrator then check that user has access to enquire on this object

        'This code had to be inserted because this form is called from this library and can't call the location form 
        '(in another library)
        If CimeraGlobal.gzSession.User.IsAdministrator = False Then
            ' The object type is the text before the first colon. An id without a colon is treated
            ' as its own type.
            Dim strObjType As String = rstrObjID.Split(":"c)(0)
            'Typically only need CI access - if other functionality is required in the future, extend here...
            If strObjType = "CIV" OrElse strObjType = "CI" OrElse strObjType = "CIS" Then

                Dim rzCI As CIObject = Nothing
                Dim rzLiveObjects As LiveObjects = Nothing

                ' Used only as an access check for non-administrators. The loaded CI is not used
                ' afterwards.
                rintRC = CimeraGlobal.gzSession.GetCI(rstrObjID, rzCI, rzErrorInfo, ge_CIDetail.Full, False, True, rzLiveObjects)

                If rintRC > 0 Then Form_ErrorDisplay.Display(rzErrorInfo)
                If rintRC > 4 Then
                    Return Nothing
                End If
            End If
        End If


        Dim rzForm_DisplayHistory As New Form_DisplayHistory

        ' Build a query to get all the history for the input object
        Dim rzQueryCondition As New QueryCondition("FLD:A$ACTPRIMARYOBJID", QueryCondition.QueryOperator.Equals, rstrObjID)
        ' We may as well add an OR query too, since active links have their object ids stuffed in the secondary object
        ' ids. If the object is some other object type, the link situation will never apply so it can be excluded from the query
        ' conditions.
        Dim rzQueryOR As New QueryOR(rzQueryCondition)


        Dim rstrObjectType As String = rstrObjID.Split(":"c)(0)

        ' Only these types can sit in the secondary ids of a link, so other types are matched on
        ' the primary id alone.
        If rstrObjectType = "CI" OrElse rstrObjectType = "CIS" OrElse rstrObjectType = "CIV" OrElse rstrObjectType = "GRP" OrElse rstrObjectType = "ROL" OrElse rstrObjectType = "USR" Then

            Dim rzQueryConditionOR1 As New QueryCondition("FLD:A$ACTSECONDARYOBJID1", QueryCondition.QueryOperator.Equals, rstrObjID)
            rzQueryOR.QueryBlocks.Add(rzQueryConditionOR1)

            Dim rzQueryConditionOR2 As New QueryCondition("FLD:A$ACTSECONDARYOBJID2", QueryCondition.QueryOperator.Equals, rstrObjID)
            rzQueryOR.QueryBlocks.Add(rzQueryConditionOR2)
        End If

        ' Queries the transaction log for all records that involve the input object id
        Dim rzTransactionLogQuery As New TransactionLogQuery(True, rzQueryOR)

        Dim rzActivities As ActivityCollection = Nothing
        rzErrorInfo = New ErrorInfo

        rintRC = CimeraGlobal.gzSession.QueryTransactionLog(rzTransactionLogQuery, rzActivities, rzErrorInfo)


        If rintRC > 0 Then Form_ErrorDisplay.Display(rzErrorInfo)
        If rintRC > 4 Then
            Return Nothing
        End If

        ' With no activities the title stays at the designer default "Audit History".
        If rzActivities.Count > 0 Then
            Dim rstrObjectTypeID As String = rstrObjID.Split(":"c)(0)

            ' modify the form text
            ' This could be complete nonsense because we could be getting history for a custom object
            ' but this usage will do to start with.
            If rstrObjectTypeID = "CI" OrElse rstrObjectTypeID = "CIV" OrElse rstrObjectTypeID = "CIS" Then
                ' Use an activity whose primary object is the input object. If none matches, the
                ' default title is kept.
                For Each rzActivity As Activity In rzActivities
                    If rzActivity.PrimaryObjectID.ToUpper = rstrObjID.ToUpper Then
                        rzForm_DisplayHistory.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzActivity.PrimaryObjectSpec)
                        Exit For
                    End If
                Next rzActivity
            ElseIf rstrObjectTypeID = "OLK" Then
                Dim rzAction As ZalvaRen.Cimera.Common.Action = rzActivities(1).Actions.Find(Function(a) a.PrimaryObjectID.ToUpper = rstrObjID.ToUpper)
                Dim rstrSecondaryObjectSpec1 As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec1)
                Dim rstrSecondaryObjectSpec2 As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec2)

                ' The link type is the trimmed text before the first "/" of the link's primary
                ' spec, named through the cache as the history's rows are.
                Dim rstrLinkType As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.PrimaryObjectSpec.Split("/"c)(0).Trim)

                rzForm_DisplayHistory.Text = "History of Link: " & rstrSecondaryObjectSpec1 & " - " & rstrLinkType & " - " & rstrSecondaryObjectSpec2
            Else
                ' Search for an activity with the same id as the input object
                For Each rzActivity As Activity In rzActivities
                    ' Ids are compared without regard to case. If none matches, the default title
                    ' is kept.
                    If rzActivity.PrimaryObjectID.ToUpper = rstrObjID.ToUpper Then
                        rzForm_DisplayHistory.Text = "History of " & rzActivity.PrimaryObjectSpec
                        Exit For
                    End If
                Next rzActivity
            End If
        End If

        ' Filled before Show so the window never appears empty.
        rzForm_DisplayHistory.Initialize(rstrObjID, rzActivities, rzContextList)
        rzForm_DisplayHistory.Show()

        Return rzForm_DisplayHistory

    End Function

    Private Sub Initialize(ByVal rstrObjID As String, _
                        ByVal rzActivities As ActivityCollection, ByVal rzContextList As ContextList)

        LoadLocationAndSize()

        ' The caller's context list is extended with this form rather than shared.
        Me.mzContextList = New ContextList(rzContextList, New Context(Me))

        Me.AuditHistory.Initialise(rstrObjID, rzActivities)

        ' Every successful display adds the id to the recent items, even if it is already there.
        CimeraGlobal.gzSession.RecentItemsList.Add(rstrObjID)

    End Sub
End Class
