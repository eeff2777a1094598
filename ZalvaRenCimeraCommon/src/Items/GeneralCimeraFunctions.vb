''' <summary>
''' Helpers over live objects that the lists and the console client share.
''' </summary>
Partial Public Class GeneralCimeraFunctions

    ''' <summary>
    ''' A field's value as a list shows it (see LiveObject.GetValue), on one line.
    ''' </summary>
    Public Shared Function GetValueFormattedFromLiveObject_(ByVal rzLiveObject As LiveObject, ByVal rzCache As CacheBase, ByVal rzObjectSpecs As ObjectSpecs, ByVal rstrFieldID As String) As String
        Return rzLiveObject.GetValue(LiveObject.Format.Display, rzCache, rzObjectSpecs, rstrFieldID)
    End Function

End Class
