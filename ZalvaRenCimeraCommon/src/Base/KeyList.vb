''' <summary>
''' An ordered list of object keys (IDs). Its text form is the keys joined by commas.
''' </summary>
<Serializable()>
Public Class KeyList
    Inherits List(Of String)
    Implements ICimeraSerializable

#Region " Constructors "
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes a comma-separated list of keys; an empty string gives an empty list.
    ''' </summary>
    Public Sub New(ByVal rstrKeys As String)
        If String.IsNullOrEmpty(rstrKeys) Then Exit Sub
        MyBase.AddRange(rstrKeys.Split(","c))
    End Sub

    Public Sub New(ByVal rzKeys As IEnumerable)
        If rzKeys Is Nothing Then Exit Sub
        For Each lzKey As Object In rzKeys
            MyBase.Add(CStr(lzKey))
        Next
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For i As Integer = 0 To rzSO.Count - 1
            MyBase.Add(rzSO.GetString(i))
        Next
    End Sub
#End Region

#Region " Methods "
    Public Overloads Function Exists(ByVal rstrKey As String) As Boolean
        Return Contains(rstrKey)
    End Function

    Public Sub AddIfNotPresent(ByVal rstrKey As String)
        If Not Contains(rstrKey) Then Add(rstrKey)
    End Sub

    Public Sub RemoveIfPresent(ByVal rstrKey As String)
        Remove(rstrKey)
    End Sub

    Public Function Clone() As KeyList
        Return New KeyList(CType(Me, IEnumerable))
    End Function

    Public Shadows Function GetRange(ByVal rintIndex As Integer, ByVal rintCount As Integer) As KeyList
        Return New KeyList(CType(MyBase.GetRange(rintIndex, rintCount), IEnumerable))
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

    Public Function ToStringDelim(ByVal rstrDelimiter As String) As String
        Return String.Join(rstrDelimiter, Me)
    End Function

    ''' <summary>
    ''' Each key wrapped in rstrQuote and joined by rstrDelimiter, as in 'A','B'.
    ''' </summary>
    Public Overloads Function ToString(ByVal rstrQuote As String, ByVal rstrDelimiter As String) As String
        Dim lzSB As New Text.StringBuilder
        For Each lstrKey As String In Me
            If lzSB.Length > 0 Then lzSB.Append(rstrDelimiter)
            lzSB.Append(rstrQuote).Append(lstrKey).Append(rstrQuote)
        Next
        Return lzSB.ToString
    End Function

    Public Overrides Function ToString() As String
        Return ToStringDelim(",")
    End Function
#End Region

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(KeyList).Name, Nothing, ToArray)
    End Function

End Class
