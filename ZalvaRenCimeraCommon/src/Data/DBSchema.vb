Imports System.Xml

''' <summary>
''' The tables and views of a database and their columns, as the server reports the schema of
''' the reporting (extract) database. Its text form is the XML of ToXML:
''' DBSchema/Table (Name, Kind TABLE or VIEW)/Column (Name, Type).
''' </summary>
Public Class DBSchema

    Public Class Column
        Public Property Name As String
        Public Property Type As String
    End Class

    Public Class Table
        Public Property Name As String
        Public Property Kind As String
        Public ReadOnly Columns As New List(Of Column)

        Public Sub AddColumn(ByVal rstrName As String, ByVal rstrType As String)
            Columns.Add(New Column With {.Name = rstrName, .Type = rstrType})
        End Sub
    End Class

    Public ReadOnly Tables As New List(Of Table)

    Public Sub New()
    End Sub

    ''' <summary>Reads the XML of ToXML; an empty text gives an empty schema.</summary>
    Public Sub New(ByVal rstrXML As String)
        If String.IsNullOrEmpty(rstrXML) Then Exit Sub
        Dim ldomSchema As New XmlDocument With {.XmlResolver = Nothing}
        ldomSchema.LoadXml(rstrXML)
        For Each lxelTable As XmlElement In ldomSchema.DocumentElement.SelectNodes("Table")
            Dim lzTable As Table = AddTable(lxelTable.GetAttribute("Name"), lxelTable.GetAttribute("Kind"))
            For Each lxelColumn As XmlElement In lxelTable.SelectNodes("Column")
                lzTable.AddColumn(lxelColumn.GetAttribute("Name"), lxelColumn.GetAttribute("Type"))
            Next
        Next
    End Sub

    Public Function AddTable(ByVal rstrName As String, ByVal rstrKind As String) As Table
        Dim lzTable As New Table With {.Name = rstrName, .Kind = rstrKind}
        Tables.Add(lzTable)
        Return lzTable
    End Function

    Public Function ToXML() As XmlElement
        Dim ldomSchema As New XmlDocument
        Dim lxelRoot As XmlElement = ldomSchema.CreateElement("DBSchema")
        ldomSchema.AppendChild(lxelRoot)
        For Each lzTable As Table In Tables
            Dim lxelTable As XmlElement = ldomSchema.CreateElement("Table")
            lxelTable.SetAttribute("Name", lzTable.Name)
            lxelTable.SetAttribute("Kind", lzTable.Kind)
            For Each lzColumn As Column In lzTable.Columns
                Dim lxelColumn As XmlElement = ldomSchema.CreateElement("Column")
                lxelColumn.SetAttribute("Name", lzColumn.Name)
                lxelColumn.SetAttribute("Type", lzColumn.Type)
                lxelTable.AppendChild(lxelColumn)
            Next
            lxelRoot.AppendChild(lxelTable)
        Next
        Return lxelRoot
    End Function

End Class
