Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Runs a query and returns its results in the same message. The KnownType attributes list every
''' concrete Query the deserializing constructor can rebuild, so a new query type needs both an
''' attribute here and a Case below.
''' </summary>
<Serializable()> _
<KnownType(GetType(CIQuery))> _
<KnownType(GetType(CILinkQuery))> _
<KnownType(GetType(TransactionLogQuery))> _
Public Class ServerRequest_Query
    Inherits QueryServerRequest

    Public Query As Query
    Public RelatedQueryParametersCollection As RelatedQueryParametersCollection
    ''' <summary>
    ''' Results and CIStems are not set by the constructor and are only restored when their slots
    ''' hold a value.
    ''' </summary>
    Public Results As LiveObjects
    Public CIStems As LiveObjects

    Public Sub New(ByVal rzQuery As Query, ByVal rzRelatedQueryParametersCollection As RelatedQueryParametersCollection)
        'Assign parameters
        Query = rzQuery
        RelatedQueryParametersCollection = rzRelatedQueryParametersCollection

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    ''' <summary>
    ''' Every message travels as a single string under the "BASE" key. It is parsed back into a
    ''' SerializedObject and handed to the constructor below, so both deserialization paths share
    ''' one slot layout.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Slots are read by position and must stay in step with the argument order in SerializeObject:
    ''' 0 Query, 1 related parameters, 2 Results, 3 CIStems.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        Dim zSO As SerializedObject, lstrType As String

        ' Slot 0 is read with no IsNull test, unlike the later slots, so a message is expected
        ' always to hold a query.
        zSO = rzSO.GetSO(0)
        lstrType = zSO.ClassName
        ' The class name stored with the nested object picks the concrete query type. A name not
        ' listed here leaves Query as Nothing rather than raising an error.
        Select Case lstrType
            Case GetType(CIQuery).Name
                Query = New CIQuery(zSO)
            Case GetType(CILinkQuery).Name
                Query = New CILinkQuery(zSO)
            Case GetType(TransactionLogQuery).Name
                Query = New TransactionLogQuery(zSO)
        End Select

        If rzSO.IsNull(1) = False Then
            RelatedQueryParametersCollection = New RelatedQueryParametersCollection(rzSO.GetSO(1))
        End If
        If rzSO.IsNull(2) = False Then
            Results = New LiveObjects(rzSO.GetSO(2))
        End If
        If rzSO.IsNull(3) = False Then
            CIStems = New LiveObjects(rzSO.GetSO(3))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        ' The Nothing after the type name appears in every message in this file. The slot numbers
        ' used when reading count only the values after it, so Query is slot 0 here.
        Return New SerializedObject(Me.GetType().Name, Nothing, Query, RelatedQueryParametersCollection, Results, CIStems)
    End Function
#End Region

End Class

''' <summary>
''' Full-text index search for one page of hits. The permitted buckets and item types are sent with
''' the query, and the page comes back in Results.
''' </summary>
<Serializable()> _
Public Class ServerRequest_IndexQuery
    Inherits IndexQueryServerRequest

    Public QueryString As String
    Public ResultStartPoint As Integer
    Public ResultsRequired As Integer
    Public ReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes
    Public Results As IndexQueryPage


    Public Sub New(ByVal rstrQueryString As String, ByVal rintResultsStartPoint As Integer, ByVal rintResultsRequired As Integer, ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes)
        'Assign parameters
        QueryString = rstrQueryString
        ResultStartPoint = rintResultsStartPoint
        ResultsRequired = rintResultsRequired
        ReadPermittedBucketsAndItemTypes = rzReadPermittedBucketsAndItemTypes

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Integers travel as strings and are parsed with CInt, so a start point of 40 is written as
    ''' "40" and read back as 40. A non-numeric slot throws InvalidCastException. Slot 3 has no
    ''' IsNull test, so ReadPermittedBucketsAndItemTypes is expected to be set before sending.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        QueryString = rzSO.GetString(0)
        ResultStartPoint = CInt(rzSO.GetString(1))
        ResultsRequired = CInt(rzSO.GetString(2))
        ReadPermittedBucketsAndItemTypes = New ReadPermittedBucketsAndItemTypes(rzSO.GetSO(3))
        If rzSO.IsNull(4) = False Then
            Results = New IndexQueryPage(rzSO.GetSO(4))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, QueryString, ResultStartPoint, ResultsRequired, ReadPermittedBucketsAndItemTypes, Results)
    End Function
