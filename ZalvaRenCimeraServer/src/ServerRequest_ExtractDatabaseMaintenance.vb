' Holds a serializable request for one maintenance action on the extract database, chosen by an
' enum and sent with a table prefix given at construction. TextDescription turns the chosen action
' into a short label. SerializeObject packs the type name and the four public data fields into a
' SerializedObject.
Option Explicit On

Imports ZalvaRen.Cimera.Common
Imports System

<Serializable()> Public Class ServerRequest_ExtractDatabaseMaintenance
    Inherits ServerRequest

    Public TablePrefix As String    ' Only used when doing extract database maintenance
    ''' <summary>
    ''' LogData and ExtractDBSchema are not set by the constructor, so they stay Nothing until
    ''' assigned.
    ''' </summary>
    Public LogData As String
    Public Enum eExtractDataBaseAction
        DropAllExtractTables
        CreateExtractDB
        GetSchemaFromExtractDatabase
        ApplyUpdates
        GetLogData
        GetSchemaFromMetaData
    End Enum
    Public eExtractDBAction As eExtractDataBaseAction
    Public ExtractDBSchema As String

    Public Sub New( _
            ByVal rstrTablePrefix As String, _
            ByVal reExtractDBAction As eExtractDataBaseAction)
        TablePrefix = rstrTablePrefix
        eExtractDBAction = reExtractDBAction
    End Sub

    Public Function TextDescription() As String
        ' All six enum values have a label here; a value outside the enum falls through the Select
        ' and the function returns Nothing.
        Select Case eExtractDBAction
            Case eExtractDataBaseAction.CreateExtractDB
                Return "Create"
            Case eExtractDataBaseAction.DropAllExtractTables
                Return "Drop Tables"
            Case eExtractDataBaseAction.GetSchemaFromExtractDatabase
                Return "Extract Database Schema Request"
            Case eExtractDataBaseAction.ApplyUpdates
                Return "Apply Updates"
            Case eExtractDataBaseAction.GetLogData
                Return "Get Log Data"
            Case eExtractDataBaseAction.GetSchemaFromMetaData
                Return "Get Schema From Metadata"
        End Select
    End Function

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        ' This request asks for no database access level, unlike the Read level declared by the
        ' query requests.
        DBAccessRequired = DBAccessLevel.None
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' After the type name and a Nothing argument, the fields go in a fixed order: prefix, log
        ' data, action, schema.
        Return New SerializedObject(Me.GetType.Name, Nothing, TablePrefix, LogData, eExtractDBAction, ExtractDBSchema)
    End Function

End Class
