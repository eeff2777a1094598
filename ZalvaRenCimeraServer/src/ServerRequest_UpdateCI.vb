Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' These three KnownType entries match the three classes the reading constructor can rebuild for
''' either CI field.
''' </summary>
<Serializable()>
<KnownType(GetType(CIStem))>
<KnownType(GetType(CIVersion))>
<KnownType(GetType(NonVersionableCI))>
Public Class ServerRequest_UpdateCI
    Inherits ServerRequest
    Implements IServerRequestUpdate

    '*** Define properties
    Public CIToUpdate As CIObject ' - Used when a Suspect CI needs to be updated.
    ''' <summary>
    ''' The client constructor leaves this Nothing. It is the value
    ''' IServerRequestUpdate.UpdatedObject returns.
    ''' </summary>
    Public UpdatedCI As CIObject 'This is the updated CI.
    Private ReadOnly Property UpdatedObject As CimeraObject Implements IServerRequestUpdate.UpdatedObject
        'Implement interface property.
        'Note that this property doesn't take an index.
        Get
            Return Me.UpdatedCI
        End Get
    End Property


    'We are going to create 2 "New" constructors:
    '(1) A "Client" Constructor used by the Client
    '(2) A "Server" Constructor used by the Serialization Constructor (ServerRequest_UpdateCI()).
    'Why? Symmetry in between the 2 ServerRequest_UpdateCI classes.

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzCIToUpdate As CIObject)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateCI().

        'Allocate my CIToUpdate.
        Me.CIToUpdate = rzCIToUpdate 'Should be a Suspect CI (Unique CIs) or a CIToUpdate (non-Unique CIs).

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    ''' <summary>
    ''' Any link marked Add raises access to SharedUpdatePlusNAK. Otherwise, including a missing CI
    ''' or missing LinkSets, SharedUpdate is returned.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
        If Me.CIToUpdate Is Nothing Then

            'Error condition.
            Return DBAccessLevel.SharedUpdate

        ElseIf Me.CIToUpdate.LinkSets Is Nothing Then

            'Error condition.
            Return DBAccessLevel.SharedUpdate

        Else
            'Take the first CILink with ChangeType "Add".
            For Each rzLinkSet As LinkSet In Me.CIToUpdate.LinkSets
                ' Only LinkSets is checked for Nothing, so every LinkSet must have its CILinks
                ' set.
                For Each rzCILink As CILinkData In rzLinkSet.CILinks
                    If rzCILink.ChangeType = CILinkData.LinkChange.Added Then
                        ' Returns at the first Add found, so the remaining links are not scanned.
                        Return DBAccessLevel.SharedUpdatePlusNAK

                    End If
                Next
            Next

            'No Link is being added, so a plain SharedUpdate is enough.
            Return DBAccessLevel.SharedUpdate

        End If

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Both fields are optional and are read from indexes 0 and 1.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        If Not rzSO.IsNull(0) Then
            Dim rzChildSO As SerializedObject = rzSO.GetSO(0)
            ' A child whose class is not one of the three listed leaves CIToUpdate as Nothing,
            ' with no error raised.
            Select Case rzChildSO.ClassName
                Case GetType(CIStem).Name : Me.CIToUpdate = New CIStem(rzChildSO)
                Case GetType(CIVersion).Name : Me.CIToUpdate = New CIVersion(rzChildSO)
                Case GetType(NonVersionableCI).Name : Me.CIToUpdate = New NonVersionableCI(rzChildSO)
                Case Else 'Do nothing
            End Select
        End If

        If Not rzSO.IsNull(1) Then
            Dim rzChildSO As SerializedObject = rzSO.GetSO(1)
            ' A child whose class is not one of the three listed leaves UpdatedCI as Nothing, with
            ' no error raised.
            Select Case rzChildSO.ClassName
                Case GetType(CIStem).Name : Me.UpdatedCI = New CIStem(rzChildSO)
                Case GetType(CIVersion).Name : Me.UpdatedCI = New CIVersion(rzChildSO)
                Case GetType(NonVersionableCI).Name : Me.UpdatedCI = New NonVersionableCI(rzChildSO)
                Case Else 'Do nothing
            End Select
        End If

    End Sub

    ''' <summary>
    ''' CIToUpdate goes at 0 and UpdatedCI at 1. Either may be Nothing, which the reader checks with
    ''' IsNull.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.CIToUpdate, Me.UpdatedCI})
        Return rzSO

    End Function

End Class
