Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' The databases of CimeraDB.config (root Databases, one Database element each). Items are
''' numbered from 1 to Count.
''' </summary>
<Serializable()>
Public Class CimeraDbCollection
    Implements ICimeraSerializable, ISerializable, IEnumerable

    ''' <summary>
    ''' Kept in the order of the Database elements in the file, or of the serialized items.
    ''' </summary>
    Private mzDbs As New List(Of CimeraDb)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Each child at positions 0 to Count-1 is one serialized database, read in order.
        For i As Integer = 0 To rzSO.Count - 1
            mzDbs.Add(New CimeraDb(rzSO.GetSO(i)))
        Next
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Reads every Database entry of a CimeraDB.config file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal rstrConfigFile As String) As CimeraDbCollection
        ' With no resolver, loading does not fetch external DTDs or entities.
        Dim lzDoc As New XmlDocument With {.XmlResolver = Nothing}
        lzDoc.Load(rstrConfigFile)
        Dim lzDbs As New CimeraDbCollection
        ' The path is relative to the document, so only a root named Databases is read. Any other
        ' root gives an empty collection, not an error.
        For Each lzNode As XmlNode In lzDoc.SelectNodes("Databases/Database")
            lzDbs.Add(New CimeraDb(CType(lzNode, XmlElement)))
        Next
        Return lzDbs
    End Function

    Public Sub Add(ByVal rzDb As CimeraDb)
        mzDbs.Add(rzDb)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraDb
        Get
            ' One-based: Item(1) is the first database. 0 or Count+1 throws
            ' ArgumentOutOfRangeException from the list.
            Return mzDbs(rintIndex - 1)
        End Get
    End Property

    ''' <summary>
    ''' The database with this ID (any letter case), or Nothing.
    ''' </summary>
    Public Function Find(ByVal rstrDBID As String) As CimeraDb
        ' Returns the first match if two entries share an ID.
        Return mzDbs.Find(Function(lzDb) String.Equals(lzDb.DBID, rstrDBID, StringComparison.OrdinalIgnoreCase))
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mzDbs.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzDbs.GetEnumerator
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Each database serializes itself as one item of the array, in list order.
        Return New SerializedObject(GetType(CimeraDbCollection).Name, Nothing, mzDbs.ToArray)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