#End Region

End Class

''' <summary>
''' Asks for a preview of one indexed attachment. It declares no database access level.
''' </summary>
<Serializable()> _
Public Class ServerRequest_IndexQueryGetAttachmentPreview
    Inherits IndexQueryServerRequest

    Public Query As String
    Public ILMID As String
    ''' <summary>
    ''' HighlitText is not set by the constructor. It occupies slot 2 and is read back without an
    ''' IsNull test, unlike the optional objects elsewhere in this file.
    ''' </summary>
    Public HighlitText As String

    Public Sub New(ByVal rstrQuery As String, ByVal rstrILMID As String)
        'Assign parameters
        Query = rstrQuery
        ILMID = rstrILMID

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Query = rzSO.GetString(0)
        ILMID = rzSO.GetString(1)
        HighlitText = rzSO.GetString(2)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, Query, ILMID, HighlitText)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetPlugInFileList
    Inherits QueryServerRequest

    Public PlugInFiles As SerializableFileInfoCollection 'This structure has been created specifically to avoid the 'An exception (ExceptionCode.AuthorizationManagerCheckAccessFailure) has occurred in the authorization manager' exception raised when a Window's DirectoryInfo instance is serialized in order to return it to a client application on a non-Windows client.  That exception occurs regardless of the ProtectionLevel setting.

    Public Sub New()
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)

        If rzSO.IsNull(0) = False Then
            PlugInFiles = New SerializableFileInfoCollection(rzSO.GetSO(0))
        End If

    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, PlugInFiles)
    End Function
#End Region

End Class

''' <summary>
''' Fetches one item at the requested detail, optionally with its linked items. The KnownType
''' attributes must cover every CIObject subclass handled by the Select Case in the deserializing
''' constructor.
''' </summary>
<Serializable()> _
<KnownType(GetType(CIStem))> _
<KnownType(GetType(CIVersion))> _
<KnownType(GetType(NonVersionableCI))> _
Public Class ServerRequest_GetReadOnlyCI
    Inherits QueryServerRequest

    Public ID As String
    Public RequiredDetail As ge_CIDetail
    Public CI As CIObject
    Public LinkedItemsRequired As Boolean 'By default this boolean set to false is interpreted by the server to mean: get all linked items otherwise a populated collection will be interpreted as meaning that only items linked to the item through the specified types should be returned.
    'If this collection is populated then LinkedItemsRequired should be True.  An empty collection is then interpreted by the server as meaning that all linked items should be returned regardless of their link type.
    Public TYP_VLK_DisplayLinkedItemsTrue As KeyList 'Added in version 3.263 this collection specify the types of live object links to be displayed
    Public LinkedItems As LiveObjects
    Public IgnoreLinkedItemsInFinalState As Boolean 'Added in version 3.263 this boolean allows the server to be instructed that linked items in their final state, and items linked to those items, must not be returned regardless of the link type.  The exception is final state items linked to intermediate state versions.  Note that this can produce a cluttered diagram because it tends to show lines between items that otherwise appear to have no link.
    Public TYP_VLK_IgnoreLinkedItemsInFinalState As KeyList 'Added in version 3.263 this collection specify the types of colored live object links that must not be displayed because items at their destination have reached their final state and are therefore no longer relevant.  The exception to this rule is that the origin of final state items linked to intermediate state versions whose link type is specified here will be displayed.

    ''' <summary>
    ''' With every link option left at its default of False or Nothing, this is a plain fetch of the
    ''' item. A Nothing rstrID throws NullReferenceException on ToUpper.
    ''' </summary>
    Public Sub New(ByVal rstrID As String, ByVal reRequiredDetail As ge_CIDetail, _
                   Optional ByVal rblnLinkedItemsRequired As Boolean = False, _
                   Optional ByVal rzTYP_VLK_DisplayLinkedItemsTrue As KeyList = Nothing, _
                   Optional ByVal rblnIgnoreLinkedItemsInFinalState As Boolean = False, _
                   Optional ByVal rzTYP_VLK_IgnoreLinkedItemsFinalState As KeyList = Nothing)
        'Assign parameters
        ID = rstrID.ToUpper 'makes sure case is OK
        RequiredDetail = reRequiredDetail
        LinkedItemsRequired = rblnLinkedItemsRequired
        TYP_VLK_DisplayLinkedItemsTrue = rzTYP_VLK_DisplayLinkedItemsTrue
        IgnoreLinkedItemsInFinalState = rblnIgnoreLinkedItemsInFinalState
        TYP_VLK_IgnoreLinkedItemsInFinalState = rzTYP_VLK_IgnoreLinkedItemsFinalState

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Slot layout: 0 ID, 1 RequiredDetail, 2 LinkedItemsRequired, 3 display link types, 4
    ''' IgnoreLinkedItemsInFinalState, 5 ignored link types, 6 CI, 7 LinkedItems. It must stay in
    ''' step with SerializeObject. Slots 2 and 4 are always read, while the key lists and objects
    ''' are optional.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        Dim zSO As SerializedObject, lstrType As String

        ' Only the other constructor upper-cases ID, so a value read from a message is kept
        ' exactly as it arrived.
        ID = rzSO.GetString(0)
        ' The enum travels as its integer value, so a member written as 2 is read back as 2.
        ' Client and server must number ge_CIDetail the same way.
        RequiredDetail = CType(CInt(rzSO.GetString(1)), ge_CIDetail)
        ' Booleans travel as text. CBool accepts "True", "False" or a number, with any nonzero
        ' number giving True.
        LinkedItemsRequired = CBool(rzSO.GetString(2))
        If rzSO.IsNull(3) = False Then
            TYP_VLK_DisplayLinkedItemsTrue = New KeyList(rzSO.GetSO(3))
        End If
        IgnoreLinkedItemsInFinalState = CBool(rzSO.GetString(4))
        If rzSO.IsNull(5) = False Then
            TYP_VLK_IgnoreLinkedItemsInFinalState = New KeyList(rzSO.GetSO(5))
        End If


        ' CI is rebuilt by class name, and an unlisted name leaves CI as Nothing.
        If rzSO.IsNull(6) = False Then
            zSO = rzSO.GetSO(6)
            lstrType = zSO.ClassName
            Select Case lstrType
                Case GetType(CIStem).Name
                    CI = New CIStem(zSO)
                Case GetType(CIVersion).Name
                    CI = New CIVersion(zSO)
                Case GetType(NonVersionableCI).Name
                    CI = New NonVersionableCI(zSO)
            End Select
        End If

        If rzSO.IsNull(7) = False Then
            LinkedItems = New LiveObjects(rzSO.GetSO(7))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ID, RequiredDetail, LinkedItemsRequired, TYP_VLK_DisplayLinkedItemsTrue, IgnoreLinkedItemsInFinalState, TYP_VLK_IgnoreLinkedItemsInFinalState, CI, LinkedItems)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetSecProfiles
    Inherits ServerRequest

    Public Profiles As ResourceAccessProfileCollection

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

    Public Sub New()
    End Sub

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        If rzSO.IsNull(0) = False Then Profiles = New ResourceAccessProfileCollection(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, Profiles)
    End Function

#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetSecProfile
    Inherits ServerRequest

    Public ProfileID As String
    Public Profile As ResourceAccessProfile

    Public Sub New(ByVal rstrProfileObjID As String)
        ProfileID = rstrProfileObjID
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ProfileID = rzSO.GetString(0)
        If rzSO.IsNull(1) = False Then Profile = New ResourceAccessProfile(rzSO.GetSO(1))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ProfileID, Profile)
    End Function

#End Region

End Class

<Serializable()> _
Public Class ServerRequest_ReconcileExternalDataSource
    Inherits ServerRequest

    Public ObjectID As String

    Public Sub New(ByVal rstrObjID As String)
        ObjectID = rstrObjID.ToUpper
    End Sub

    ''' <summary>
    ''' Unlike the read-level lookups in this file, this asks for update access with local locking
    ''' and a transaction.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdate_LocalLockingAndTransaction
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ObjectID = rzSO.GetString(0)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ObjectID)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetScheduledJobs
    Inherits QueryServerRequest

    Public ScheduledJobs As ScheduledJobCollection 'Note that this collection will contain local-only objects that are subclasses of ScheduledJobs that represent a previously executed job instance.
    Public QueuedJobs As KeyList   ' IDs of the jobs waiting in the scheduler's queue
    Public RunningJobs As KeyList  ' IDs of the jobs the scheduler is running now
    Public Sub New()

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        If rzSO.IsNull(0) = False Then
            ScheduledJobs = New ScheduledJobCollection(rzSO.GetSO(0))
        End If
        If Not rzSO.IsNull(1) Then QueuedJobs = New KeyList(rzSO.GetSO(1))
        If Not rzSO.IsNull(2) Then RunningJobs = New KeyList(rzSO.GetSO(2))

    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ScheduledJobs, QueuedJobs, RunningJobs)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetScheduledJob
    Inherits QueryServerRequest

    Public ObjectID As String
    Public ScheduledJob As ScheduledJob

    Public Sub New(ByVal rstrObjID As String)
        ObjectID = rstrObjID.ToUpper 'makes sure case is OK
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)

        ObjectID = rzSO.GetString(0)
        If rzSO.IsNull(1) = False Then
            ScheduledJob = New ScheduledJob(rzSO.GetSO(1))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ObjectID, ScheduledJob)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetScheduledJobLogsList
    Inherits ServerRequest

    Public JobObjectID As String
    Public LogFiles As Strings 'The existing collection type was changed to a type that is serialized more compactly

    Public Sub New(ByVal rstrJobObjID As String)
        JobObjectID = rstrJobObjID.ToUpper
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)

        JobObjectID = rzSO.GetString(0)
        If rzSO.IsNull(1) = False Then
            LogFiles = New Strings(rzSO.GetSO(1))
        End If

    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, JobObjectID, LogFiles)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetScheduledJobLogData
    Inherits ServerRequest

    Public JobObjectID As String
    Public LogFileName As String
    ''' <summary>
    ''' LogFileData is not set by the constructor and is read from slot 2 without an IsNull test.
    ''' </summary>
    Public LogFileData As String

    Public Sub New(ByVal rstrJobObjID As String, ByVal rstrLogFileName As String)
        JobObjectID = rstrJobObjID.ToUpper
        ' Only the job ID is upper-cased. The log file name is sent exactly as given.
        LogFileName = rstrLogFileName
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        JobObjectID = rzSO.GetString(0)
        LogFileName = rzSO.GetString(1)
        LogFileData = rzSO.GetString(2)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, JobObjectID, LogFileName, LogFileData)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetObjectSpec
    Inherits QueryServerRequest

    Public ObjectID As String
    Public ObjectSpec As ObjectSpec

    Public Sub New(ByVal rstrObjectID As String)
        ObjectID = rstrObjectID.ToUpper 'Make sure case is consistent
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ObjectID = rzSO.GetString(0)
        If rzSO.IsNull(1) = False Then
            ObjectSpec = New ObjectSpec(rzSO.GetSO(1))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, ObjectID, ObjectSpec)
    End Function
#End Region

End Class


<Serializable()> _
<KnownType(GetType(CIStem))> _
<KnownType(GetType(CIVersion))> _
<KnownType(GetType(NonVersionableCI))> _
Public Class ServerRequest_GetNewCopiedCI
    Inherits ServerRequest
    'Note: This class could be further developed to return the same copied CI in each of the required simple (string) and verbose (XML) formats in a single return trip.
    'However, at the moment all verbose consumers would use the simple version instead of the verbose because there is no automation.  Therefore for efficiency sake, it is best
    'practice to first call this class in order to enable the XSL transformation to occur on the server according to the user's preferences, then call this class a second time
    'requesting the simple format so that the returned string can be passed to the client-side "copy to clipboard" method to avoid the clipboard.setdata method leaving
    'escaped characters in the clipboard data.

    Public CIObjectToCopy As CIObject
    ''' <summary>
    ''' CopiedCI is not set by the constructor. It occupies slot 1, after the item to copy.
    ''' </summary>
    Public CopiedCI As CIObject

    Public Sub New(ByVal rzCIObjectToCopy As CIObject)
        'Assign parameters
        CIObjectToCopy = rzCIObjectToCopy

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Both the item to copy and the copy are optional slots rebuilt by class name. An unlisted
    ''' name leaves that field as Nothing.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        Dim zSO As SerializedObject, lstrType As String

        If rzSO.IsNull(0) = False Then
            zSO = rzSO.GetSO(0)
            lstrType = zSO.ClassName
            Select Case lstrType
                Case GetType(CIStem).Name
                    CIObjectToCopy = New CIStem(zSO)
                Case GetType(CIVersion).Name
                    CIObjectToCopy = New CIVersion(zSO)
                Case GetType(NonVersionableCI).Name
                    CIObjectToCopy = New NonVersionableCI(zSO)
            End Select
        End If


        If rzSO.IsNull(1) = False Then
            zSO = rzSO.GetSO(1)
            lstrType = zSO.ClassName
            Select Case lstrType
                Case GetType(CIStem).Name
                    CopiedCI = New CIStem(zSO)
                Case GetType(CIVersion).Name
                    CopiedCI = New CIVersion(zSO)
                Case GetType(NonVersionableCI).Name
                    CopiedCI = New NonVersionableCI(zSO)
            End Select
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, CIObjectToCopy, CopiedCI)
    End Function
#End Region

End Class

''' <summary>
''' NextAvailableNumber stays 0 until it is set. It is written before KeyName, so slot 0 is the
''' number and slot 1 the key name.
''' </summary>
<Serializable()> _
Public Class ServerRequest_GetNextAvailableNumber
    Inherits ServerRequest

    Public NextAvailableNumber As Integer
    Public KeyName As String

    Public Sub New(ByVal rstrKeyName As String)
        KeyName = rstrKeyName
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdatePlusNAK
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' CInt throws InvalidCastException if slot 0 is not numeric. A number of 7 travels as "7".
        NextAvailableNumber = CInt(rzSO.GetString(0))
        KeyName = rzSO.GetString(1)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, NextAvailableNumber, KeyName)
    End Function
#End Region

End Class

<Serializable()> _
Public Class ServerRequest_GetUsersWithRoleOnGroup
    Inherits ServerRequest

    Public GroupObjID As String
    Public Users As UserCollection

    Public Sub New(ByVal rstrGroupObjID As String)
        GroupObjID = rstrGroupObjID.ToUpper
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read
    End Function

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        GroupObjID = rzSO.GetString(0)
        If rzSO.IsNull(1) = False Then
            Users = New UserCollection(rzSO.GetSO(1))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, GroupObjID, Users)
    End Function
#End Region

End Class
