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

    ''' <summary>True when A sorts after B (case ignored, as the lists sort their text).</summary>
    Public Shared Function CompareStrings_Is_A_gt_B(ByVal rstrA As String, ByVal rstrB As String) As Boolean
        Return String.Compare(rstrA, rstrB, StringComparison.CurrentCultureIgnoreCase) > 0
    End Function

End Class
