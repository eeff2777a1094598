Imports System.Runtime.Serialization

''' <summary>
''' The reason a user gives for a change: a comment and the items (CIs) the change is for.
''' </summary>
<Serializable()>
Public Class ReasonInfo
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' The text is never Nothing after New(text, items) or the ReasonText setter, both of which
    ''' turn Nothing into an empty string, so Merge can compare it with "" directly.
    ''' </summary>
    Private mstrReasonText As String = ""
    Private mzReasonCIInfos As New List(Of SimpleObjectSpec)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rstrReasonText As String, ByVal rzReasonCIInfos As IEnumerable(Of SimpleObjectSpec))
        mstrReasonText = If(rstrReasonText, "")
        ' AddRange copies the given specs into this reason's own list, so later adds or removes on
        ' the caller's sequence do not reach this reason; the spec objects themselves are shared.
        If rzReasonCIInfos IsNot Nothing Then mzReasonCIInfos.AddRange(rzReasonCIInfos)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 0 holds the comment and each slot from 1 on holds one item's ObjectSpec text, the
        ' layout SerializeObject writes.
        mstrReasonText = rzSO.GetString(0)
        For i As Integer = 1 To rzSO.Count - 1
            mzReasonCIInfos.Add(New SimpleObjectSpec(rzSO.GetString(i)))
        Next
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Property ReasonText() As String
        Get
            Return mstrReasonText
        End Get
        Set(ByVal value As String)
            mstrReasonText = If(value, "")
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, not a copy: Merge and other callers add items to it in place.
    ''' </summary>
    Public ReadOnly Property ReasonCIInfos() As List(Of SimpleObjectSpec)
        Get
            Return mzReasonCIInfos
        End Get
    End Property

    ''' <summary>
    ''' One reason holding both: the texts joined by a line break (an empty text adds nothing)
    ''' and the items of both, each once. Either may be Nothing; both Nothing gives Nothing.
    ''' </summary>
    Public Shared Function Merge(ByVal rzFirst As ReasonInfo, ByVal rzSecond As ReasonInfo) As ReasonInfo
        If rzFirst Is Nothing Then Return rzSecond
        If rzSecond Is Nothing Then Return rzFirst
        ' A new reason is built so neither input changes. For example, texts "A" and "B" give "A",
        ' a line break, then "B"; texts "" and "B" give just "B".
        Dim lzMerged As New ReasonInfo(rzFirst.ReasonText, rzFirst.ReasonCIInfos)
        If rzSecond.ReasonText <> "" Then
            lzMerged.ReasonText = If(lzMerged.ReasonText = "", rzSecond.ReasonText, lzMerged.ReasonText & vbCrLf & rzSecond.ReasonText)
        End If
        For Each lzSpec As SimpleObjectSpec In rzSecond.ReasonCIInfos
            ' Items are matched on their ObjectSpec text, so an item of the second reason that the
            ' first already names is skipped.
            If Not lzMerged.ReasonCIInfos.Exists(Function(lz) lz.ObjectSpec = lzSpec.ObjectSpec) Then lzMerged.ReasonCIInfos.Add(lzSpec)
        Next
        Return lzMerged
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSO As New SerializedObject(GetType(ReasonInfo).Name, Nothing, mstrReasonText)
        For Each lzSpec As SimpleObjectSpec In mzReasonCIInfos
            lzSO.Add(lzSpec.ObjectSpec)
        Next
        Return lzSO
    End Function

    ''' <summary>
    ''' The whole reason travels as the text of its SerializedObject under "BASE", which the
    ''' protected constructor reads back.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
