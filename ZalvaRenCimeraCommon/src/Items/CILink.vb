''' <summary>
''' A link between two items (OLK:...) made under a valid link. ValidLinkKey is the valid link's
''' ID with the direction the link is seen from (VLK:n:F or VLK:n:B). The first seven fields are
''' the link's own: its ID, valid link key, source and target items, created and updated times
''' and who updated it last; the fields its link type defines follow them.
''' Slots: 0 ObjectID, 1 Fields, 2 CILinkDetail.
''' </summary>
<Serializable()>
Public Class CILink
    Inherits LiveObject

    Public Const FLD_OBJID As String = "FLD:A$LKOBJID"
    Public Const FLD_VALIDLINK As String = "FLD:A$LKVALIDLINK"
    Public Const FLD_SOURCE As String = "FLD:A$LKSOURCE"
    Public Const FLD_TARGET As String = "FLD:A$LKTARGET"
    Public Const FLD_CREATED As String = "FLD:A$LKCREATED"
    Public Const FLD_UPDATED As String = "FLD:A$LKUPDATED"
    Public Const FLD_UPDATEDBY As String = "FLD:A$LKUPDATEDBY"
    Public Shared ReadOnly OwnFieldIDs As String() = {FLD_OBJID, FLD_VALIDLINK, FLD_SOURCE, FLD_TARGET, FLD_CREATED, FLD_UPDATED, FLD_UPDATEDBY}

    Public Property CILinkDetail As ge_CILinkDetail

    Public Sub New(ByVal rstrObjectID As String, ByVal reCILinkDetail As ge_CILinkDetail, ByVal rzValidLinkKey As Object,
                   ByVal rstrSourceObjectID As String, ByVal rstrTargetObjectID As String, ByVal rstrCreated As String, ByVal rstrUpdated As String)
        MyBase.New(rstrObjectID, Nothing)
        CILinkDetail = reCILinkDetail
        Dim lzValues As String() = {rstrObjectID, rzValidLinkKey.ToString, rstrSourceObjectID, rstrTargetObjectID, rstrCreated, rstrUpdated, ""}
        For i As Integer = 0 To OwnFieldIDs.Length - 1
            Fields.Add(New FieldData(OwnFieldIDs(i), lzValues(i), Nothing, lzValues(i)))
        Next
    End Sub

    ''' <summary>
    ''' A copy to edit: changing the copy leaves this link as it was.
    ''' </summary>
    Public Sub New(ByVal rzCILink As CILink)
        Me.New(rzCILink.SerializeObject)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
        CILinkDetail = CType(rzSO.GetInt(2), ge_CILinkDetail)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, Fields, CILinkDetail)
    End Function

    Public Overrides Sub SetObjectID(ByVal rstrObjectID As String)
        MyBase.SetObjectID(rstrObjectID)
        Fields.SetValue(FLD_OBJID, rstrObjectID)
    End Sub

    Public Property ValidLinkKey As String
        Get
            Return Fields.GetValue(FLD_VALIDLINK)
        End Get
        Set(ByVal value As String)
            Fields.SetValue(FLD_VALIDLINK, value)
        End Set
    End Property

    Public Property SourceObjectID As String
        Get
            Return Fields.GetValue(FLD_SOURCE)
        End Get
        Set(ByVal value As String)
            Fields.SetValue(FLD_SOURCE, value)
        End Set
    End Property

    Public Property TargetObjectID As String
        Get
            Return Fields.GetValue(FLD_TARGET)
        End Get
        Set(ByVal value As String)
            Fields.SetValue(FLD_TARGET, value)
        End Set
    End Property

    ''' <summary>
    ''' The valid link's own ID: VLK:n of VLK:n:F.
    ''' </summary>
    Public ReadOnly Property ValidLinkObjectID As String
        Get
            Return ValidLink.ExtractIDfromValidLinkKey(ValidLinkKey)
        End Get
    End Property

    Public ReadOnly Property Direction As ValidLink.Direction
        Get
            Return ValidLink.ExtractDirectionfromValidLinkKey(ValidLinkKey)
        End Get
    End Property

    Public ReadOnly Property IsChanged As Boolean
        Get
            For Each lzField As FieldData In Fields
                If lzField.IsChanged Then Return True
            Next
            Return False
        End Get
    End Property

    Public Overrides Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String)
        If String.Equals(rstrFieldID, FLD_OBJID, StringComparison.OrdinalIgnoreCase) Then Return New List(Of String) From {ObjectID}
        Return MyBase.GetQueryValues(rstrFieldID)
    End Function

End Class
