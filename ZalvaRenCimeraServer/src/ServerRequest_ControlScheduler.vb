''' <summary>
''' Class which represent the server request for scheduler service control.
''' </summary>
<Serializable()> _
Public Class ServerRequest_ControlScheduler
    Inherits ServerRequest

#Region " Enumerations "

    Public Enum Action
        [Stop] = 0
        [Start] = 1
    End Enum
#End Region

#Region " Declarations "

    Public ActionRequired As Action
    ''' <summary>
    ''' Set to Unknown by the constructor. Nothing in this class changes it after that.
    ''' </summary>
    Public Status As Common.CimeraServiceStatus
#End Region

#Region " Constructors "

    Public Sub New(ByVal reActionRequired As Action)
        ActionRequired = reActionRequired
        Status = Common.CimeraServiceStatus.Unknown
    End Sub

#End Region

#Region " Base Abstract Implementations "

    ''' <summary>
    ''' Starting or stopping the scheduler touches no database, so no access level is requested.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.None

    End Function
#End Region

#Region " ICimeraSerializable "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' Both enums are read back from string slots 0 and 1, in the order SerializeObject writes
        ' them.
        Me.ActionRequired = CType(rzSO.GetString(0), Action)
        Me.Status = CType(rzSO.GetString(1), Common.CimeraServiceStatus)
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    New Object() {Me.ActionRequired, Me.Status})
    End Function

#End Region

End Class
