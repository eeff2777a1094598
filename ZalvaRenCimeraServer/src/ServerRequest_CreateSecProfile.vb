''' <summary>
''' Class which represent the server request for Secuity Profile create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateSecProfile
    Inherits ServerRequest
    Implements IServerRequestCreate

#Region " Declarations "

    ''' <summary>
    ''' The profile to create. The create interface returns this same instance.
    ''' </summary>
    Public NewProfile As Common.ResourceAccessProfile
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzNewProfile As Common.ResourceAccessProfile)
        NewProfile = rzNewProfile
    End Sub

#End Region

#Region " Base Abstract Implementations "

    ''' <summary>
    ''' Profile creation asks for exclusive update access, as the cache and security object creation
    ''' requests here do.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.ExclusiveUpdate

    End Function
#End Region

#Region " IServerRequestCreate "

    Private ReadOnly Property NewObject() As Common.CimeraObject Implements IServerRequestCreate.NewObject
        Get
            Return NewProfile
        End Get
    End Property
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' Slot 0 is passed to the profile's own SerializedObject constructor without a null check,
        ' so it must hold a serialized profile.
        NewProfile = New Common.ResourceAccessProfile(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' Uses the single-slot layout that the constructor above reads.
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {NewProfile})
    End Function

#End Region

End Class
