Imports System.Globalization

''' <summary>
''' Items kept in order, each under a unique key (keys match with case). Positions count from
''' 1, as in a VB Collection; a key that is not there gives Nothing.
''' </summary>
Public Class KeyedCollectionBase
    Implements IEnumerable

    ''' <summary>
    ''' What SortByKey orders on.
    ''' </summary>
    Public Enum ge_CollectionKeyType
        ''' <summary>The key as text, with case.</summary>
        Key
        ''' <summary>The key as text, ignoring case.</summary>
        KeyCI
        ''' <summary>The key as a number; keys that are not numbers come last, as text.</summary>
        Numeric
        ''' <summary>The item's text (its ToString).</summary>
        Value
    End Enum

    Private mzKeys As New List(Of String)
    Private mzItems As New Dictionary(Of String, Object)(StringComparer.Ordinal)

    Public Sub New()
    End Sub

#Region " Adding and removing "
    ''' <summary>
    ''' Adds at the end; a key already there raises an ArgumentException.
    ''' </summary>
    Public Sub AddItem(ByVal rzItem As Object, ByVal rstrKey As String)
        mzItems.Add(rstrKey, rzItem)
        mzKeys.Add(rstrKey)
    End Sub

    ''' <summary>
    ''' Adds just after position rintIndex (0 puts it first).
    ''' </summary>
    Public Sub AddItemAfter(ByVal rzItem As Object, ByVal rstrKey As String, ByVal rintIndex As Integer)
        mzItems.Add(rstrKey, rzItem)
        mzKeys.Insert(rintIndex, rstrKey)
    End Sub

    ''' <summary>
    ''' Replaces the item under the key in its place, or adds it at the end.
    ''' </summary>
    Public Sub AddReplaceItem(ByVal rzItem As Object, ByVal rstrKey As String)
        If Not mzItems.ContainsKey(rstrKey) Then mzKeys.Add(rstrKey)
        mzItems(rstrKey) = rzItem
    End Sub

    Public Sub Remove(ByVal rstrKey As String)
        If mzItems.Remove(rstrKey) Then mzKeys.Remove(rstrKey)
    End Sub

    Public Sub Clear()
        mzItems.Clear()
        mzKeys.Clear()
    End Sub

    Public Sub MoveToStart(ByVal rstrKey As String)
        If mzKeys.Remove(rstrKey) Then mzKeys.Insert(0, rstrKey)
    End Sub
#End Region

#Region " Reading "
    Public Function GetItem(ByVal rintIndex As Integer) As Object
        Return mzItems(mzKeys(rintIndex - 1))
    End Function

    Public Function GetItem(ByVal rstrKey As String) As Object
        Dim lzItem As Object = Nothing
        mzItems.TryGetValue(rstrKey, lzItem)
        Return lzItem
    End Function

    Public Function Exists(ByVal rstrKey As String) As Boolean
        Return mzItems.ContainsKey(rstrKey)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mzKeys.Count
        End Get
    End Property

    Public ReadOnly Property Keys() As Strings
        Get
            Return New Strings(CType(mzKeys, IEnumerable))
        End Get
    End Property

    Public ReadOnly Property KeyList() As KeyList
        Get
            Return New KeyList(CType(mzKeys, IEnumerable))
        End Get
    End Property

    ''' <summary>
    ''' Goes through the items in order.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim lzItems As New List(Of Object)
        For Each lstrKey As String In mzKeys
            lzItems.Add(mzItems(lstrKey))
        Next
        Return lzItems.GetEnumerator
    End Function
#End Region

    ''' <summary>
    ''' Puts the items in order of key or value; equal ones keep their order.
    ''' </summary>
    Public Sub SortByKey(Optional ByVal reKeyType As ge_CollectionKeyType = ge_CollectionKeyType.Key, Optional ByVal rblnDescending As Boolean = False)
        Dim lzSorted As List(Of String) = mzKeys.OrderBy(Function(lstrKey) lstrKey, New SortComparer(reKeyType, mzItems)).ToList
        If rblnDescending Then lzSorted.Reverse()
        mzKeys = lzSorted
    End Sub

    Private Class SortComparer
        Implements IComparer(Of String)

        Private meKeyType As ge_CollectionKeyType
        Private mzItems As Dictionary(Of String, Object)

        Public Sub New(ByVal reKeyType As ge_CollectionKeyType, ByVal rzItems As Dictionary(Of String, Object))
            meKeyType = reKeyType
            mzItems = rzItems
        End Sub

        Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
            Select Case meKeyType
                Case ge_CollectionKeyType.KeyCI
                    Return String.Compare(x, y, StringComparison.OrdinalIgnoreCase)
                Case ge_CollectionKeyType.Numeric
                    Dim ldblX, ldblY As Double
                    Dim lblnX As Boolean = Double.TryParse(x, NumberStyles.Float, CultureInfo.InvariantCulture, ldblX)
                    Dim lblnY As Boolean = Double.TryParse(y, NumberStyles.Float, CultureInfo.InvariantCulture, ldblY)
                    If lblnX AndAlso lblnY Then Return ldblX.CompareTo(ldblY)
                    If lblnX <> lblnY Then Return If(lblnX, -1, 1)
                    Return String.CompareOrdinal(x, y)
                Case ge_CollectionKeyType.Value
                    Return String.Compare(Convert.ToString(mzItems(x), CultureInfo.InvariantCulture), Convert.ToString(mzItems(y), CultureInfo.InvariantCulture), StringComparison.Ordinal)
                Case Else
                    Return String.CompareOrdinal(x, y)
            End Select
        End Function
    End Class

End Class
