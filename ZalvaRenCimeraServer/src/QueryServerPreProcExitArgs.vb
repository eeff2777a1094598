Imports ZalvaRen.Cimera.Common

''' <summary>
''' The Args passed into the Pre Processing Exit Routine. 
''' </summary>
''' <remarks></remarks>
Public Class QueryServerPreProcExitArgs
	Inherits ExitArgs
	''' <summary>
	''' Holds the query-server context given to a pre-processing exit. Fields are set only in
	''' the constructor and exposed read-only, so an exit can use these objects but cannot
	''' replace them.
	''' </summary>
	Private miRequestProcessor As IProcessQueryServerRequests
	Private miDataManager As ICimeraDataManager
	Private mzServerRequests As ServerRequests
	Private mzObjectBucket As LiveObjects
	
	''' <summary>
	''' ExitClasses.Exit_ProcessRequest has no branch for this type, so its request helpers do
	''' not dispatch anything for these args.
	''' </summary>
	Public Sub New( _
	  ByVal riRequestProcessor As IProcessQueryServerRequests, _
	  ByVal riDataManager As ICimeraDataManager, _
	  ByVal rzServerRequests As ServerRequests, _
	  ByVal rzObjectBucket As LiveObjects, _
	  ByVal rzExitData As ExitData)
		' The base stores ExitData and creates a fresh ExitMessage for this call.
		MyBase.New(rzExitData)
		miRequestProcessor = riRequestProcessor
		miDataManager = riDataManager
		mzServerRequests = rzServerRequests
		mzObjectBucket = rzObjectBucket
	End Sub
	''' <summary>
	''' a reference to the object that is handling the current request. 
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property RequestProcessor() As IProcessQueryServerRequests
		Get
			Return miRequestProcessor
		End Get
	End Property
	''' <summary>
	''' A reference to the DataManager object.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property DataManager() As ICimeraDataManager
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
	''' the current ObjectBucket.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public ReadOnly Property ObjectBucket() As LiveObjects
		Get
			Return mzObjectBucket
		End Get
	End Property

End Class
