''' <summary>
''' This request carries a file name to the server and declares read access to the database. ILMID
''' and the new remote file are assigned afterwards. Only Filename and ILMID go into its serialized
''' form, so the remote file handle is not written out.
''' </summary>
<Serializable()> Public Class ServerRequest_GetNewItemLibraryMember
    Inherits ZalvaRen.Cimera.Server.ServerRequest

    Public Filename As String
    Public ILMID As String
    Public NewItemLibraryMember As ZalvaRen.Cimera.Server.INewRemoteFile

    ''' <summary>
    ''' Only Filename is set; ILMID and NewItemLibraryMember stay Nothing until assigned.
    ''' </summary>
    Public Sub New(ByVal rstrFilename As String)
        Filename = rstrFilename
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        DBAccessRequired = DBAccessLevel.Read
    End Function

    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject
        Return New ZalvaRen.Cimera.Common.SerializedObject(Me.GetType.Name, Nothing, Filename, ILMID)
    End Function

End Class
