' Keeps a clipboard of CIObjects tied to a session. Objects can be added directly, or looked up by
' ID through a session query and then added. The clipboard can be counted, read by ID or by index,
' and emptied.
Imports ZalvaRen.Cimera.Common

Public Class CimeraClipboard
    Private mzClipboardCIObjects As Common.LiveObjects
    Private mzSession As Session

    Public Sub New(ByRef rzSession As Session)
        mzSession = rzSession
        Initialise()
    End Sub

    Private Sub Initialise()
        mzClipboardCIObjects = New Common.LiveObjects
    End Sub

    Public Sub Add(ByRef rzCIObject As Common.CIObject)
        mzClipboardCIObjects.Add(rzCIObject)
    End Sub

    Public Sub Add(ByRef rzCIObjects As Common.LiveObjects)
        For Each zCIObject As Common.CIObject In rzCIObjects
            mzClipboardCIObjects.Add(zCIObject)
        Next
    End Sub

    ''' <summary>
    ''' Wraps the single ID in a KeyList and hands it to the list overload, so both paths share the
    ''' same query and status handling.
    ''' </summary>
    Public Function Add(ByRef rzObjectID As String, ByRef rzErr As Common.ErrorInfo) As Int32
        Dim zKeys As Common.KeyList = New Common.KeyList(rzObjectID)
        Return Add(zKeys, rzErr)
    End Function

    Public Function Add(ByRef rzObjectIDs As Common.KeyList, ByRef rzErr As Common.ErrorInfo) As Int32
        ' An empty ID list returns success without querying the session.
        If rzObjectIDs.Count = 0 Then
            Return 0
        End If

        Dim lngReturn As Int32 = 0
        Dim zQuery As Common.CIQuery = QueryLibrary.BuildQuery_ItemsFromIDs_PLPLPL(rzObjectIDs)

        Dim zItems As Common.LiveObjects = Nothing
        lngReturn = mzSession.Query(zQuery, zItems, Nothing, rzErr)
        ' Status codes above 4 count as failure and are returned unchanged. Lower codes fall
        ' through to the copy loop.
        If lngReturn > 4 Then
            Return lngReturn
        End If

        For Each zCIObject As Common.CIObject In zItems
            ' Query results go through AddIfNotPresent, whereas the object overloads above call
            ' Add.
            mzClipboardCIObjects.AddIfNotPresent(zCIObject)
        Next zCIObject

        ' Returns 0 even when the query reported a status from 1 to 4.
        Return 0
    End Function

    Public Function Count() As Int32
        Return mzClipboardCIObjects.Count
    End Function

    Public Sub EmptyClipboard()
        ' Emptying works by assigning a new collection through Initialise.
        Initialise()
    End Sub

    Public Function GetCIObjects() As Common.LiveObjects
        Return mzClipboardCIObjects
    End Function

    Public Function GetCIObject(ByVal rstrObjID As String) As Common.CIObject
        Return mzClipboardCIObjects.GetLiveObject(rstrObjID)
    End Function

    Public Function GetCIObject(ByVal rintIndex As Int32) As Common.CIObject
        Return mzClipboardCIObjects.GetLiveObject(rintIndex)
    End Function

End Class
