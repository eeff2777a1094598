''' <summary>
''' An ordered list of object keys (IDs). Its text form is the keys joined by commas.
''' </summary>
<Serializable()>
Public Class KeyList
    Inherits Strings

#Region " Constructors "
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes a comma-separated list of keys; an empty string gives an empty list.
    ''' </summary>
    Public Sub New(ByVal rstrKeys As String)
        MyBase.New(rstrKeys)
    End Sub

    Public Sub New(ByVal rzKeys As IEnumerable)
        MyBase.New(rzKeys)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub
#End Region

#Region " Methods "
    Public Sub RemoveIfPresent(ByVal rstrKey As String)
        Remove(rstrKey)
    End Sub

    Public Function Clone() As KeyList
        Return New KeyList(CType(Me, IEnumerable))
    End Function

    ''' <summary>Up to rintCount keys from rintIndex (fewer when the list ends first: the recent items list asks for up to N).</summary>
    Public Shadows Function GetRange(ByVal rintIndex As Integer, ByVal rintCount As Integer) As KeyList
        Return New KeyList(CType(MyBase.GetRange(rintIndex, Math.Min(rintCount, Count - rintIndex)), IEnumerable))
    End Function

    ''' <summary>
    ''' The keys that start with the given prefix, in list order.
    ''' </summary>
    Public Function GetSubset_StartsWith(ByVal rstrPrefix As String) As KeyList
        Dim lzSubset As New KeyList
        For Each lstrKey As String In Me
            If lstrKey.StartsWith(rstrPrefix, StringComparison.Ordinal) Then lzSubset.Add(lstrKey)
        Next
        Return lzSubset
    End Function

    ''' <summary>
    ''' What rzNew adds to and drops from this list.
    ''' </summary>
    Public Overloads Function Compare(ByVal rzNew As IEnumerable(Of String)) As StringsListComparisonResults
        Return Strings.Compare(Me, rzNew)
    End Function

#End Region

End Class
