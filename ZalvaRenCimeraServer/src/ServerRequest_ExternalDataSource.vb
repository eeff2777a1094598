Imports ZalvaRen.Cimera.Common

Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' Carries a connection string and SQL to test an external data source. Results holds a data set
''' only when one is present.
''' </summary>
<Serializable>
Public Class ServerRequest_TestExternalDataSource
    Inherits ServerRequest

    Public DataSourceType As ExternalDataSource.DataSourceType
    Public ConnectionString As String
    Public SQL As String
    Public LastSuccessfulRunUTC As CimeraDateTime
    Public TimeZoneIndex As Integer

    Public Results As System.Data.DataSet

    Public Sub New(ByVal rzDataSourceType As ExternalDataSource.DataSourceType, ByVal rstrConnString As String, ByVal rstrSQL As String,
                   ByVal rzLastSuccessfulRunUTC As CimeraDateTime, ByVal rintTimeZoneIndex As Integer)

        Me.DataSourceType = rzDataSourceType
        Me.ConnectionString = rstrConnString
        Me.SQL = rstrSQL
        Me.LastSuccessfulRunUTC = rzLastSuccessfulRunUTC
        Me.TimeZoneIndex = rintTimeZoneIndex

        'Do we need to Call the MyBase.New()? No. Explicit Arg-less call on my Super Class is implied.

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel

        ' No access level on the server's own database is requested.
        Return DBAccessLevel.None

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Reads in the order SerializeObject writes: type, connection string, SQL, last run as text,
    ''' time zone index, then optional Results XML at index 5.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize class-level fields.
        Me.DataSourceType = rzSO.GetString(0)
        Me.ConnectionString = rzSO.GetString(1)
        Me.SQL = rzSO.GetString(2)
        ' The date travels as its ToString text and is rebuilt by the string constructor, so the
        ' two must stay round-trip compatible.
        Me.LastSuccessfulRunUTC = New CimeraDateTime(rzSO.GetString(3))
        Me.TimeZoneIndex = rzSO.GetInt(4)
        ' Results XML is only written when Results was set, so index 5 may be absent or null.
        If Not rzSO.IsNull(5) Then
            Using rzStringReader As New StringReader(rzSO.GetString(5))
                ' WriteXml sent no schema, so ReadXml infers one. Column types therefore come back
                ' as strings, not their source types.
                Me.Results = New System.Data.DataSet("EDS")
                Me.Results.ReadXml(rzStringReader)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' ToString is called on LastSuccessfulRunUTC, so it must be set before serializing.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.DataSourceType, Me.ConnectionString, Me.SQL, Me.LastSuccessfulRunUTC.ToString(), TimeZoneIndex})
        ' Results is appended after the five fixed fields, which keeps it at index 5.
        If Me.Results IsNot Nothing Then
            Dim rzSB As New StringBuilder
            Using rzStringWriter As New StringWriter(rzSB)
                ' The default write mode puts no inline schema in the XML.
                Me.Results.WriteXml(rzStringWriter)
                rzSO.Add(rzSB.ToString)
            End Using
        End If

        Return rzSO

    End Function

End Class
''' <summary>
''' Only checks that a connection opens, so it carries just the source type and connection string,
''' with no SQL or results.
''' </summary>
<Serializable>
Public Class ServerRequest_TestExternalDataSourceConnection
    Inherits ServerRequest

    Public DataSourceType As ExternalDataSource.DataSourceType
    Public ConnectionString As String

    Public Sub New(ByVal rzDataSourceType As ExternalDataSource.DataSourceType, ByVal rstrConnString As String)

        Me.DataSourceType = rzDataSourceType
        Me.ConnectionString = rstrConnString

        'Do we need to Call the MyBase.New()? No. Explicit Arg-less call on my Super Class is implied.

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel

        Return DBAccessLevel.None

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Type at index 0 and connection string at index 1, as SerializeObject writes them.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize class-level fields.
        Me.DataSourceType = rzSO.GetString(0)
        Me.ConnectionString = rzSO.GetString(1)

    End Sub

    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.DataSourceType, Me.ConnectionString})
        Return rzSO

    End Function

End Class
