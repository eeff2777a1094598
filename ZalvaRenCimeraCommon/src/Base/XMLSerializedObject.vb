Imports System.Text
Imports System.Xml

''' <summary>
''' A SerializedObject read from the XML that CimeraXMLSerializer writes, so a class reads its
''' XML form with the same slot code as its string form.
''' </summary>
Public Class XMLSerializedObject
    Inherits SerializedObject

    Public Sub New(ByVal rstrXML As String)
        Me.New(LoadElement(rstrXML))
    End Sub

    Public Sub New(ByVal rzElement As XmlElement)
        MyBase.New(rzElement.GetAttribute(CimeraXMLSerializer.cstrClass), ReadBase(rzElement))
        For Each lzChild As XmlElement In ChildElements(rzElement)
            Select Case lzChild.Name
                Case CimeraXMLSerializer.cstrNull
                    Add(Nothing)
                Case CimeraXMLSerializer.cstrValue
                    If lzChild.GetAttribute(CimeraXMLSerializer.cstrEncoding) = CimeraXMLSerializer.cstrBase64 Then
                        Add(Encoding.UTF8.GetString(Convert.FromBase64String(lzChild.InnerText)))
                    Else
                        Add(lzChild.InnerText)
                    End If
                Case CimeraXMLSerializer.cstrObject
                    Add(New XMLSerializedObject(lzChild))
                Case CimeraXMLSerializer.cstrBase
                    ' Already read by ReadBase for the base constructor.
                Case Else
                    Throw New FormatException("Unexpected element '" & lzChild.Name & "' in serialized object " & rzElement.GetAttribute(CimeraXMLSerializer.cstrClass))
            End Select
        Next
    End Sub

    Private Shared Function LoadElement(ByVal rstrXML As String) As XmlElement
        Dim lzDoc As New XmlDocument With {.XmlResolver = Nothing, .PreserveWhitespace = True}
        lzDoc.LoadXml(rstrXML)
        If lzDoc.DocumentElement.Name <> CimeraXMLSerializer.cstrObject Then Throw New FormatException("The XML does not hold a serialized object")
        Return lzDoc.DocumentElement
    End Function

    Private Shared Function ChildElements(ByVal rzElement As XmlElement) As List(Of XmlElement)
        Return rzElement.ChildNodes.OfType(Of XmlElement).ToList
    End Function

    Private Shared Function ReadBase(ByVal rzElement As XmlElement) As SerializedObject
        Dim lzBase As XmlElement = ChildElements(rzElement).Find(Function(lz) lz.Name = CimeraXMLSerializer.cstrBase)
        If lzBase Is Nothing Then Return Nothing
        Return New XMLSerializedObject(ChildElements(lzBase).First)
    End Function

End Class
