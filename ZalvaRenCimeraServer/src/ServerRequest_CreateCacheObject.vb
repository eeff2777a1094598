' Carries a single cache object to be created, which can be any of nine cache types, from bucket
' through role. Creating it asks for exclusive update access. The object is written as the only
' slot of a SerializedObject. Reading back picks the concrete class by comparing the slot's class
' name with the name of each known type.
Imports System.Runtime.Serialization
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent the server request for Cache Object create.
''' </summary>
<Serializable(), _
KnownType(GetType(Bucket)), _
KnownType(GetType(ItemType)), _
KnownType(GetType(LifeCycle)), _
KnownType(GetType(Link)), _
KnownType(GetType(Status)), _
KnownType(GetType(ValidLink)), _
KnownType(GetType(Group)), _
KnownType(GetType(User)), _
KnownType(GetType(Role))> _
Public Class ServerRequest_CreateCacheObject
    Inherits ServerRequest

#Region " Declarations "

    ''' <summary>
    ''' Typed as the base CacheObject. On deserialization the concrete type is recovered only if it
    ''' is one of the nine names handled below.
    ''' </summary>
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
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Dim lzSO As SerializedObject = rzSO.GetSO(0)
        ' Slot 0 is read without a null check. An unrecognised class name leaves NewCacheObject as
        ' Nothing. Adding a new cache type needs both a Case here and a KnownType attribute on the
        ' class.
        Select Case lzSO.ClassName
            Case GetType(Bucket).Name
                NewCacheObject = New Bucket(lzSO)
            Case GetType(ItemType).Name
                NewCacheObject = New ItemType(lzSO)
            Case GetType(LifeCycle).Name
                NewCacheObject = New LifeCycle(lzSO)
            Case GetType(Link).Name
                NewCacheObject = New Link(lzSO)
            Case GetType(Status).Name
                NewCacheObject = New Status(lzSO)
            Case GetType(ValidLink).Name
                NewCacheObject = New ValidLink(lzSO)
            Case GetType(Group).Name
                NewCacheObject = New Group(lzSO)
            Case GetType(User).Name
                NewCacheObject = New User(lzSO)
            Case GetType(Role).Name
                NewCacheObject = New Role(lzSO)
        End Select
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {NewCacheObject})
    End Function

#End Region

End Class
