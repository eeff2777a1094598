' Carries a configuration item to be created and, separately, the item that results. Each can be a
' stem, a version or a non-versionable item. The create interface exposes the resulting item, not
' the one supplied, so it gives Nothing until CICreated is set. Serialization writes both fields
' as two slots. Reading back checks each slot for null and rebuilds the concrete type named by its
' class name.
Imports System.Runtime.Serialization

''' <summary>
''' Class which represent the server request for Configuration Item create.
''' </summary>
<Serializable(), _
KnownType(GetType(Common.CIStem)), _
KnownType(GetType(Common.CIVersion)), _
KnownType(GetType(Common.NonVersionableCI))> _
Public Class ServerRequest_CreateCI
    Inherits ServerRequest
    Implements IServerRequestCreate

#Region " Declarations "

    Public CIToCreate As Common.CIObject
    Public CICreated As Common.CIObject
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzCIToCreate As Common.CIObject)
        CIToCreate = rzCIToCreate
    End Sub
#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdatePlusNAK
    End Function
#End Region

#Region " IServerRequestCreate "

    ''' <summary>
    ''' Returns CICreated rather than CIToCreate, so callers of the interface see Nothing until the
    ''' result has been assigned.
    ''' </summary>
    Private ReadOnly Property NewObject() As Common.CimeraObject Implements IServerRequestCreate.NewObject
        Get
            Return CICreated
        End Get
    End Property
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        If Not rzSO.IsNull(0) Then
            Dim lzSO As Common.SerializedObject = rzSO.GetSO(0)
            ' The three KnownType classes are the only names handled. Any other class name leaves
            ' CIToCreate as Nothing without raising an error.
            Select Case lzSO.ClassName
                Case GetType(Common.CIStem).Name
                    Me.CIToCreate = New Common.CIStem(lzSO)
                Case GetType(Common.CIVersion).Name
                    Me.CIToCreate = New Common.CIVersion(lzSO)
                Case GetType(Common.NonVersionableCI).Name
                    Me.CIToCreate = New Common.NonVersionableCI(lzSO)
            End Select
        End If

        ' Uses the same dispatch as slot 0. A null slot, which is what gets written while
        ' CICreated is Nothing, leaves CICreated as Nothing.
        If Not rzSO.IsNull(1) Then
            Dim lzSO As Common.SerializedObject = rzSO.GetSO(1)
            Select Case lzSO.ClassName
                Case GetType(Common.CIStem).Name
                    Me.CICreated = New Common.CIStem(lzSO)
                Case GetType(Common.CIVersion).Name
                    Me.CICreated = New Common.CIVersion(lzSO)
                Case GetType(Common.NonVersionableCI).Name
                    Me.CICreated = New Common.NonVersionableCI(lzSO)
            End Select
        End If

    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {Me.CIToCreate, CICreated})
    End Function
#End Region

End Class
