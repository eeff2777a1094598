Imports System.Text
Imports System.Xml

''' <summary>
''' Writes a SerializedObject as XML, for export, import and settings; XMLSerializedObject reads
''' it back. An object is an Object element with a Class attribute holding, in order, an
''' optional Base element (the base class's Object) and one child per slot: Null, Value (text;
''' Encoding="base64" when the text has line breaks or characters XML cannot hold) or Object.
''' </summary>
Public Class CimeraXMLSerializer

    Friend Const cstrObject As String = "Object"
    Friend Const cstrClass As String = "Class"
    Friend Const cstrBase As String = "Base"
    Friend Const cstrNull As String = "Null"
    Friend Const cstrValue As String = "Value"
    Friend Const cstrEncoding As String = "Encoding"
    Friend Const cstrBase64 As String = "base64"

    Private mzDocument As New XmlDocument

    Public Function Serialize(ByVal rzSO As SerializedObject) As XmlElement
        Dim lzElement As XmlElement = mzDocument.CreateElement(cstrObject)
        lzElement.SetAttribute(cstrClass, rzSO.ClassName)
        If rzSO.SerializedBaseClass IsNot Nothing Then
            lzElement.AppendChild(mzDocument.CreateElement(cstrBase)).AppendChild(Serialize(rzSO.SerializedBaseClass))
        End If
        For i As Integer = 0 To rzSO.Count - 1
            Dim lzSlot As Object = rzSO.GetSlot(i)
            If lzSlot Is Nothing Then
                lzElement.AppendChild(mzDocument.CreateElement(cstrNull))
            ElseIf TypeOf lzSlot Is SerializedObject Then
                lzElement.AppendChild(Serialize(CType(lzSlot, SerializedObject)))
            Else
                Dim lzValue As XmlElement = mzDocument.CreateElement(cstrValue)
                Dim lstrText As String = CStr(lzSlot)
                If NeedsEncoding(lstrText) Then
                    lzValue.SetAttribute(cstrEncoding, cstrBase64)
                    lzValue.InnerText = Convert.ToBase64String(Encoding.UTF8.GetBytes(lstrText))
                Else
                    lzValue.InnerText = lstrText
                End If
                lzElement.AppendChild(lzValue)
            End If
        Next
        Return lzElement
    End Function

    Private Shared Function NeedsEncoding(ByVal rstrText As String) As Boolean
        If rstrText.Trim <> rstrText Then Return True
        For Each lchr As Char In rstrText
            If lchr = vbCr OrElse lchr = vbLf OrElse Not XmlConvert.IsXmlChar(lchr) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The XML indented, one element a line, for showing or saving.
    ''' </summary>
    Public Shared Function GetXMLFormattedString(ByVal rstrXML As String) As String
        Dim lzDoc As New XmlDocument With {.XmlResolver = Nothing}
        lzDoc.LoadXml(rstrXML)
        Dim lzSB As New StringBuilder
        Using lzWriter As XmlWriter = XmlWriter.Create(lzSB, New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True})
            lzDoc.Save(lzWriter)
        End Using
        Return lzSB.ToString
    End Function

End Class
