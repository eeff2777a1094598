Imports ZalvaRen.Cimera.Common


''' <summary>
''' The Args passed into the Post Processing Exit Routine. 
''' </summary>
''' <remarks></remarks>
Public Class UpdateServerPostCommitExitArgs
	Inherits ExitArgs
	''' <summary>
	''' Holds the context for a post-commit exit. There is no RequestProcessor field, and
	''' Exit_ProcessRequest has no branch for this type, so the ExitClasses request helpers
	''' cannot run requests from a post-commit exit.
	''' </summary>
	Private mzUserCreds As UserCredentials
	Private mstrSessionID As String
	Private miDataManager As ICimeraDataManager
	Private mzServerRequests As ServerRequests
	Private mzNotifications As NotificationList
	Private mzReason As ReasonInfo
	Private mzObjectBucket As LiveObjects
	
	Public Sub New( _
	  ByVal rzUserCreds As UserCredentials, _
	  ByVal rstrSessionID As String, _
	  ByVal riDataManager As ICimeraDataManager, _
	  ByVal rzServerRequests As ServerRequests, _
	  ByVal rzNotifications As NotificationList, _
	  ByVal rzReason As ReasonInfo, _
	  ByVal rzObjectBucket As LiveObjects, _
	  ByVal rzExitData As ExitData)
		' The base creates a fresh ExitMessage here, separate from the messages of the pre-
		' and post-processing exits.
		MyBase.New(rzExitData)
		mzUserCreds = rzUserCreds
		mstrSessionID = rstrSessionID
		miDataManager = riDataManager
		mzServerRequests = rzServerRequests
		mzNotifications = rzNotifications
		mzReason = rzReason
		mzObjectBucket = rzObjectBucket
	End Sub
	''' <summary>
	''' the current UserCredentials.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property UserCreds() As UserCredentials
		Get
			Return mzUserCreds
		End Get
	End Property
	''' <summary>
	''' the current SessionID.
	''' </summary>
	''' <returns></returns>
	''' <remarks>Added to support remote Cimera Servers.</remarks>
	Public ReadOnly Property SessionID() As String
		Get
			Return mstrSessionID
		End Get
	End Property
	''' <summary>
	''' A reference to the CimeraDataManager object.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property CimeraDataManager() As ICimeraDataManager
		Get
			Return miDataManager
		End Get
	End Property
	''' <summary>
	''' the current list of ServerRequests
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property ServerRequests() As ServerRequests
		Get
			Return mzServerRequests
		End Get
	End Property
	''' <summary>
	''' the current list of Notifications.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property Notifications() As NotificationList
		Get
			Return mzNotifications
		End Get
	End Property
	''' <summary>
	''' the current Reason.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property Reason() As ReasonInfo
		Get
			Return mzReason
		End Get
	End Property
	''' <summary>
	''' the current ObjectBucket.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property ObjectBucket() As LiveObjects
		Get
			' The bucket is passed by reference only; this class never copies or changes it.
			Return mzObjectBucket
		End Get
	End Property
	
End Class
