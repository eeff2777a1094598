''' <summary>
''' One page of full-text search hits: the hits the user may read (Results), how many hits of the
''' page were hidden for lack of read access, and how many hits the search found in all.
''' Slots: 0 TotalHits, 1 HiddenResultsCount, 2.. results.
''' </summary>
<Serializable()>
Public Class IndexQueryPage
    Implements ICimeraSerializable

    Public ReadOnly Results As New List(Of IndexQueryResult)
    Public Property HiddenResultsCount As Integer
    Public Property TotalHits As Integer

    Public Sub New(ByVal rintTotalHits As Integer)
        TotalHits = rintTotalHits
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        TotalHits = rzSO.GetInt(0)
        HiddenResultsCount = rzSO.GetInt(1)
        For lintSlot As Integer = 2 To rzSO.Count - 1
            Results.Add(IndexQueryResult.FromSO(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    ''' <summary>
    ''' The page of rzHits (all hits, best first) that starts at the 0-based rintStart and holds
    ''' up to rintRequired hits; hits rzMayRead refuses are counted as hidden instead.
    ''' </summary>
    Public Shared Function FromHits(ByVal rzHits As IList(Of IndexQueryResult), ByVal rintStart As Integer, ByVal rintRequired As Integer, ByVal rzMayRead As Func(Of IndexQueryResult, Boolean)) As IndexQueryPage
        Dim lzPage As New IndexQueryPage(rzHits.Count)
        For lintHit As Integer = Math.Max(rintStart, 0) To Math.Min(rintStart + rintRequired, rzHits.Count) - 1
            If rzMayRead(rzHits(lintHit)) Then
                lzPage.Results.Add(rzHits(lintHit))
            Else
                lzPage.HiddenResultsCount += 1
            End If
        Next
        Return lzPage
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing, TotalHits, HiddenResultsCount)
        For Each lzResult As IndexQueryResult In Results
            lzSO.Add(lzResult)
        Next
        Return lzSO
    End Function

End Class

''' <summary>
''' A hit: the object found and the fields whose text matched. Slots: 0 ObjectID, 1 field matches,
''' then those of the kind of hit.
''' </summary>
<Serializable()>
Public MustInherit Class IndexQueryResult
    Implements ICimeraSerializable

    Public Property ObjectID As String
    Public ReadOnly FieldMatches As New List(Of IndexQueryFieldMatch)

    Protected Sub New(ByVal rstrObjectID As String)
        ObjectID = rstrObjectID
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        ObjectID = rzSO.GetString(0)
        Dim lzMatches As SerializedObject = rzSO.GetSO(1)
        For lintSlot As Integer = 0 To lzMatches.Count - 1
            Dim lzMatch As SerializedObject = lzMatches.GetSO(lintSlot)
            If lzMatch.ClassName = GetType(IndexQueryFieldMatchAttachment).Name Then
                FieldMatches.Add(New IndexQueryFieldMatchAttachment(lzMatch))
            Else
                FieldMatches.Add(New IndexQueryFieldMatchNonAttachment(lzMatch))
            End If
        Next
    End Sub

    Protected Function SerializeMatches() As SerializedObject
        Dim lzSO As New SerializedObject("FieldMatches", Nothing)
        For Each lzMatch As IndexQueryFieldMatch In FieldMatches
            lzSO.Add(lzMatch)
        Next
        Return lzSO
    End Function

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

    Public Shared Function FromSO(ByVal rzSO As SerializedObject) As IndexQueryResult
        If rzSO.ClassName = GetType(IndexQueryResult_Link).Name Then Return New IndexQueryResult_Link(rzSO)
        Return New IndexQueryResult_Item(rzSO)
    End Function

End Class

''' <summary>
''' A hit on an item or version. Path is its place in the item hierarchy as "name|objectID||"
''' crumbs. Slots after the common ones: 2 ItemType, 3 ObjectSpec, 4 Path.
''' </summary>
<Serializable()>
Public Class IndexQueryResult_Item
    Inherits IndexQueryResult

    Public Property ItemType As String
    Public Property ObjectSpec As String
    Public Property Path As String

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrItemType As String, ByVal rstrObjectSpec As String, ByVal rstrPath As String)
        MyBase.New(rstrObjectID)
        ItemType = rstrItemType
        ObjectSpec = rstrObjectSpec
        Path = If(rstrPath, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
        ItemType = rzSO.GetString(2)
        ObjectSpec = rzSO.GetString(3)
        Path = rzSO.GetString(4)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, SerializeMatches, ItemType, ObjectSpec, Path)
    End Function

End Class

''' <summary>
''' A hit on a link. Slots after the common ones: 2 ValidLinkKey, 3 SourceItemObjectSpec,
''' 4 TargetItemObjectSpec.
''' </summary>
<Serializable()>
Public Class IndexQueryResult_Link
    Inherits IndexQueryResult

    Public Property ValidLinkKey As String
    Public Property SourceItemObjectSpec As String
    Public Property TargetItemObjectSpec As String

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrValidLinkKey As String, ByVal rstrSourceItemObjectSpec As String, ByVal rstrTargetItemObjectSpec As String)
        MyBase.New(rstrObjectID)
        ValidLinkKey = rstrValidLinkKey
        SourceItemObjectSpec = rstrSourceItemObjectSpec
        TargetItemObjectSpec = rstrTargetItemObjectSpec
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
        ValidLinkKey = rzSO.GetString(2)
        SourceItemObjectSpec = rzSO.GetString(3)
        TargetItemObjectSpec = rzSO.GetString(4)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, SerializeMatches, ValidLinkKey, SourceItemObjectSpec, TargetItemObjectSpec)
    End Function

End Class

''' <summary>
''' A field of a hit whose text matched.
''' </summary>
<Serializable()>
Public MustInherit Class IndexQueryFieldMatch
    Implements ICimeraSerializable

    Public Property FieldID As String

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

