' Keyed list of GridColumn objects that can be reached by position or by ColumnID through the base
' collection. AddColumn builds the column itself and refuses a duplicate ID with
' CimeraGridException. Add and AddAfter pass the column straight to the base, and AddReplace
' overwrites any column with the same ID.
Imports ZalvaRen.Cimera.Common
Namespace Grid
Public Class GridColumnCollection
    Inherits KeyedCollectionBase

    Public Sub New()
    End Sub

    Public Shadows Sub Add(ByVal rzGridColumn As GridColumn)
        MyBase.AddItem(rzGridColumn, rzGridColumn.ColumnID)
    End Sub
    Public Shadows Sub AddAfter(ByVal rzGridColumn As GridColumn, ByVal rintIndex As Int32)
        MyBase.AddItemAfter(rzGridColumn, rzGridColumn.ColumnID, rintIndex)
    End Sub
    Public Function AddColumn(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String) As GridColumn
        Return AddColumn(rstrColumnID, "", rstrColumnTitle)
    End Function
    ''' <summary>
    ''' The ID is checked after the column is built, so the comparison uses the upper-cased
    ''' qualifier-plus-field key; for example, "fld:x" and "FLD:X" collide.
    ''' </summary>
    Public Function AddColumn(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String) As GridColumn
        Dim lzGridColumn As New GridColumn(rstrFieldID, rstrQualifier, rstrColumnTitle)
        If Exists(lzGridColumn.ColumnID) Then Throw New CimeraGridException("Error attempting to add Column '" & lzGridColumn.ColumnID & "' to the Cimera Grid. A Column with that ID already exists")
        Add(lzGridColumn)
        Return lzGridColumn
    End Function
    Public Shadows Sub AddReplace(ByVal rzGridColumn As GridColumn)
        MyBase.AddReplaceItem(rzGridColumn, rzGridColumn.ColumnID)
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal rintIndex As Int32) As GridColumn
        Get
            ' DirectCast assumes every stored item is a GridColumn, which holds when items enter
            ' through the add methods here.
            Return DirectCast(MyBase.GetItem(rintIndex), GridColumn)
        End Get
    End Property
    Default Public Overloads ReadOnly Property Item(ByVal rstrObjID As String) As GridColumn
        Get
            Return DirectCast(MyBase.GetItem(rstrObjID), GridColumn)
        End Get
    End Property
End Class
End Namespace
