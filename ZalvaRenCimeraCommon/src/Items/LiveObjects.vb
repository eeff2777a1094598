''' <summary>
''' Live objects (items, versions, links) as a query returns them: in order, read by 1-based
''' position or by object ID. Slots: one per object.
''' </summary>
<Serializable()>
Public Class LiveObjects
    Implements ICimeraSerializable, IEnumerable, Runtime.Serialization.ISerializable

    Private ReadOnly mzList As New List(Of LiveObject)
    Private ReadOnly mzByID As New Dictionary(Of String, LiveObject)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For lintSlot As Integer = 0 To rzSO.Count - 1
            Add(LiveObject.FromSO(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    ''' <summary>
    ''' Over WCF the objects travel as their serialized string, as the other server types do.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mzList.Count
        End Get
    End Property

    Public Sub Add(ByVal rzLiveObject As LiveObject)
        If mzByID.ContainsKey(rzLiveObject.ObjectID) Then Throw New ArgumentException("Object " & rzLiveObject.ObjectID & " already present")
        mzList.Add(rzLiveObject)
        mzByID.Add(rzLiveObject.ObjectID, rzLiveObject)
    End Sub

    Public Sub AddIfNotPresent(ByVal rzLiveObject As LiveObject)
        If Not Exists(rzLiveObject.ObjectID) Then Add(rzLiveObject)
    End Sub

    Public Sub AddIfNotPresent(ByVal rzLiveObjects As LiveObjects)
        If rzLiveObjects Is Nothing Then Return
        For Each lzLiveObject As LiveObject In rzLiveObjects
            AddIfNotPresent(lzLiveObject)
        Next
    End Sub

    Public Function Exists(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID IsNot Nothing AndAlso mzByID.ContainsKey(rstrObjectID)
    End Function

    Public Sub Remove(ByVal rstrObjectID As String)
        Dim lzLiveObject As LiveObject = mzByID(rstrObjectID)
        mzByID.Remove(rstrObjectID)
        mzList.Remove(lzLiveObject)
    End Sub

    ''' <summary>Removes the listed objects that are held.</summary>
    Public Sub Remove(ByVal rzObjectIDs As KeyList)
        RemoveIfExists(rzObjectIDs)
    End Sub

    Public Sub RemoveIfExists(ByVal rzObjectIDs As IEnumerable(Of String))
        For Each lstrID As String In rzObjectIDs
            If Exists(lstrID) Then Remove(lstrID)
        Next
    End Sub

    ''' <summary>
    ''' The object at a 1-based position.
    ''' </summary>
    Public Function GetLiveObject(ByVal rintIndex As Integer) As LiveObject
        Return mzList(rintIndex - 1)
    End Function

    Public Function GetLiveObject(ByVal rstrObjectID As String) As LiveObject
        Return mzByID(rstrObjectID)
    End Function

    Public Function GetCIObject(ByVal rintIndex As Integer) As CIObject
        Return CType(GetLiveObject(rintIndex), CIObject)
    End Function

    Public Function GetCIObject(ByVal rstrObjectID As String) As CIObject
        Return CType(GetLiveObject(rstrObjectID), CIObject)
    End Function

    ''' <summary>
    ''' The short form of the object at a 1-based position.
    ''' </summary>
    Public Function GetObjectSpec(ByVal rintIndex As Integer) As ObjectSpec
        Dim lzLO As LiveObject = GetLiveObject(rintIndex)
        If TypeOf lzLO Is ObjectSpec Then Return CType(lzLO, ObjectSpec)
        Return CType(lzLO, CIObject).ToObjectSpec
    End Function

    Public Function GetCIStem(ByVal rintIndex As Integer) As CIStem
        Return CType(GetLiveObject(rintIndex), CIStem)
    End Function

    Public Function GetCIStem(ByVal rstrObjectID As String) As CIStem
        Return CType(GetLiveObject(rstrObjectID), CIStem)
    End Function

    ''' <summary>
    ''' The object IDs, in order.
    ''' </summary>
    Public ReadOnly Property KeyList As KeyList
        Get
            Return New KeyList(From lzLO In mzList Select lzLO.ObjectID)
        End Get
    End Property

    ''' <summary>
    ''' The item type IDs of the items held, each once, in order of first appearance.
    ''' </summary>
    Public Function GetItemTypes() As KeyList
        Dim lzTypes As New KeyList
        For Each lzCI As CIObject In mzList.OfType(Of CIObject)()
            lzTypes.AddIfNotPresent(lzCI.CIType)
        Next
        Return lzTypes
    End Function

    ''' <summary>
    ''' The kinds of item held, combined.
    ''' </summary>
    Public ReadOnly Property GetCIObjectTypes As CIObject.CIObjectType
        Get
            Dim leTypes As CIObject.CIObjectType = CIObject.CIObjectType.None
            For Each lzCI As CIObject In mzList.OfType(Of CIObject)()
                leTypes = leTypes Or lzCI.ObjType
            Next
            Return leTypes
        End Get
    End Property

    ''' <summary>
    ''' The objects whose IDs are listed and held, in this collection's order.
    ''' </summary>
    Public Function GetSubset(ByVal rzObjectIDs As IEnumerable(Of String)) As LiveObjects
        Dim lzWanted As New HashSet(Of String)(rzObjectIDs, StringComparer.OrdinalIgnoreCase)
        Dim lzSubset As New LiveObjects
        For Each lzLO As LiveObject In mzList
            If lzWanted.Contains(lzLO.ObjectID) Then lzSubset.Add(lzLO)
        Next
        Return lzSubset
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing)
        For Each lzLO As LiveObject In mzList
            lzSO.Add(lzLO)
        Next
        Return lzSO
    End Function

End Class
