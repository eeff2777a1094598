Imports ZalvaRen.Cimera.Common

''' <summary>
''' To decouple the application code from the Cimera Distribution, the Cimera System 
''' provides special entry points that can be used to customize the base functionalty 
''' provided in each release.
''' </summary>
''' <remarks>
''' <para>
''' The ProcessQueryServerRequests() routine is called after a valid query server request 
''' is build on the client and sent to the query server. Just prior to processing the 
''' valid request, the routine ExitProcessQueryServerRequestsPreProcExit() is called. 
''' Application developers can override this routine to pre-process the QueryRequest
''' before it is processed. Providing the base exit routine is called after all 
''' the pre-processing is complete, application developers are assured that a system
''' release will never over-write thiere custom routines.
''' </para>
''' <para>
''' After the request has been processed and the results sent back to the 
''' client, the routine ExitProcessQueryServerRequestsPostProcExit() is called.
''' Application developers can override this routine to Post-process the request
''' before the ProcessQueryServerRequest() routine returns control to the client.
''' </para>
''' </remarks>
Public Class ExitClasses

#Region "UpdateServerRequestProcessor"

	''' <summary>
	''' A convenience routine to the more generalized Exit_ProcessRequest_GetItems().
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rstrObjID"></param>
	''' <param name="reRequiredCIDetail"></param>
	''' <param name="reRequiredCIVDetail"></param>
	''' <param name="reRequiredCIVersionStemDetail"></param>
	''' <param name="rzRelatedQueryParametersCollection"></param>
	''' <param name="rzQueryResults"></param>
	''' <param name="rzCIStems"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_ProcessRequest_GetItem(ByRef rzArgs As ExitArgs, ByVal rstrObjID As String, ByVal reRequiredCIDetail As ge_CIDetail, ByVal reRequiredCIVDetail As ge_CIDetail, ByVal reRequiredCIVersionStemDetail As ge_CIDetail, ByVal rzRelatedQueryParametersCollection As RelatedQueryParametersCollection, ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects) As Integer
		' Wraps the single ID in a one-element KeyList so the IN-query path of GetItems is
		' reused. Return codes and outputs are exactly those of GetItems.
		Return Exit_ProcessRequest_GetItems(rzArgs, _
		   New KeyList(rstrObjID), _
		   reRequiredCIDetail, reRequiredCIVDetail, reRequiredCIVersionStemDetail, _
		   rzRelatedQueryParametersCollection, _
		   rzQueryResults, rzCIStems)
	End Function
	''' <summary>
	''' A convenience routine for getting a list of items using the Server Request Object. Has a performance hit.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzObjIDs"></param>
	''' <param name="reRequiredCIDetail"></param>
	''' <param name="reRequiredCIVDetail"></param>
	''' <param name="reRequiredCIVersionStemDetail"></param>
	''' <param name="rzRelatedQueryParametersCollection"></param>
	''' <param name="rzQueryResults"></param>
	''' <param name="rzCIStems"></param>
	''' <returns></returns>
	''' <remarks>This method should only be used as a last resort because it has a performance penalty.</remarks>
	Public Shared Function Exit_ProcessRequest_GetItems(ByRef rzArgs As ExitArgs, ByVal rzObjIDs As KeyList, ByVal reRequiredCIDetail As ge_CIDetail, ByVal reRequiredCIVDetail As ge_CIDetail, ByVal reRequiredCIVersionStemDetail As ge_CIDetail, ByVal rzRelatedQueryParametersCollection As RelatedQueryParametersCollection, ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects) As Integer
		Try
			' A Nothing or empty ID list sends no query and returns level 0 with two new empty
			' sets. Callers can then use the outputs without a Nothing check.
			If rzObjIDs Is Nothing OrElse rzObjIDs.Count = 0 Then
				rzQueryResults = New LiveObjects
				rzCIStems = New LiveObjects
				Return 0
			End If

			Dim lzQueryCondition As New QueryCondition("FLD:A$CIOBJID", _
			  QueryCondition.QueryOperator.IsAnyOf, rzObjIDs)
			' The object type is fixed to tvCI; only the three detail levels come from the
			' caller.
			Dim lzQuery As New CIQuery(
				CIObject.CIObjectType.All,
				reRequiredCIDetail,
				reRequiredCIVDetail,
				reRequiredCIVersionStemDetail,
				lzQueryCondition,
				False, False, Nothing, False)

			Dim llngRC As Integer = Exit_ProcessRequest_Query(rzArgs, lzQuery, rzRelatedQueryParametersCollection, rzQueryResults, rzCIStems)

			' Levels above 4 are failures. Levels 0 to 4 pass through unchanged with results
			' set. Each level appends its routine name to Diagnostics, building a trail from
			' the innermost failure outward, for example "Exit_ProcessRequests" then "Query"
			' then "GetItems".
			If llngRC > 4 Then
				rzArgs.ExitMessage.Diagnostics += vbCrLf + "Error in ExitClasses::Exit_ProcessRequest_GetItems"
				Return llngRC
			End If

			Return llngRC
		Catch ex As Exception
			' Text and Diagnostics are overwritten, not appended, so any message from a nested
			' call is replaced by this exception's details.
			rzArgs.ExitMessage.Text = "Exception in ExitClasses::Exit_ProcessRequest_GetItems"
			rzArgs.ExitMessage.Diagnostics = ex.ToString()
			Return 12
		End Try
	End Function
	''' <summary>
	''' routine to execute a Query by creating a Query Request, passing it to the Request
	''' Processor, and checking for and processing errors.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzQuery"></param>
	''' <param name="rzQueryResults"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_ProcessRequest_Query( _
	  ByRef rzArgs As ExitArgs, _
	  ByVal rzQuery As Query, _
	  ByRef rzQueryResults As LiveObjects _
	) As Integer
		' CI stems are discarded, and no related query parameters are sent.
		Dim lzResult As LiveObjects = Nothing
		Return Exit_ProcessRequest_Query(rzArgs, rzQuery, Nothing, rzQueryResults, lzResult)
	End Function
	''' <summary>
	''' routine to execute a Query by creating a Query Request, passing it to the Request
	''' Processor, and checking for and processing errors.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzQuery"></param>
	''' <param name="rzRelatedQueryParametersCollection"></param>
	''' <param name="rzQueryResults"></param>
	''' <param name="rzCIStems"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_ProcessRequest_Query(ByRef rzArgs As ExitArgs, ByVal rzQuery As Query, ByVal rzRelatedQueryParametersCollection As RelatedQueryParametersCollection, ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects) As Integer
		Try
			'*** create the Query request
			Dim lzQueryRequest As New ServerRequest_Query(rzQuery, rzRelatedQueryParametersCollection)
			' Each helper builds its own one-request ServerRequests, so the request is always
			' at index 0 when results are read back.
			Dim lzServerRequests As New ServerRequests(lzQueryRequest)
			'*** process the request
			Dim llngRC As Integer = Exit_ProcessRequest(rzArgs, lzServerRequests, Nothing)

			' On failure the ByRef outputs are left as the caller passed them.
			If llngRC > 4 Then
				rzArgs.ExitMessage.Diagnostics += vbCrLf + "Error in ExitClasses::Exit_ProcessRequest_Query"
				Return llngRC
			End If

			'*** pass the Results back to the caller
			rzQueryResults = DirectCast(lzServerRequests(0), ServerRequest_Query).Results
			rzCIStems = DirectCast(lzServerRequests(0), ServerRequest_Query).CIStems
			rzRelatedQueryParametersCollection = DirectCast(lzServerRequests(0), ServerRequest_Query).RelatedQueryParametersCollection
		 
			Return llngRC

		Catch ex As Exception
			rzArgs.ExitMessage.Text = "Exception in ExitClasses::Exit_ProcessRequest_Query"
			rzArgs.ExitMessage.Diagnostics = ex.ToString()
			Return 12
		End Try
	End Function
	''' <summary>
	''' routine to Get a CI for Update by creating a 'GetForUpdate' Request, passing it to the Request
	''' Processor, and checking for and processing errors.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rstrObjID"></param>
	''' <param name="rzCI"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_ProcessRequest_GetCIForUpdate(ByRef rzArgs As ExitArgs, ByVal rstrObjID As String, ByRef rzCI As CIObject) As Integer
		Try
			'*** create the GetCIForUpdate request
			Dim lzGetCIforUpdateRequest As New ServerRequest_GetCIForUpdate(rstrObjID, ge_CIDetail.Full, False, True)
			Dim lzServerRequests As New ServerRequests(lzGetCIforUpdateRequest)
			'*** process the request
			Dim llngRC As Integer = Exit_ProcessRequest(rzArgs, lzServerRequests, Nothing)

			If llngRC > 4 Then
				rzArgs.ExitMessage.Diagnostics += vbCrLf + _
				  "Error in ExitClasses::Exit_ProcessRequest_GetCIForUpdate. CI=" + rstrObjID
				Return llngRC
			End If

			'*** pass the Results back to the caller
			rzCI = DirectCast(lzServerRequests(0), ServerRequest_GetCIForUpdate).CI

			' Returns 0 rather than llngRC, so a warning level from 1 to 4 is not reported to
			' the caller.
			Return 0

		Catch lzException As Exception
			rzArgs.ExitMessage.Text = "Exception in ExitClasses::" + _
			  "Exit_ProcessRequest_GetCIForUpdate getting CI ForUpdate. CI=" + rstrObjID
			rzArgs.ExitMessage.Diagnostics = lzException.ToString()
			Return 12
		End Try

	End Function
	''' <summary>
	''' routine to update a CI by creating an 'UpdateCI' Request, passing it to the Request
	''' Processor, and checking for and processing errors.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzCIToUpdate"></param>
	''' <param name="rblnSilentUpdate"></param>
	''' <param name="rzReason"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_ProcessRequest_UpdateCI(ByRef rzArgs As ExitArgs, ByRef rzCIToUpdate As CIObject, ByVal rblnSilentUpdate As Boolean, ByRef rzReason As ReasonInfo) As Integer
		' Set before the Try so the Catch message can use it. It stays empty if rzCIToUpdate
		' is Nothing.
		Dim lstrCIName As String = ""
		Try
			lstrCIName = rzCIToUpdate.ToString() + " (" + rzCIToUpdate.ObjectID + ")"

			'*** Clone the CIObject to avoid a marshalling bug during cross-AppDomain calls when 
			'    using the Console Client.
			Dim lzCloneOfCIToUpdate As CIObject = rzCIToUpdate.Clone()
			
			'*** create the Query request
			Dim lzUpdateCIRequest As ServerRequest
			If rblnSilentUpdate Then
				lzUpdateCIRequest = New ServerRequest_UpdateCI_Silent(lzCloneOfCIToUpdate)
			Else
				lzUpdateCIRequest = New ServerRequest_UpdateCI(lzCloneOfCIToUpdate)
			End If
			Dim lzServerRequests As New ServerRequests(lzUpdateCIRequest)
			'*** process the request
			Dim llngRC As Integer = Exit_ProcessRequest(rzArgs, lzServerRequests, rzReason)

			If llngRC > 4 Then
				rzArgs.ExitMessage.Diagnostics += vbCrLf + _
				  "Error in ExitClasses::Exit_ProcessRequest_UpdateCI. " + _
				  "Updating CI " + lstrCIName
				Return llngRC
			End If

			'*** pass the Results back to the caller
			rzCIToUpdate = DirectCast(lzServerRequests(0), ServerRequest_UpdateCI).UpdatedCI
			Return 0

		Catch lzException As Exception
			rzArgs.ExitMessage.Text = "Exception in ExitClasses::Exit_ProcessRequest_UpdateCI. " + _
			  "Updating  CI " + lstrCIName
			rzArgs.ExitMessage.Diagnostics = lzException.ToString()
			Return 12
		End Try

	End Function
	''' <summary>
	''' routine to process the passed ServerRequests.
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzServerRequests"></param>
	''' <param name="rzReason"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function Exit_ProcessRequest(ByRef rzArgs As ExitArgs, ByRef rzServerRequests As ServerRequests, ByRef rzReason As ReasonInfo) As Integer
		Dim lstrExitRoutineName As String = ""
		Try
			'*** Create an ErrorInfo object
			Dim lzErrorInfo As New ErrorInfo
			' Select Case True takes the first matching TypeOf branch. Any other ExitArgs type
			' matches no branch, and no request is processed.
			Select Case True
				Case TypeOf rzArgs Is UpdateServerPreProcExitArgs
					Dim lzUpdateServerExitArgs As UpdateServerPreProcExitArgs = _
					  DirectCast(rzArgs, UpdateServerPreProcExitArgs)
					lstrExitRoutineName = "UpdateServerPreProcExitArgs"
					lzUpdateServerExitArgs.RequestProcessor.ProcessRequests( _
					  lzUpdateServerExitArgs.UserCreds, _
					  lzUpdateServerExitArgs.SessionID, _
					  lzUpdateServerExitArgs.CimeraDataManager, _
					  rzServerRequests, _
					  lzUpdateServerExitArgs.Notifications, _
					  ReasonInfo.Merge(lzUpdateServerExitArgs.Reason, rzReason), _
					  lzUpdateServerExitArgs.ObjectBucket, _
					  lzUpdateServerExitArgs.ExitData, _
					  lzErrorInfo)
				Case TypeOf rzArgs Is UpdateServerPostProcExitArgs
					Dim lzUpdateServerExitArgs As UpdateServerPostProcExitArgs = _
					  DirectCast(rzArgs, UpdateServerPostProcExitArgs)
					lstrExitRoutineName = "UpdateServerPostProcExitArgs"
					lzUpdateServerExitArgs.RequestProcessor.ProcessRequests( _
					  lzUpdateServerExitArgs.UserCreds, _
					  lzUpdateServerExitArgs.SessionID, _
					  lzUpdateServerExitArgs.CimeraDataManager, _
					  rzServerRequests, _
					  lzUpdateServerExitArgs.Notifications, _
					  ReasonInfo.Merge(lzUpdateServerExitArgs.Reason, rzReason), _
					  lzUpdateServerExitArgs.ObjectBucket, _
					  lzUpdateServerExitArgs.ExitData, _
					  lzErrorInfo)
			End Select
			' The message is set only for a positive RC; on 0 the ExitMessage is left
			' unchanged. Callers append their own names to these Diagnostics.
			If lzErrorInfo.RC > 0 Then
				rzArgs.ExitMessage.Text = "Error in Exit routine."
				rzArgs.ExitMessage.Diagnostics = _
				  "Error in ExitClasses::Exit_ProcessRequests (" + lstrExitRoutineName + ") calling Request Processor." + vbCrLf +
				  lzErrorInfo.ToString()
			End If
			Return lzErrorInfo.RC

		Catch lzException As Exception
			rzArgs.ExitMessage.Text = "Exception in Exit Routine."
			rzArgs.ExitMessage.Diagnostics = "Exception in ExitClasses::" + _
			  "Exit_ProcessRequests (" + lstrExitRoutineName + ")." + vbCrLf +
			  "Exception processing : " + rzServerRequests(0).GetType().ToString() + vbCrLf + vbCrLf +
			  lzException.ToString()
			Return 12
		End Try

	End Function
	''' <summary>
	''' Builds the link in memory only, with no server request, so level 12 comes only from an
	''' exception in the constructor.
	''' </summary>
	Public Shared Function Exit_GetNewCILink(ByRef rzArgs As ExitArgs, ByVal rzValidLinkKey As ValidLinkKey, ByVal rstrSourceObjID As String, ByRef rstrTargetObjID As String, ByRef rzNewCILink As CILink) As Integer
		Try
			'*** BUILD THE CI LINK FROM SCRATCH
			rzNewCILink = New CILink("", ge_CILinkDetail.ExpandedLink, rzValidLinkKey, rstrSourceObjID, rstrTargetObjID, Nothing, Nothing)
		 
			Return 0
		Catch lzException As Exception
			rzArgs.ExitMessage.Text = "Exception in Exit Routine."
			rzArgs.ExitMessage.Diagnostics = "Exception in ExitClasses::GetNewCILink." + vbCrLf +
			  lzException.ToString()
			Return 12
		End Try
	End Function
	''' <summary>
	''' routine to add the specified object to the Object Bucket
	''' </summary>
	''' <param name="rzArgs"></param>
	''' <param name="rzObjectIDsToAdd"></param>
	''' <param name="rzObjectsToAdd"></param>
	''' <param name="rzObjectBucket"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Exit_AddItemsToObjectBucket(ByRef rzArgs As ExitArgs, ByVal rzObjectIDsToAdd As KeyList, ByVal rzObjectsToAdd As LiveObjects, ByVal rzObjectBucket As LiveObjects) As Integer
		'*** Add the passed objects
		If rzObjectsToAdd IsNot Nothing Then
			' This routine has no Try, so an exception here or from a Nothing bucket reaches
			' the caller instead of becoming level 12. Objects passed in are added before any
			' IDs are fetched.
			rzObjectBucket.AddIfNotPresent(rzObjectsToAdd)
		End If

		'*** Get the additional CIs and add them.
		If rzObjectIDsToAdd IsNot Nothing Then
			Dim lzAdditionalObjects As LiveObjects = Nothing
			' Uses shallow CI detail with all version fields, and discards CI stems by passing
			' Nothing. An empty ID list gives level 0 and an empty set.
			Dim llngErrorLevel As Integer = Exit_ProcessRequest_GetItems(rzArgs, rzObjectIDsToAdd, ge_CIDetail.Summary, ge_CIDetail.AllFields, ge_CIDetail.AllFields, Nothing, lzAdditionalObjects, Nothing)
			' On failure nothing fetched is added, but objects from rzObjectsToAdd are already
			' in the bucket.
			If llngErrorLevel > 4 Then
				Return llngErrorLevel
			End If
			rzObjectBucket.AddIfNotPresent(lzAdditionalObjects)
			' Returns the fetch level, so a warning up to 4 reaches the caller.
			Return llngErrorLevel
		End If

		Return 0
	End Function

#End Region

End Class
