Imports ZalvaRen.Cimera.Common

''' <summary>
''' The Args passed into the Post Processing Exit Routine. 
''' </summary>
''' <remarks></remarks>
Public Class UpdateServerPostProcExitArgs
	Inherits ExitArgs
	''' <summary>
	''' Holds the context for an update-server post-processing exit. It keeps the same fields as
	''' the pre-processing args, and Exit_ProcessRequest forwards them to ProcessRequests in its
	''' own branch with identical arguments.
	''' </summary>
	Private miRequestProcessor As IProcessUpdateServerRequests
	Private mzUserCreds As UserCredentials
	Private mstrSessionID As String
	Private miCimeraDataManager As ICimeraDataManager
	Private mzServerRequests As ServerRequests
	Private mzNotifications As NotificationList
	Private mzReason As ReasonInfo
	Private mzObjectBucket As LiveObjects
	
	Public Sub New( _
	  ByVal riRequestProcessor As IProcessUpdateServerRequests, _
	  ByVal rzUserCreds As UserCredentials, _
	  ByVal rstrSessionID As String, _
	  ByVal riCimeraDataManager As ICimeraDataManager, _
	  ByVal rzServerRequests As ServerRequests, _
	  ByVal rzNotifications As NotificationList, _
	  ByVal rzReason As ReasonInfo, _
	  ByVal rzObjectBucket As LiveObjects, _
	  ByVal rzExitData As ExitData)
		' ExitMessage starts empty for each instance, so a post-processing exit does not see
		' the message left by the pre-processing exit.
		MyBase.New(rzExitData)
		miRequestProcessor = riRequestProcessor
		mzUserCreds = rzUserCreds
		mstrSessionID = rstrSessionID
		miCimeraDataManager = riCimeraDataManager
		mzServerRequests = rzServerRequests
		mzNotifications = rzNotifications
		mzReason = rzReason
		mzObjectBucket = rzObjectBucket
	End Sub
	''' <summary>
	''' a reference to the object that is handling the current request. 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property RequestProcessor() As IProcessUpdateServerRequests
		Get
			Return miRequestProcessor
		End Get
	End Property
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
			Return miCimeraDataManager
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
			' Each request made through ExitClasses merges this Reason with the per-call
			' reason; the value held here stays as constructed.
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
			' The reference returned here is the one passed to ProcessRequests, so items added
			' by the exit reach the processor.
			Return mzObjectBucket
		End Get
	End Property
	
End Class
