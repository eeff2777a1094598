' Shared base for creating a group, user or role. It holds the new object as a CacheObject, asks
' for exclusive update access and writes that object as the single slot of its segment. Subclasses
' nest this segment as their base segment and pass it back to the protected constructor. That
' constructor picks the concrete type from the slot's class name.
Imports System.Runtime.Serialization
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent the server request for Security Cache Object create.
''' </summary>
<Serializable(), _
KnownType(GetType(Group)), _
KnownType(GetType(User)), _
KnownType(GetType(Role))> _
Public MustInherit Class ServerRequest_CreateSecurityCacheObject
    Inherits ServerRequest

#Region " Declarations "

    Public NewCacheObject As CacheObject
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzNewCacheObject As CacheObject)
        NewCacheObject = rzNewCacheObject
    End Sub

#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.ExclusiveUpdate

    End Function

#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        Dim lzSO As SerializedObject = rzSO.GetSO(0)
        ' A class name other than group, user or role leaves NewCacheObject as Nothing.
        Select Case lzSO.ClassName
            Case GetType(Group).Name
                NewCacheObject = New Group(lzSO)
            Case GetType(User).Name
                NewCacheObject = New User(lzSO)
            Case GetType(Role).Name
                NewCacheObject = New Role(lzSO)
        End Select
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' The name is a fixed literal rather than the runtime type name, so the nested base
        ' segment carries the same label whichever subclass writes it.
        Return New Common.SerializedObject("ServerRequest_CreateSecurityCacheObject", Nothing, _
                    {NewCacheObject})
    End Function
#End Region

End Class
