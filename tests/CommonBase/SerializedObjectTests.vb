Imports System.Runtime.Serialization
Imports ZalvaRen.Cimera.Common

''' <summary>Common base: the slot format every ServerRequest writes and reads.</summary>
Public Class SerializedObjectTests

    ''' <summary>Built like a ServerRequest_*: a base part, then strings, numbers, an enum,
    ''' a nested list and an empty slot, travelling as the "BASE" string.</summary>
    <Serializable()>
    Private Class TestRequest
        Implements ISerializable, ICimeraSerializable
        ''' <summary>
        ''' These fields are written in slot order after the base part: Name, Count, Status, Keys,
        ''' Reason. BaseText travels in the base part.
        ''' </summary>
        Public Name As String, Count As Integer, Status As CimeraServiceStatus, Keys As KeyList, Reason As ReasonInfo, BaseText As String

        Public Sub New()
        End Sub
        ''' <summary>
        ''' This is the deserialising constructor. It reads back the one "BASE" string that
        ''' GetObjectData wrote.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            Me.New(New SerializedObject(info.GetString("BASE")))
        End Sub
        ''' <summary>
        ''' Slots are read by index in the same order SerializeObject writes them. Reason is read
        ''' only when slot 4 is not null, so Nothing comes back as Nothing.
        ''' </summary>
        Public Sub New(rzSO As SerializedObject)
            BaseText = rzSO.SerializedBaseClass.GetString(0)
            Name = rzSO.GetString(0)
            Count = rzSO.GetInt(1)
            Status = CType(rzSO.GetInt(2), CimeraServiceStatus)
            Keys = New KeyList(rzSO.GetSO(3))
            If Not rzSO.IsNull(4) Then Reason = New ReasonInfo(rzSO.GetSO(4))
        End Sub
        Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
            Return New SerializedObject(Me.GetType.Name, New SerializedObject("Base", Nothing, BaseText), Name, Count, Status, Keys, Reason)
        End Function
        Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue("BASE", SerializeObject.ToString, GetType(String))
        End Sub
    End Class

    <Fact>
    Public Sub RequestWrittenThroughSerializedObjectReadsBackEqual()
        ' The Name holds a colon, quotes, a CRLF and é, Count is negative, and BaseText is empty.
        ' All of them must survive the round trip.
        Dim lzSent As New TestRequest With {.Name = "N:3 ""x""" & vbCrLf & "é", .Count = -42, .Status = CimeraServiceStatus.Paused,
                                            .Keys = New KeyList("CIS:1,TYP:$A"), .BaseText = "", .Reason = Nothing}
        ' The SerializationInfo is filled and read directly, with no formatter in between.
        Dim lzInfo As New SerializationInfo(GetType(TestRequest), New FormatterConverter)
        lzSent.GetObjectData(lzInfo, New StreamingContext)
        Dim lzGot As New TestRequest(lzInfo, New StreamingContext)

        Assert.Equal(lzSent.Name, lzGot.Name)
        Assert.Equal(-42, lzGot.Count)
        Assert.Equal(CimeraServiceStatus.Paused, lzGot.Status)
        Assert.Equal(New String() {"CIS:1", "TYP:$A"}, lzGot.Keys.ToArray)
        Assert.Equal("", lzGot.BaseText)
        Assert.Null(lzGot.Reason)
        ' Writing the read copy again must give exactly the same text.
        Assert.Equal(lzSent.SerializeObject.ToString, lzGot.SerializeObject.ToString)
    End Sub

    <Fact>
    Public Sub XmlFormReadsBackAsTheSameSlots()
        ' The slots include a base text with spaces around it, a CRLF, a Nothing slot, a nested
        ' KeyList and XML special characters.
        Dim lzSO As New SerializedObject("T", New SerializedObject("B", Nothing, " x "), "a" & vbCrLf & "b", Nothing, New KeyList("K:1"), "<&>")
        Dim lstrXML As String = CimeraXMLSerializer.GetXMLFormattedString(New CimeraXMLSerializer().Serialize(lzSO).OuterXml)
        Assert.Equal(lzSO.ToString, New XMLSerializedObject(lstrXML).ToString)
    End Sub

    <Fact>
    Public Sub BrokenTextIsRejected()
        Dim lstrText As String = New SerializedObject("X", Nothing, "abc").ToString
        ' Text missing its last character is rejected with a FormatException.
        Assert.Throws(Of FormatException)(Function() New SerializedObject(lstrText.Substring(0, lstrText.Length - 1)))
    End Sub

    <Fact>
    Public Sub SerializedDataKeepsSeparatorsInsideValues()
        ' Colons, commas and an empty value inside values must not split or drop any of them.
        Dim lzData As New SerializedData("a:1", "", "b,c")
        Assert.Equal(New String() {"a:1", "", "b,c"}, New SerializedData(lzData.ToString).Values)
    End Sub

End Class
