Imports System.Runtime.Serialization
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Base for every request. Runtime serialization stores one string, "BASE", built from the
''' subclass's SerializeObject. Each subclass needs its own (info, context) constructor to parse
''' it back, since this base constructor reads nothing.
''' </summary>
<Serializable()>
Public MustInherit Class ServerRequest
    Implements System.Runtime.Serialization.ISerializable, ICimeraSerializable

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

    ''' <summary>
    ''' Tells the caller what database access the request needs. The publishable-item queries
    ''' all return Read.
    ''' </summary>
    Public MustOverride Function DBAccessRequired() As DBAccessLevel

    Public Enum DBAccessLevel

        ''' <summary>
        ''' No database access is required for the server request. The server request must be handled independently of the
        ''' database.
        ''' </summary>
        None

        ''' <summary>
        ''' Read access to the database is required
        ''' </summary>
        Read

        ''' <summary>
        ''' Write access to the database is required. Multiple concurrent requests are possible since write-locking is 
        ''' independently handled at the entity level prior to entity modification.
        ''' </summary>
        SharedUpdate_LocalLockingAndTransaction

        ''' <summary>
        ''' Write access to the database is required. Multiple concurrent requests are possible since write-locking is 
        ''' independently handled at the entity level prior to entity modification.
        ''' </summary>
        SharedUpdate

        ''' <summary>
        ''' Write access to the database is required. Multiple concurrent requests are possible since write-locking is 
        ''' independently handled at the entity level prior to entity modification. If the database update fails, a NAK
        ''' (rollback failed) will occur. The ServerRequest's ExecuteRequest() method MUST handle this scenario!
        ''' </summary>
        SharedUpdatePlusNAK

        ''' <summary>
        ''' Excusive write access to the database is required (ie: this request should not be issued concurrently with any
        ''' other database updates. For example, AlterTableRequest requires ExclusiveUpdate.
        ''' </summary>
        ExclusiveUpdate

    End Enum

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Nothing is read from info here; subclasses restore their own fields from the "BASE"
    ''' string.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New()
    End Sub

    Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
        ' SerializeObject runs on every serialization, so each subclass must keep it in step
        ' with its SerializedObject constructor, slot for slot.
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
