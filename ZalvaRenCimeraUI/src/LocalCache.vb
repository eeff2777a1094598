Imports ZalvaRen.Cimera.Common

''' <summary>
''' The LocalCache is an abstract class, and exists to track Cache Updates
''' Inherited classes will actually store their cache locally
''' </summary>
Public MustInherit Class LocalCache
    Inherits Common.CacheBase

    Private mzGeneralObjectCache As Common.ObjectSpecs
    Private mzCacheDBAccessor As Common.DBAccessor
    Private mzSession As Session

    Public MustOverride Function Start(ByRef rzErr As Common.ErrorInfo) As Int32
    Public MustOverride Function CheckForCacheUpdates(ByVal rintCacheLevel As Int32,
                                                     ByRef rzErr As Common.ErrorInfo) As Int32

#Region "Cache Events"

    ''' <summary>
    ''' Raised once per created, updated or deleted object. For deletes the cache object is Nothing.
    ''' </summary>
    Public Event CacheObjectUpdate(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzCacheObject As Common.CacheObject)

#End Region

    Public Sub New(rzSession As Session, rzCimeraDb As Common.CimeraDb)
        MyBase.New(rzCimeraDb)
        mzSession = rzSession
    End Sub

    Public ReadOnly Property Session As Session
        Get
            Return mzSession
        End Get
    End Property

    ''' <summary>
    ''' When given a collection of CacheObjects which have been pulled into the Local Cache,
    ''' this function will raise messages to all subscribed objects on the Client to refresh
    ''' themselves based on these updated CacheObjects
    ''' </summary>
    Protected Sub NotifyCacheChanges(ByVal rzCacheObjects As Common.CacheObjects,
                                 ByVal rzCacheObjectsCreated As Common.KeyedCollection,
                                 ByVal rzCacheObjectIdsDeleted As Common.KeyList)
        '  Send messages to all subscribers that these system objects have been updated
        For Each zCacheObject As Common.CacheObject In rzCacheObjects
            ' Membership in rzCacheObjectsCreated by ObjectID is the only test. Anything not
            ' listed is reported as an update.
            If rzCacheObjectsCreated.Exists(zCacheObject.ObjectID) Then
                RaiseEvent CacheObjectUpdate(Common.ObjectAction.Create, zCacheObject.ObjectID, zCacheObject)
            Else
                RaiseEvent CacheObjectUpdate(Common.ObjectAction.Update, zCacheObject.ObjectID, zCacheObject)
            End If
        Next zCacheObject

        '  Send messages to all subscribers that these system objects have been deleted
        For Each strObjID As String In rzCacheObjectIdsDeleted
            ' Deletes are raised after all creates and updates, in list order.
            RaiseEvent CacheObjectUpdate(Common.ObjectAction.Delete, strObjID, Nothing)
        Next strObjID
    End Sub

    Public Overloads Function GetObjectSpec(ByVal rstrObjID As String) As Common.ObjectSpec
        ' ClearGeneralCache must have run first, or mzGeneralObjectCache is Nothing.
        ' LocalCacheMemory.Start does this.
        Return MyBase.GetObjectSpec(rstrObjID, mzGeneralObjectCache)
    End Function

    Public Overloads Function GetCimeraObject(ByVal rstrObjID As String) As Common.CimeraObject
        Return MyBase.GetCimeraObject(rstrObjID, mzGeneralObjectCache)
    End Function

    Public Sub AddGeneralObject(ByVal rzGeneralObject As Common.ObjectSpec)
        ' AddOrUpdate replaces an entry already held rather than adding a second one.
        mzGeneralObjectCache.AddOrUpdate(rzGeneralObject)
    End Sub

    ''' <summary>
    ''' Level 0 marks nothing as held. The general object cache is left untouched.
    ''' </summary>
    Protected Sub ClearCache()
        mzCachedBuckets = New Common.BucketCollection
        mzCachedTypes = New Common.ItemTypes
        mzCachedLinks = New Common.LinkCollection
        mzCachedValidLinks = New Common.ValidLinkCollection
        mzCachedLifeCycles = New Common.LifeCycleCollection
        mzCachedStatuses = New Common.StatusCollection
        mzCachedUsers = New Common.UserCollection
        mzCachedGroups = New Common.GroupCollection
        mzCachedRoles = New Common.RoleCollection
        mintCurrentCacheLevel = 0
    End Sub

    Public Sub ClearGeneralCache()
        ' Replaced, not cleared, so a collection already returned by GetGeneralObjectCache keeps
        ' its old entries.
        mzGeneralObjectCache = New Common.ObjectSpecs
    End Sub

    Public ReadOnly Property GetGeneralObjectCache As Common.ObjectSpecs
        Get
            Return mzGeneralObjectCache
        End Get
    End Property

End Class
