Imports System.Xml

''' <summary>
''' The schema (tables and columns) of the extract database, as the server describes it in XML.
''' </summary>
Public Class DBSchema

    Private mzXML As New XmlDocument

    ''' <summary>
    ''' Reads the server's schema text; an empty text gives an empty DBSchema element.
    ''' </summary>
    Public Sub New(ByVal rstrSchemaXML As String)
        mzXML.XmlResolver = Nothing
        If String.IsNullOrEmpty(rstrSchemaXML) Then
            mzXML.AppendChild(mzXML.CreateElement("DBSchema"))
        Else
            mzXML.LoadXml(rstrSchemaXML)
        End If
    End Sub

    Public ReadOnly Property ToXML() As XmlDocument
        Get
            Return mzXML
        End Get
    End Property

End Class
