Imports System.IO

''' <summary>
''' Backs the session cache with a SQLite file in the given directory. LCA rows hold serialized
''' objects and LCC holds the cache level, both keyed by DBID.
''' </summary>
Public Class LocalCachePersistent
	Inherits ZalvaRen.Cimera.UI.LocalCache

#Region "Member Variables..."
	Private mzCacheDBAccessor As ZalvaRen.Cimera.Common.DBAccessor

	Private mstrLocalCacheDir As String
	Private Const mcstrLocalCache As String = "LocalCache.db"
#End Region

	Public Sub New(ByVal rzSession As Session, ByVal rzCimeraDb As ZalvaRen.Cimera.Common.CimeraDb, ByVal rstrLocalCacheDir As String)
		MyBase.New(rzSession, rzCimeraDb)
		mstrLocalCacheDir = rstrLocalCacheDir
	End Sub

	Public Overrides Function Start(ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer

		lintRC = StartLocalCache(rzErr)
		' Return codes above 4 are failures and 4 is a warning. If the first error is CIU041E,
		' the database is already open, so the file is left alone and that code is returned.
		' Any other failure runs the two recovery steps below.
		If lintRC > 4 AndAlso rzErr.Errors.Item(0).MessageID <> "CIU041E" Then 'If error is anything other than db already being open, log error and retry starting LC
			rzErr.AddError(CimeraUiError.CIU253(mstrLocalCacheDir & "\" & mcstrLocalCache, mzCimeraDb.DBID))
			' First recovery step: remove this DBID's rows from LCA and LCC, so the next start
			' finds no cache level and reloads everything from the server. Empty always adds
			' CIU249 or CIU252 to rzErr, and its return code is replaced by the retry's.
			lintRC = Empty(mzCimeraDb.DBID, mstrLocalCacheDir, rzErr)
			lintRC = StartLocalCache(rzErr)
			If lintRC > 4 Then 'StartLC failed.  Add error and try recopying a blank LC
				rzErr.AddError(CimeraUiError.CIU254(mstrLocalCacheDir & "\" & mcstrLocalCache))
				' Second recovery step: once the file is gone, StartLocalCache copies a blank
				' database before connecting.
				lintRC = DeleteLocalCache(rzErr)
				lintRC = StartLocalCache(rzErr)
				If lintRC > 4 Then
					' Returns the overall code held by rzErr rather than the last step's code.
					Return rzErr.RC
				Else 'Successfully started the LC
					Return 0
				End If
			Else 'Successfully started LC
				Return 0
			End If
		End If

		Return lintRC
	End Function

	Private Function StartLocalCache(ByRef rzErr As Common.ErrorInfo) As Integer
		Try
			'Create the local cache db file if not found
			If Not File.Exists(mstrLocalCacheDir & "\" & mcstrLocalCache) Then
				' Also runs after Start's recovery has deleted the file.
				If RecopyBlankLocalCache(rzErr) > 4 Then
					Return rzErr.RC
				End If
			End If

			Dim lzDbInfo As New ZalvaRen.Cimera.Common.DbInfo("Cache",
				  ZalvaRen.Cimera.Common.DbInfo.DBSystemType.SQLite,
				  ZalvaRen.Cimera.Common.DbInfo.DBConnectionType.Native,
				  False,
				  "Data Source=" & mstrLocalCacheDir & "\" & mcstrLocalCache & ";",
				  "", "", "", "", "", "", "")

			'Create and Connect to the Local Cache db
			mzCacheDBAccessor = New ZalvaRen.Cimera.Common.DBAccessor(lzDbInfo, ZalvaRen.Cimera.Common.DBAccessor.ConnectionMode.Singleton)

			Dim lintRC As Integer = mzCacheDBAccessor.Connect(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Clear objects from the cache in case this session is being reconnected after the cache has already been used
			ClearCache()

			'Try to load existing data
			lintRC = LoadLocalCache(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'If mintCurrentCacheLevel = 0 then cache info was not found in the local cache so request the entire cache
			If mintCurrentCacheLevel = 0 Then
				lintRC = RequestEntireCache(rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If
			End If

			'Once the local cache is successfully loaded (which will load the session cache), clear unecessary data
			'from the session caches
			ClearGeneralCache()

			Return 0
		Catch lzEx As LoadLocalCacheException
			Return rzErr.AddError(CimeraUiError.CIU256(lzEx, mstrLocalCacheDir & "\" & mcstrLocalCache))
		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU001(lzEx))
		End Try
	End Function

	Private Function RecopyBlankLocalCache(ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer

		'Delete the local cache file
		lintRC = DeleteLocalCache(rzErr)

		If lintRC > 4 Then
			Return lintRC
		Else
			Try
				'Create directory
				Dim lzTargetDir As New DirectoryInfo(mstrLocalCacheDir)
				' Create does nothing when the directory already exists.
				lzTargetDir.Create()
				'Copy a fresh local cache from the Cimera directory to the cache location
				File.Copy(AppDomain.CurrentDomain.BaseDirectory & "\" & mcstrLocalCache, mstrLocalCacheDir & "\" & mcstrLocalCache)
				'The file just copied to the new location inherits all properties of the original file including Read-Only so turn off Read-Only here
				ZalvaRen.Utilities.FileOperations.File_ReadOnlyOff(mstrLocalCacheDir & "\" & mcstrLocalCache)
				Return 0
			Catch lzEx As Exception
				Return rzErr.AddError(CimeraUiError.CIU251(lzEx, AppDomain.CurrentDomain.BaseDirectory & "\" & mcstrLocalCache, mstrLocalCacheDir & "\" & mcstrLocalCache))
			End Try
		End If
	End Function

	Private Function DeleteLocalCache(ByRef rzErr As Common.ErrorInfo) As Integer
		Try
			If File.Exists(mstrLocalCacheDir & "\" & mcstrLocalCache) Then
				File.Delete(mstrLocalCacheDir & "\" & mcstrLocalCache)
			End If
			Return 0
		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU250(lzEx, mstrLocalCacheDir & "\" & mcstrLocalCache))
		End Try
	End Function

	''' <summary>
	''' Shared, so a cache file can be cleared without an instance. The file name is written out
	''' here and must match mcstrLocalCache. Every exit goes through Finally, which adds CIU249
	''' on success (including a missing file) or CIU252 when lintRC is above 4.
	''' </summary>
	Public Shared Function Empty(ByVal rstrDBID As String, ByVal rstrLocalCacheDir As String, ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer
		Dim lstrSQL As String

		Try
			'If Local Cache Db does not exist, return
			If Not File.Exists(rstrLocalCacheDir & "\LocalCache.db") Then
				Return 0
			End If

			Dim lzDbInfo As New ZalvaRen.Cimera.Common.DbInfo("Cache",
				  ZalvaRen.Cimera.Common.DbInfo.DBSystemType.SQLite,
				  ZalvaRen.Cimera.Common.DbInfo.DBConnectionType.Native,
				  False,
				  "Data Source=" & rstrLocalCacheDir & "\LocalCache.db;",
				  "", "", "", "", "", "", "")

			'Create and Connect to the Local Cache db
			Dim lzDBAccessor As New ZalvaRen.Cimera.Common.DBAccessor(lzDbInfo, ZalvaRen.Cimera.Common.DBAccessor.ConnectionMode.Singleton)

			lintRC = lzDBAccessor.Connect(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Start transaction
			lintRC = lzDBAccessor.StartTransaction(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Delete all cache objects (from LCA table)
			lstrSQL = "DELETE FROM LCA WHERE LCADBID='" & Replace(rstrDBID, "'", "''") & "'"
			lintRC = lzDBAccessor.ExecuteCommand(lstrSQL, False, "", rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Delete cache info (from LCC table)
			lstrSQL = "DELETE FROM LCC WHERE LCCDBID='" & Replace(rstrDBID, "'", "''") & "'"
			lintRC = lzDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::Empty", rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Commit Transaction
			lintRC = lzDBAccessor.CommitTransaction(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			' Disconnect errors go to a throwaway ErrorInfo and never reach the caller.
			lzDBAccessor.Disconnect(New ZalvaRen.Cimera.Common.ErrorInfo)
			Return 0
		Finally
			If lintRC > 4 Then
				rzErr.AddError(CimeraUiError.CIU252(rstrLocalCacheDir & "\LocalCache.db", rstrDBID))
			Else
				rzErr.AddError(CimeraUiError.CIU249(rstrLocalCacheDir & "\LocalCache.db", rstrDBID))
			End If
		End Try
	End Function

	Private Function RequestEntireCache(ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer
		Dim lintCacheLevel As Integer

		Try
			'Entire cache request
			Dim lzCacheObjects As ZalvaRen.Cimera.Common.CacheObjects = Nothing
			' The server is asked before anything is cleared, so a failed request leaves the
			' local and session caches as they were.
			lintRC = Session.GetEntireCache(mzCimeraDb.DBID, lzCacheObjects, lintCacheLevel, rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Clear current objects from cache
			ClearCache()

			'Start transaction
			lintRC = mzCacheDBAccessor.StartTransaction(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If
			Try
				Dim lstrSQL As String

				'Delete all cache objects (from LCA table)
				lstrSQL = "DELETE FROM LCA WHERE LCADBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "'"
				lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::RequestEntireCache", rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If

				'Delete cache info (from LCC table)
				lstrSQL = "DELETE FROM LCC WHERE LCCDBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "'"
				lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::RequestEntireCache", rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If

				Dim lintIndex As Integer, llngCount As Integer = lzCacheObjects.Count
				Dim lzCacheObject As Common.CacheObject
				Dim lzSerializedCacheObject As Common.SerializedObject

				' Cache object collections are 1-based.
				For lintIndex = 1 To llngCount
					lzCacheObject = lzCacheObjects.GetCacheObject(lintIndex)
					lzSerializedCacheObject = lzCacheObject.SerializeObject
					'Add entry to LCA table
					lstrSQL = "INSERT INTO LCA (LCADBID,LCAObjID,LCASerializedObject) VALUES ('" & Replace(mzCimeraDb.DBID, "'", "''") & "','" & Replace(lzCacheObject.ObjectID, "'", "''") & "','" & lzSerializedCacheObject.ToString.Replace("'", "''") & "')"
					lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::RequestEntireCache", rzErr)
					If lintRC > 4 Then
						Return lintRC
					End If
					'Add to the session cache
					MyBase.AddCacheObject(lzCacheObject)
				Next
				mzCachedTypes.BuildAllPending()
				mintCurrentCacheLevel = lintCacheLevel

				'Add entry to LCC table
				lstrSQL = "INSERT INTO LCC (LCCDBID,LCCCacheLevel) VALUES('" & Replace(mzCimeraDb.DBID, "'", "''") & "'," & CStr(lintCacheLevel) & ")"
				lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::RequestEntireCache", rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If

				'Commit Transaction
				lintRC = mzCacheDBAccessor.CommitTransaction(rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If
			Finally
				' CIU127 is added only for failures inside this block; earlier failures return
				' without it.
				If lintRC > 4 Then
					rzErr.AddError(CimeraUiError.CIU127(mstrLocalCacheDir & "\" & mcstrLocalCache))
				End If
			End Try

			Return 0
		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU001(lzEx))
		End Try
	End Function

	Public Overrides Function CheckForCacheUpdates(ByVal rintCacheLevel As Integer, ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer
		Dim lintCacheLevel As Integer

		Try
			'If local cache and session cache are already up to date, return success
			If rintCacheLevel = mintCurrentCacheLevel Then
				Return 0
			ElseIf rintCacheLevel < mintCurrentCacheLevel Then
				' The server reports a lower level than the one held here, so incremental
				' updates cannot apply and everything is fetched again.
				Return RequestEntireCache(rzErr)
			End If

			'Get cache updates
			Dim lzCacheObjects As ZalvaRen.Cimera.Common.CacheObjects = Nothing
			Dim lstrDeletedObjects As String = Nothing
			' GetCacheUpdates starts from the current level. Whatever lintCacheLevel holds
			' after the call is written to LCC and becomes the current level.
			lintCacheLevel = mintCurrentCacheLevel
			lintRC = Session.GetCacheUpdates(mzCimeraDb.DBID, lzCacheObjects, lstrDeletedObjects, lintCacheLevel, rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			'Start transaction
			mzCacheDBAccessor.StartTransaction(rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If
			Dim lzUpdatedObjects As New ZalvaRen.Cimera.Common.KeyedCollection
			Try
				Dim lintIndex As Integer, llngCount As Integer = lzCacheObjects.Count
				Dim lzCacheObject As ZalvaRen.Cimera.Common.CacheObject
				Dim lzSerializedCacheObject As ZalvaRen.Cimera.Common.SerializedObject
				Dim lstrSQL As String

				For lintIndex = 1 To llngCount
					lzCacheObject = lzCacheObjects.GetCacheObject(lintIndex)
					lzSerializedCacheObject = lzCacheObject.SerializeObject

					'Remove any entry in LCA table
					lstrSQL = "DELETE FROM LCA WHERE LCADBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "' AND LCAObjID='" & Replace(lzCacheObject.ObjectID, "'", "''") & "'"
					lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "", rzErr)
					If lintRC > 4 Then
						Return lintRC
					End If

					'Add entry to LCA table
					lstrSQL = "INSERT INTO LCA (LCADBID,LCAObjID,LCASerializedObject) VALUES ('" & Replace(mzCimeraDb.DBID, "'", "''") & "','" & Replace(lzCacheObject.ObjectID, "'", "''") & "','" & lzSerializedCacheObject.ToString.Replace("'", "''") & "')"
					lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::CheckForCacheUpdates", rzErr)
					If lintRC > 4 Then
						Return lintRC
					End If

					'Add to the session cache if exists, otherwise found by another user since last check for updates
					If MyBase.Exists(lzCacheObject.ObjectID) Then
						MyBase.AddCacheObject(lzCacheObject, True)
					Else
						MyBase.AddCacheObject(lzCacheObject)
						lzUpdatedObjects.Add(True, lintIndex.ToString)
					End If
				Next

				'Remove deleted objects from local cache and session caches
				Dim lzDeletedKeys As New Common.KeyList(lstrDeletedObjects)
				Dim lstrKey As String
				' A key the session cache does not hold is removed from LCA only.
				For Each lstrKey In lzDeletedKeys
					'Remove any entry in LCA table
					lstrSQL = "DELETE FROM LCA WHERE LCADBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "' AND LCAObjID='" & Replace(lstrKey, "'", "''") & "'"
					lintRC = mzCacheDBAccessor.ExecuteCommand(lstrSQL, False, "LocalCache::CheckForCacheUpdates", rzErr)
					If lintRC > 4 Then
						Return lintRC
					End If
					If MyBase.Exists(lstrKey) Then
						MyBase.RemoveCacheObject(lstrKey)
					End If
				Next

				mzCachedTypes.BuildAllPending()

				'Update LCC table
				Dim lstrUpdateCacheLevelSQL As String = "UPDATE LCC SET LCCCacheLevel=" & lintCacheLevel & " WHERE LCCDBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "'"
				' The LCC update, the new in-memory level and NotifyCacheChanges all happen
				' before the commit.
				lintRC = mzCacheDBAccessor.ExecuteCommand(lstrUpdateCacheLevelSQL, False, "LocalCache::CheckForCacheUpdates", rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If

				'Update cache level
				mintCurrentCacheLevel = lintCacheLevel

				'Call NotifyCacheChanges
				NotifyCacheChanges(lzCacheObjects, lzUpdatedObjects, lzDeletedKeys)

				'Commit Transaction
				lintRC = mzCacheDBAccessor.CommitTransaction(rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If
			Finally
				If lintRC > 4 Then
					rzErr.AddError(CimeraUiError.CIU255(mstrLocalCacheDir & "\" & mcstrLocalCache))
				End If
			End Try

			Return 0

		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU001(lzEx))
		End Try
	End Function

	Private Function LoadLocalCache(ByRef rzErr As Common.ErrorInfo) As Integer
		Dim lintRC As Integer
		Dim lzDataReader As IDataReader = Nothing

		Try
			'Find the cache info for the db
			Dim lstrSQL As String = "SELECT LCCCacheLevel FROM LCC WHERE LCCDBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "'"
			lintRC = mzCacheDBAccessor.ExecuteQuery(lstrSQL, lzDataReader, False, "LocalCache::LoadLocalCache", rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			Dim lintCacheLevel As Integer = 0
			If lzDataReader.Read Then
				' GetInt32 needs LCCCacheLevel stored as a 32-bit integer column. Only the
				' first row is used.
				lintCacheLevel = lzDataReader.GetInt32(0)
			End If
			lzDataReader.Close()

			'If cache level is 0, then cache info for the db could not be loaded so return warning
			If lintCacheLevel = 0 Then
				Return 4
			ElseIf mintCurrentCacheLevel = lintCacheLevel Then
				Return 0
			End If

			'Get all cache objects
			lstrSQL = "SELECT LCAObjID,LCASerializedObject FROM LCA WHERE LCADBID='" & Replace(mzCimeraDb.DBID, "'", "''") & "'"
			lintRC = mzCacheDBAccessor.ExecuteQuery(lstrSQL, lzDataReader, False, "LocalCache::LoadLocalCache", rzErr)
			If lintRC > 4 Then
				Return lintRC
			Else
				While lzDataReader.Read
					Dim lzCacheObject As ZalvaRen.Cimera.Common.CacheObject = DeSerializeCacheObject(lzDataReader.GetString(1))
					'Add entry in the loaded Cache
					MyBase.AddCacheObject(lzCacheObject)
				End While
			End If

			lzDataReader.Close()

			mzCachedTypes.BuildAllPending()

			mintCurrentCacheLevel = lintCacheLevel

			Return 0

		Catch lzEx As Exception
			' Every failure here, including an unknown class name from DeSerializeCacheObject,
			' becomes LoadLocalCacheException, which StartLocalCache reports as CIU256.
			Throw New LoadLocalCacheException(mstrLocalCacheDir & "\" & mcstrLocalCache, lzEx.ToString)
		Finally
			If lzDataReader IsNot Nothing AndAlso Not lzDataReader.IsClosed Then
				lzDataReader.Close()
			End If
		End Try
	End Function

	Private Shared Function DeSerializeCacheObject(ByVal rstrSerializedObject As String) As Common.CacheObject
		Dim lzSerializedObject As New Common.SerializedObject(rstrSerializedObject)
		' Matches on the short type name stored in the serialized object. A cache object type
		' with no case here makes the whole local cache load fail.
		Select Case lzSerializedObject.ClassName
			Case GetType(ZalvaRen.Cimera.Common.Bucket).Name
				Return New ZalvaRen.Cimera.Common.Bucket(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.ItemType).Name
				Return New ZalvaRen.Cimera.Common.ItemType(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.Link).Name
				Return New ZalvaRen.Cimera.Common.Link(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.ValidLink).Name
				Return New ZalvaRen.Cimera.Common.ValidLink(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.LifeCycle).Name
				Return New ZalvaRen.Cimera.Common.LifeCycle(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.Status).Name
				Return New ZalvaRen.Cimera.Common.Status(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.User).Name
				Return New ZalvaRen.Cimera.Common.User(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.Group).Name
				Return New ZalvaRen.Cimera.Common.Group(lzSerializedObject)
			Case GetType(ZalvaRen.Cimera.Common.Role).Name
				Return New ZalvaRen.Cimera.Common.Role(lzSerializedObject)
			Case Else
				Throw New ArgumentException("Invalid argument value: " & lzSerializedObject.ClassName, "rstrSerializedObject")
		End Select

	End Function
End Class

''' <summary>
''' Copies item library members into a machine-wide cache directory and uploads new members,
''' remembering uploads for the life of the instance.
''' </summary>
Public Class LocalILMManager
	Private mstrILMCacheDir As String
	Private mzSession As Session
	Private mzTransferredFiles As LocalFileCollection

#Region "Constructors"
	Public Sub New(ByRef rzSession As Session)
		mzSession = rzSession
		' CommonApplicationData is machine-wide, so every user of the machine shares this
		' directory.
		mstrILMCacheDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera\Client\ItemLibraryCache"
		If Not Directory.Exists(mstrILMCacheDir) Then
			Directory.CreateDirectory(mstrILMCacheDir)
		End If
		mzTransferredFiles = New LocalFileCollection()
	End Sub

#End Region

#Region "Public Methods"
	''' <summary>
	''' Copies the specified item library member to the local ILM cache directory (if it's not already there) and then
	''' copies it to the specified path, overwriting any existing file of the same name.
	''' </summary>
	''' <param name="rstrFileName">The name of the file to be copied</param>
	''' <param name="rstrItemLibraryID">The ID of the item library member</param>
	''' <param name="rstrTargetFilePath">The path to copy the file to; if empty, receives the path of the locally cached copy</param>
	''' <param name="rzErr">ErrorInfo object in which to log any errors encountered during processing</param>
	Public Function GetItemLibraryMember(ByVal rstrFileName As String, ByVal rstrItemLibraryID As String, ByRef rstrTargetFilePath As String, ByRef rzErr As Common.ErrorInfo) As Integer
		Try
			Dim lstrSourceFilePath As String
			Dim lstrLocalFilePath As String

			' The first four characters of the item library ID are dropped to form the file
			' name, both locally and in the item library. An ID shorter than four characters
			' throws and is reported as CIU001.
			lstrLocalFilePath = Path.Combine(mstrILMCacheDir, rstrItemLibraryID.Substring(4))
			' A cached copy is used as is, with no comparison against the item library copy.
			' CreateItemLibraryMember always gives new members a fresh GUID name.
			If Not File.Exists(lstrLocalFilePath) Then
				lstrSourceFilePath = Path.Combine(mzSession.CimeraDb.GetItemLibrary(), rstrItemLibraryID.Substring(4))
				Dim lintRC As Integer = mzSession.DownloadFile(rstrFileName, lstrSourceFilePath, lstrLocalFilePath, rzErr)
				If lintRC > 4 Then
					Return lintRC
				End If
			End If
			' With an empty target, the caller receives the path inside the cache directory
			' itself, not a separate copy.
			If rstrTargetFilePath = "" Then
				rstrTargetFilePath = lstrLocalFilePath
			Else
				File.Copy(lstrLocalFilePath, rstrTargetFilePath, True)
			End If
			Return 0
		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU001(lzEx))
		End Try
	End Function

	''' <summary>
	''' Uploads the specified file to the item library as a new member whose name is the file name prefixed with a GUID.
	''' If the file was already uploaded and has not changed since, the existing member name is returned instead.
	''' </summary>
	''' <param name="rstrLocalFilePath">The path of the file to copy to the item library</param>
	''' <param name="rstrItemLibraryFileName">Receives the name of the item library member</param>
	''' <param name="rzErr">ErrorInfo object in which to log any errors encountered during processing</param>
	Public Function CreateItemLibraryMember(ByVal rstrLocalFilePath As String, ByRef rstrItemLibraryFileName As String, ByRef rzErr As Common.ErrorInfo) As Integer
		Try
			Dim lintRC As Integer
			Dim lzFileInfo As New FileInfo(rstrLocalFilePath)

			' The earlier upload is reused only while both the size and the UTC write time
			' still match. The record lasts as long as this manager.
			If mzTransferredFiles.Exists(rstrLocalFilePath) AndAlso Not mzTransferredFiles(rstrLocalFilePath).IsFileUpdated(lzFileInfo) Then
				rstrItemLibraryFileName = mzTransferredFiles(rstrLocalFilePath).ItemLibraryFileName
				Return 0
			End If

			'Modify the File Name to be Copied(GUID+Original File Name) to create the Item Library Member Name
			Dim strItemLibraryMemberName As String = Path.GetFileName(rstrLocalFilePath)

			'Limit the Item Library File Name (minus the extension) to 25 characters AND 
			'Delete white spaces after truncation since white spaces are allowed in the name only
			If Path.GetFileNameWithoutExtension(strItemLibraryMemberName).Length > 25 Then
				strItemLibraryMemberName = Path.GetFileNameWithoutExtension(strItemLibraryMemberName).Substring(0, 25).Trim() & Path.GetExtension(strItemLibraryMemberName)
			End If

			'Prepend a GUID
			strItemLibraryMemberName = Guid.NewGuid().ToString() & " " & strItemLibraryMemberName

			' With the 36-character GUID and one space in front, a member name is at most 62
			' characters plus the extension.
			Dim lstrTargetFilePath As String
			lstrTargetFilePath = Path.Combine(mzSession.CimeraDb.GetItemLibrary(), strItemLibraryMemberName)

			'Ok to Upload as fine grained security for ItemLibrary in Cimera rarely occurs
			lintRC = mzSession.UploadFile(rstrLocalFilePath, lstrTargetFilePath, rstrLocalFilePath, rzErr)
			If lintRC > 4 Then
				Return lintRC
			End If

			' Convert.ToInt32 throws OverflowException for files over 2,147,483,647 bytes. The
			' upload has already happened by then, the error is reported as CIU001, and no
			' record is kept. The time must stay UTC to match IsFileUpdated.
			mzTransferredFiles.AddReplace(New LocalFile(rstrLocalFilePath, Convert.ToInt32(lzFileInfo.Length), lzFileInfo.LastWriteTimeUtc, strItemLibraryMemberName))
			'Set the Output Parameter
			rstrItemLibraryFileName = strItemLibraryMemberName

			Return 0
		Catch lzEx As Exception
			Return rzErr.AddError(CimeraUiError.CIU001(lzEx))
		End Try
	End Function

#End Region

End Class

Public Class LocalFileCollection
	Inherits Common.KeyedCollectionBase

	Public Sub New()
	End Sub

	Public Sub Add(ByRef rzLocalFile As LocalFile)
		MyBase.AddItem(rzLocalFile, rzLocalFile.FilePath)
	End Sub

	Public Sub AddReplace(ByRef rzLocalFile As LocalFile)
		MyBase.AddReplaceItem(rzLocalFile, rzLocalFile.FilePath)
	End Sub

	Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As LocalFile
		Get
			Return CType(MyBase.GetItem(rintIndex), LocalFile)
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal rstrFilePath As String) As LocalFile
		Get
			Return CType(MyBase.GetItem(rstrFilePath), LocalFile)
		End Get
	End Property
End Class

''' <summary>
''' Holds one uploaded file's size and UTC write time together with the item library name it was
''' stored under.
''' </summary>
Public Class LocalFile

	Private mstrFilePath As String
	Private mintFileSize As Integer
	Private mdteLastUpdated As DateTime
	Private mstrItemLibraryFileName As String

	Public Sub New(ByVal rstrFilePath As String, ByVal rintFileSize As Integer, ByVal rdteLastUpdated As DateTime, ByVal rstrItemLibraryFileName As String)
		mstrFilePath = rstrFilePath
		mintFileSize = rintFileSize
		mdteLastUpdated = rdteLastUpdated
		mstrItemLibraryFileName = rstrItemLibraryFileName
	End Sub

	'Returns true if the file size or modified date differ
	Public Function IsFileUpdated(ByRef rzFileInfo As FileInfo) As Boolean
		' The stored time is compared with LastWriteTimeUtc, so it must also have been taken
		' in UTC.
		If mintFileSize = rzFileInfo.Length AndAlso mdteLastUpdated = rzFileInfo.LastWriteTimeUtc Then
			Return False
		Else
			Return True
		End If
	End Function

	Public ReadOnly Property FilePath() As String
		Get
			Return mstrFilePath
		End Get
	End Property

	Public ReadOnly Property FileSize() As Integer
		Get
			Return mintFileSize
		End Get
	End Property

	Public ReadOnly Property LastUpdated() As DateTime
		Get
			Return mdteLastUpdated
		End Get
	End Property

	Public ReadOnly Property ItemLibraryFileName() As String
		Get
			Return mstrItemLibraryFileName
		End Get
	End Property
End Class


''' <summary>
''' Recent item IDs, newest first, capped at 100 by Add.
''' </summary>
Public Class RecentItemsList
	Private mzRecentItemsList As Common.KeyList

	Public Sub New()
		Initialise()
	End Sub

	Private Sub Initialise()
		mzRecentItemsList = New Common.KeyList
	End Sub

	Public Sub Add(ByRef rzObjectIDs As Common.KeyList)
		Dim lstrObjectID As String
		' Each ID goes to the front in turn, so adding A, B, C leaves C first, then B, then A.
		For Each lstrObjectID In rzObjectIDs
			Me.Add(lstrObjectID)
		Next
	End Sub

	Public Sub Add(ByRef rstrObjectID As String)
		' Only IDs starting with "CI" are kept; others are ignored without error. An ID
		' already listed moves to the front, then the list is cut back to 100. For example,
		' with 100 entries, adding a new ID drops the one at index 100.
		If rstrObjectID <> "" AndAlso rstrObjectID.StartsWith("CI") Then
			mzRecentItemsList.RemoveIfPresent(rstrObjectID)
			mzRecentItemsList.Insert(0, rstrObjectID)
			'Maintain 100 items in the recent items list
			While mzRecentItemsList.Count > 100
				mzRecentItemsList.RemoveAt(100)
			End While
		End If
	End Sub

	Public Function Count() As Integer
		Return mzRecentItemsList.Count
	End Function

	Public Sub EmptyRecentItemsList()
		mzRecentItemsList = New Common.KeyList
	End Sub

	Public Sub SetRecentItems(ByVal rstrRecentItemsCSV As String)
		Dim lzRecentItems As New Common.KeyList(rstrRecentItemsCSV)
		Me.SetRecentItems(lzRecentItems)
	End Sub

	''' <summary>
	''' Unlike Add, this keeps the given order and applies neither the "CI" filter nor the limit
	''' of 100.
	''' </summary>
	Public Sub SetRecentItems(ByVal rzRecentItems As Common.KeyList)
		mzRecentItemsList = New Common.KeyList
		mzRecentItemsList.AddRange(rzRecentItems)
	End Sub

	Public Function GetRecentItems() As Common.KeyList
		Return mzRecentItemsList
	End Function

	Public Function GetRecentItems(ByVal rintCount As Integer) As Common.KeyList
		Return mzRecentItemsList.GetRange(0, rintCount)
	End Function

End Class
