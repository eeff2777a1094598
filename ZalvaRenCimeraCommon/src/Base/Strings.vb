''' <summary>
''' An ordered list of strings. Its plain text form is the values joined by commas, which
''' New(String) splits again; SerializeData gives a form that keeps commas inside values.
''' </summary>
<Serializable()>
Public Class Strings
    Inherits List(Of String)
    Implements ICimeraSerializable

#Region " Constructors "
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes a comma-separated list; an empty string gives an empty list.
    ''' </summary>
    Public Sub New(ByVal rstrValues As String)
        If String.IsNullOrEmpty(rstrValues) Then Exit Sub
        MyBase.AddRange(rstrValues.Split(","c))
    End Sub

    Public Sub New(ByVal rzValues As IEnumerable)
        If rzValues Is Nothing Then Exit Sub
        For Each lzValue As Object In rzValues
            MyBase.Add(CStr(lzValue))
        Next
    End Sub

    Public Sub New(ByVal rzSD As SerializedData)
        MyBase.AddRange(rzSD.Values)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For i As Integer = 0 To rzSO.Count - 1
            MyBase.Add(rzSO.GetString(i))
        Next
    End Sub

    ''' <summary>
    ''' Splits at any of the delimiters; rblnTrim trims each value, rblnSkipEmpty leaves out the
    ''' values that are then empty.
    ''' </summary>
    Public Sub New(ByVal rstrValues As String, ByVal rachrDelimiters As Char(), ByVal rblnTrim As Boolean, ByVal rblnSkipEmpty As Boolean)
        AddSplit(If(rstrValues, "").Split(rachrDelimiters), rblnTrim, rblnSkipEmpty)
    End Sub

    Public Sub New(ByVal rstrValues As String, ByVal rstrDelimiter As String, ByVal rblnTrim As Boolean, ByVal rblnSkipEmpty As Boolean)
        AddSplit(If(rstrValues, "").Split({rstrDelimiter}, StringSplitOptions.None), rblnTrim, rblnSkipEmpty)
    End Sub

    ''' <summary>A trimmed list leaves out the empty values.</summary>
    Public Sub New(ByVal rstrValues As String, ByVal rstrDelimiter As String, ByVal rblnTrim As Boolean)
        Me.New(rstrValues, rstrDelimiter, rblnTrim, rblnTrim)
    End Sub

    Public Sub New(ByVal rstrValues As String, ByVal rblnTrim As Boolean)
        Me.New(rstrValues, ",", rblnTrim, rblnTrim)
    End Sub

    Private Sub AddSplit(ByVal rastrValues As String(), ByVal rblnTrim As Boolean, ByVal rblnSkipEmpty As Boolean)
        If rastrValues.Length = 1 AndAlso rastrValues(0) = "" Then Exit Sub
        For Each lstrValue As String In rastrValues
            If rblnTrim Then lstrValue = lstrValue.Trim
            If rblnSkipEmpty AndAlso lstrValue = "" Then Continue For
            MyBase.Add(lstrValue)
        Next
    End Sub
#End Region

#Region " Methods "
    Public Overloads Function Exists(ByVal rstrValue As String) As Boolean
        Return Contains(rstrValue)
    End Function

    Public Sub AddIfNotPresent(ByVal rstrValue As String)
        If Not Contains(rstrValue) Then Add(rstrValue)
    End Sub

    ''' <summary>True when the list holds any of the values.</summary>
    Public Overloads Function Contains(ByVal rzValues As IEnumerable(Of String)) As Boolean
        For Each lstrValue As String In rzValues
            If Contains(lstrValue) Then Return True
        Next
        Return False
    End Function

    Public Overloads Sub Add(ByVal rzValues As IEnumerable(Of String))
        AddRange(rzValues)
    End Sub

    Public Sub AddIfNotPresent(ByVal rzValues As IEnumerable(Of String))
        For Each lstrValue As String In rzValues.ToList
            AddIfNotPresent(lstrValue)
        Next
    End Sub

    ''' <summary>Each value wrapped in rstrQuote and joined by rstrDelimiter, as in "A","B".</summary>
    Public Overloads Function ToString(ByVal rstrQuote As String, ByVal rstrDelimiter As String) As String
        Return String.Join(rstrDelimiter, Me.Select(Function(lstrValue As String) rstrQuote & lstrValue & rstrQuote))
    End Function


    ''' <summary>
    ''' Splits rstrValues at rchrDelimiter and adds each part not yet in the list; empty parts
    ''' are skipped when rblnSkipEmpty.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal rstrValues As String, ByVal rchrDelimiter As Char, ByVal rblnSkipEmpty As Boolean)
        For Each lstrValue As String In If(rstrValues, "").Split(rchrDelimiter)
            If rblnSkipEmpty AndAlso lstrValue = "" Then Continue For
            AddIfNotPresent(lstrValue)
        Next
    End Sub

    Public Function ToKeylist() As KeyList
        Return New KeyList(CType(Me, IEnumerable))
    End Function

    ''' <summary>
    ''' What changed from rzOld to rzNew: values only in rzNew are Additions, values only in
    ''' rzOld are Deletions, each in the order of its own list.
    ''' </summary>
    Public Shared Function Compare(ByVal rzOld As IEnumerable(Of String), ByVal rzNew As IEnumerable(Of String)) As StringsListComparisonResults
        Dim lzOld As New HashSet(Of String)(If(rzOld, New String() {}))
        Dim lzNew As New HashSet(Of String)(If(rzNew, New String() {}))
        Dim lzResults As New StringsListComparisonResults
        For Each lstr As String In lzNew
            If Not lzOld.Contains(lstr) Then lzResults.Additions.Add(lstr)
        Next
        For Each lstr As String In lzOld
            If Not lzNew.Contains(lstr) Then lzResults.Deletions.Add(lstr)
        Next
        Return lzResults
    End Function

    Public Function ToStringDelim(ByVal rstrDelimiter As String) As String
        Return String.Join(rstrDelimiter, Me)
    End Function

    Public Overloads Function ToString(ByVal rstrDelimiter As String) As String
        Return ToStringDelim(rstrDelimiter)
    End Function

    Public Function ToStringCRLF() As String
        Return ToStringDelim(vbCrLf)
    End Function

    Public Overrides Function ToString() As String
        Return ToStringDelim(",")
    End Function

    Public Function SerializeData() As SerializedData
        Return New SerializedData(ToArray)
    End Function
#End Region

    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ToArray)
    End Function

End Class