End Class

''' <summary>
''' A text field's match: Fragments is the matching text with the hits marked. Slots: 0 FieldID,
''' 1 Fragments.
''' </summary>
<Serializable()>
Public Class IndexQueryFieldMatchNonAttachment
    Inherits IndexQueryFieldMatch

    Public Property Fragments As String

    Public Sub New(ByVal rstrFieldID As String, ByVal rstrFragments As String)
        FieldID = rstrFieldID
        Fragments = rstrFragments
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, FieldID, Fragments)
    End Function

End Class

''' <summary>
''' An attachments field's match: the attached files whose text matched. Slots: 0 FieldID, 1.. matches.
''' </summary>
<Serializable()>
Public Class IndexQueryFieldMatchAttachment
    Inherits IndexQueryFieldMatch

    Public ReadOnly Matches As New List(Of IndexQueryAttachmentMatch)

    Public Sub New(ByVal rstrFieldID As String)
        FieldID = rstrFieldID
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        FieldID = rzSO.GetString(0)
        For lintSlot As Integer = 1 To rzSO.Count - 1
            Matches.Add(New IndexQueryAttachmentMatch(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing, FieldID)
        For Each lzMatch As IndexQueryAttachmentMatch In Matches
            lzSO.Add(lzMatch)
        Next
        Return lzSO
    End Function

End Class

''' <summary>
''' One attached file that matched. Slots: 0 ILMID, 1 AttachmentName, 2 DisplayName, 3 Fragments.
''' </summary>
<Serializable()>
Public Class IndexQueryAttachmentMatch
    Implements ICimeraSerializable

    Public Property ILMID As String
    Public Property AttachmentName As String
    Public Property DisplayName As String
    Public Property Fragments As String

    Public Sub New(ByVal rstrILMID As String, ByVal rstrAttachmentName As String, ByVal rstrDisplayName As String, ByVal rstrFragments As String)
        ILMID = rstrILMID
        AttachmentName = rstrAttachmentName
        DisplayName = rstrDisplayName
        Fragments = If(rstrFragments, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3))
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ILMID, AttachmentName, DisplayName, Fragments)
    End Function

End Class

''' <summary>
''' Names a search whose hits the indexing server keeps, so that further pages can be asked for
''' without searching again: the search text and the ID the server keeps the hits under.
''' </summary>
<Serializable()>
Public Class FullTextSearchResultsRef

    Public Property QueryString As String
    Public Property ResultsID As String

    Public Sub New(ByVal rstrQueryString As String, ByVal rstrResultsID As String)
        QueryString = rstrQueryString
        ResultsID = rstrResultsID
    End Sub

End Class
