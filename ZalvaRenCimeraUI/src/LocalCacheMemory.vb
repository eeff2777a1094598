Imports ZalvaRen.Cimera.Common

''' <summary>
''' The LocalCacheMemory is an implementation of the LocalCache abstract class, and exists to track Cache Updates
''' This LocalCache stores its cache in Memory (eg in collections of Common Objects, lost when the program closes)
''' </summary>
Public Class LocalCacheMemory
    Inherits LocalCache

    Public Const INMEMORY_CACHE_KEYWORD As String = "INMEMORY"

    Public Sub New(ByRef rzSession As Session, _
                   ByRef rzCimeraDb As Common.CimeraDb)
        MyBase.New(rzSession, rzCimeraDb)
    End Sub

    ''' <summary>
    ''' The general cache is reset before the full load, and RequestEntireCache's return code is
    ''' passed back unchanged.
    ''' </summary>
    Public Overrides Function Start(ByRef rzErr As Common.ErrorInfo) As Int32
        'Create General Cache
        ClearGeneralCache()

        '  Startup the local cache
        Return RequestEntireCache(rzErr)
    End Function

    Private Function RequestEntireCache(ByRef rzErr As Common.ErrorInfo) As Int32
        Dim lngReturn As Int32
        Dim lngCacheLevel As Int32

        Try
            '  Build an in-memory cache
            ClearCache()

            '  Request the entire cache from the server
            Dim zEntireCache As CacheObjects = Nothing
            ' The cache is already cleared here. On a failed request it stays empty at level 0,
            ' and a later check with a nonzero server level asks for updates from 0.
            lngReturn = Session.GetEntireCache(mzCimeraDb.DBID, zEntireCache, lngCacheLevel, rzErr)
            If lngReturn > 4 Then
                '  Failed to request the entire cache from the server
                Return lngReturn
            End If

            '  Copy the new cache from the server result to our cache
            Dim zCacheObject As CacheObject
            ' CacheObjects is indexed from 1.
            For lngIndex As Int32 = 1 To zEntireCache.Count
                zCacheObject = zEntireCache.GetCacheObject(lngIndex)
                ' False is passed because the cache was just cleared. Below, True is passed only
                ' for objects already present.
                AddCacheObject(zCacheObject, False)
            Next lngIndex

            ' After adding all Cache Objects in the cache, add item type Cache Objects to buckets
            mzCachedTypes.BuildAllPending()

            '  And ensure we tell ourselves our current cache level
            mintCurrentCacheLevel = lngCacheLevel

            Return 0

        Catch ex As Exception
            ' Any exception becomes CIU001, and AddError's result is returned as the code.
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Overrides Function CheckForCacheUpdates(rintCacheLevel As Int32, ByRef rzErr As ErrorInfo) As Int32
        Try
            ' Equal levels mean nothing to fetch, and no events are raised.
            If rintCacheLevel = mintCurrentCacheLevel Then
                Return 0
            ElseIf rintCacheLevel < mintCurrentCacheLevel Then
                'Our idea of the cache level is ahead of the server
                '  this suggests the server has been restarted and so the cache has been lost
                '  to resolve this we have to pull the entire cache from the server again.
                Return RequestEntireCache(rzErr)
            End If

            '  Request any updates the server may have had since our last request
            Dim lngUpdatesCacheLevel As Int32
            Dim zServerUpdates As CacheObjects = Nothing
            ' Deleted IDs arrive as one string, split by KeyList below.
            Dim zSystemsDeleted As String = Nothing
            ' Goes in as our level. The value left here after the call becomes our new level.
            lngUpdatesCacheLevel = mintCurrentCacheLevel

            Dim lngReturn As Int32 = Session.GetCacheUpdates(mzCimeraDb.DBID, zServerUpdates, zSystemsDeleted, lngUpdatesCacheLevel, rzErr)
            If lngReturn > 4 Then
                Return lngReturn
            End If

            '  Update our cache and notify subscribers of cache updates
            Dim zCacheObjectsCreated As New Common.KeyedCollection
            '  Copy (and possible overwrite) any updates to our cache
            Dim zCacheObject As Common.CacheObject
            For lngCount As Int32 = 1 To zServerUpdates.Count
                zCacheObject = zServerUpdates.GetCacheObject(lngCount)
                ' Only objects not yet held go into zCacheObjectsCreated, which is how
                ' NotifyCacheChanges tells creates from updates.
                If Exists(zCacheObject.ObjectID) Then
                    AddCacheObject(zCacheObject, True)
                Else
                    AddCacheObject(zCacheObject, False)
                    zCacheObjectsCreated.Add(True, zCacheObject.ObjectID)
                End If
            Next lngCount

            '  Copy any deletes to our cache
            Dim zCacheObjectIdsDeleted As New Common.KeyList(zSystemsDeleted)
            For Each strObjID As String In zCacheObjectIdsDeleted
                ' IDs not held are skipped here but are still reported to listeners as deletes.
                If Exists(strObjID) Then
                    RemoveCacheObject(strObjID)
                End If
            Next strObjID

            ' After adding all Cache Objects in the cache, add item type Cache Objects to buckets
            mzCachedTypes.BuildAllPending()

            '  And ensure we tell ourselves our current cache level
            mintCurrentCacheLevel = lngUpdatesCacheLevel

            '  Send message to all subscribers that these system objects have been updated
            NotifyCacheChanges(zServerUpdates, zCacheObjectsCreated, zCacheObjectIdsDeleted)

            '  Success!
            Return 0

        Catch ex As Exception
            ' An exception before the level is stored leaves applied objects in place with the old
            ' level, so the next check asks for the same updates again.
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

End Class
