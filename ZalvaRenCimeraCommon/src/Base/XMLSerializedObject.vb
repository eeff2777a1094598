Imports System.Text
Imports System.Xml

''' <summary>
''' A SerializedObject read from the XML that CimeraXMLSerializer writes, so a class reads its
''' XML form with the same slot code as its string form.
''' </summary>
Public Class XMLSerializedObject
    Inherits SerializedObject

    Public Sub New(ByVal rstrXML As String)
        ' LoadElement checks that the root element is an object before the element constructor
        ' reads it.
        Me.New(LoadElement(rstrXML))
    End Sub

    Public Sub New(ByVal rzElement As XmlElement)
        ' The base chain is built from the Base elements among the values. This happens before the
        ' object's own slots are added.
        MyBase.New(rzElement.GetAttribute(CimeraXMLSerializer.cstrClass), ReadBase(ValueElements(rzElement)))
        Dim lzValues As List(Of XmlElement) = ValueElements(rzElement)
        ' Only the elements after the last Base element are this object's own slots. With no Base
        ' element, FindLastIndex gives -1 and Skip(0) keeps all of them.
        For Each lzChild As XmlElement In lzValues.Skip(lzValues.FindLastIndex(Function(lz) lz.Name = CimeraXMLSerializer.cstrBase) + 1)
            Add(ReadSlot(lzChild))
        Next
    End Sub

    Private Shared Function ReadSlot(ByVal rzChild As XmlElement) As Object
        Select Case rzChild.Name
            Case CimeraXMLSerializer.cstrNull
                Return Nothing
            Case CimeraXMLSerializer.cstrObject
                Return New XMLSerializedObject(rzChild)
            Case Else
                ' A base64 value is decoded as UTF-8. Any other value element is taken as its
                ' inner text.
                If rzChild.GetAttribute(CimeraXMLSerializer.cstrEncoding) = CimeraXMLSerializer.cstrBase64 Then
                    Return Encoding.UTF8.GetString(Convert.FromBase64String(rzChild.InnerText))
                End If
                Return rzChild.InnerText
        End Select
    End Function

    Private Shared Function LoadElement(ByVal rstrXML As String) As XmlElement
        ' XmlResolver is Nothing, so no external entities are resolved. PreserveWhitespace keeps
        ' spaces inside values.
        Dim lzDoc As New XmlDocument With {.XmlResolver = Nothing, .PreserveWhitespace = True}
        lzDoc.LoadXml(rstrXML)
        If lzDoc.DocumentElement.Name <> CimeraXMLSerializer.cstrObject Then Throw New FormatException("The XML does not hold a serialized object")
        Return lzDoc.DocumentElement
    End Function

    Private Shared Function ValueElements(ByVal rzElement As XmlElement) As List(Of XmlElement)
        ' Only the first Values child element is read. If it is missing, a FormatException is
        ' thrown.
        Dim lzValues As XmlElement = rzElement.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(lz) lz.Name = CimeraXMLSerializer.cstrValues)
        If lzValues Is Nothing Then Throw New FormatException("Serialized object " & rzElement.GetAttribute(CimeraXMLSerializer.cstrClass) & " has no " & CimeraXMLSerializer.cstrValues)
        Return lzValues.ChildNodes.OfType(Of XmlElement).ToList
    End Function

    ''' <summary>
    ''' The base chain: the slots before each Base element make the SerializedObject of the class it
    ''' names, whose own base is the one built before it.
    ''' </summary>
    Private Shared Function ReadBase(ByVal rzValues As List(Of XmlElement)) As SerializedObject
        Dim lzBase As SerializedObject = Nothing
        Dim lzSlots As New List(Of Object)
        For Each lzChild As XmlElement In rzValues
            If lzChild.Name = CimeraXMLSerializer.cstrBase Then
                ' Each Base element wraps the slots collected since the previous Base. For
                ' example, values a, Base X, b, Base Y, c give X with slot a and no base, and Y
                ' with slot b and base X. The element constructor then keeps c.
                lzBase = New SerializedObject(lzChild.GetAttribute(CimeraXMLSerializer.cstrClass), lzBase, lzSlots.ToArray)
                lzSlots.Clear()
            Else
                lzSlots.Add(ReadSlot(lzChild))
            End If
        Next
        Return lzBase
    End Function

End Class
