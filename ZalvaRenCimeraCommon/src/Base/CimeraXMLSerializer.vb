Imports System.Text
Imports System.Xml

''' <summary>
''' Writes a SerializedObject as XML, for export, import and settings; XMLSerializedObject reads
''' it back. An object is an SO element with a Class attribute and one Values element holding,
''' in order, the base class's slots closed by a Base element naming the base class (so a cache
''' object's own record, e.g. SO/Values/CacheUpdateLevel, stands directly under Values), then one
''' child per slot: Null, SO, or a value element named as the slot (Value when unnamed; text,
''' Encoding="base64" when the text has line breaks or characters XML cannot hold).
''' </summary>
Public Class CimeraXMLSerializer

    Friend Const cstrObject As String = "SO"
    Friend Const cstrValues As String = "Values"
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
        WriteValues(lzElement.AppendChild(mzDocument.CreateElement(cstrValues)), rzSO)
        Return lzElement
    End Function

    Private Sub WriteValues(ByVal rzValues As XmlNode, ByVal rzSO As SerializedObject)
        If rzSO.SerializedBaseClass IsNot Nothing Then
            WriteValues(rzValues, rzSO.SerializedBaseClass)
            CType(rzValues.AppendChild(mzDocument.CreateElement(cstrBase)), XmlElement).SetAttribute(cstrClass, rzSO.SerializedBaseClass.ClassName)
        End If
        For i As Integer = 0 To rzSO.Count - 1
            Dim lzSlot As Object = rzSO.GetSlot(i)
            If lzSlot Is Nothing Then
                rzValues.AppendChild(mzDocument.CreateElement(cstrNull))
            ElseIf TypeOf lzSlot Is SerializedObject Then
                rzValues.AppendChild(Serialize(CType(lzSlot, SerializedObject)))
            Else
                Dim lzValue As XmlElement = mzDocument.CreateElement(If(rzSO.GetSlotName(i), cstrValue))
                Dim lstrText As String = CStr(lzSlot)
                If NeedsEncoding(lstrText) Then
                    lzValue.SetAttribute(cstrEncoding, cstrBase64)
                    lzValue.InnerText = Convert.ToBase64String(Encoding.UTF8.GetBytes(lstrText))
                ElseIf lstrText <> "" Then
                    ' An empty value stays an empty element, which an indenting save leaves as it is.
                    lzValue.InnerText = lstrText
                End If
                rzValues.AppendChild(lzValue)
            End If
        Next
    End Sub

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
