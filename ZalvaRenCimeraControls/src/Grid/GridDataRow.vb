' Holds one grid row: cell values keyed on column ID, plus optional per-cell lookup object IDs,
' appearances and tags, each in its own keyed collection. Every cell write checks the column ID
' against the owning GridDefinition, so columns must be defined before rows are filled. The
' constructor stores the row's index as a CIMERA_GRID_ID cell. GridDataTable uses that cell as the
' row's key, and ToDataTable_Standard copies it like any other column. Cell and lookup keys are
' the upper-cased qualifier plus field ID, matching GridColumn.ColumnID.
Imports ZalvaRen.Cimera.Common
Namespace Grid
Public Class GridDataRow
    Private mzGridDataRow As New KeyedCollection
    ''' <summary>
    ''' Holds object IDs for cells that link to another object; only AddCell_ItemLookup fills it.
    ''' </summary>
    Private mzGridDataRow_GridCellLookupLinkObjectID As New KeyedCollection
    Private mzGridDataRow_GridCellAppearance As New KeyedCollection
    Private mzGridRowAppearance As GridAppearance = New GridAppearance()
    Private mzGridDefinition As GridDefinition
    Private mintIndex As Int32
    Public Tag As Object

    ''' <summary>
    ''' The definition must already contain a CIMERA_GRID_ID column. Otherwise AddCell_FromValue
    ''' throws and the row cannot be created.
    ''' </summary>
    Public Sub New(ByVal rzGridDefinition As GridDefinition, ByVal rstrIndex_RowID As Int32)
        mzGridDefinition = rzGridDefinition
        mintIndex = rstrIndex_RowID
        AddCell_FromValue("CIMERA_GRID_ID", rstrIndex_RowID.ToString)
    End Sub
    Public ReadOnly Property Index() As Int32
        Get
            Return mintIndex
        End Get
    End Property

    Public Sub AddCell_FromValue(ByVal rstrColumnID As String, ByVal rstrValue As Object)
        AddCell_FromValue(rstrColumnID, "", rstrValue)
    End Sub
    Public Sub AddCell_FromValue(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrValue As Object)
        Dim lstrColumnID As String = rstrQualifier.ToUpper & rstrFieldID.ToUpper
        ' Validation runs before the empty check, so an undefined column throws even when its
        ' value would have been skipped.
        If Not mzGridDefinition.GridColumns.Keys.Contains(lstrColumnID) Then Throw New CimeraGridException("Error attempting to add data to the Cimera Grid Column '" & lstrColumnID & "'. ColumnID has not been defined.")
        ' Null or empty values are not stored, so the column is missing from ColumnIDs instead of
        ' being present with a blank value.
        If rstrValue Is Nothing OrElse rstrValue.ToString = "" Then Exit Sub
        ' The value is stored as the original object. ToDataTable_Standard later reads it back as
        ' text through CellText.
        mzGridDataRow.Add(rstrValue, lstrColumnID)
    End Sub
    Public Sub AddCell_FromLiveObject(ByVal rstrColumnID As String, ByVal rzLiveObject As LiveObject)
        AddCell_FromLiveObject(rstrColumnID, "", rzLiveObject)
    End Sub
    Public Sub AddCell_FromLiveObject(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rzLiveObject As LiveObject)
        Dim lstrColumnID As String = rstrQualifier.ToUpper & rstrFieldID.ToUpper
        If Not mzGridDefinition.GridColumns.Keys.Contains(lstrColumnID) Then Throw New CimeraGridException("Error attempting to add data to the Cimera Grid Column '" & lstrColumnID & "'. ColumnID has not been defined.")

        Dim lzColumn As GridColumn = mzGridDefinition.GridColumns(lstrColumnID)
        ' Only CIObject instances produce a cell. Any other LiveObject adds nothing once the
        ' column check has passed.
        If TypeOf rzLiveObject Is CIObject Then
            ' The display text is formatted with the column's Format string, using the session
            ' cache held in CimeraGlobal.
            Dim lstrDisplayText As String = rzLiveObject.GetValue(LiveObject.Format.Display, _
                       CimeraGlobal.gzSession.Cache, _
                       CimeraGlobal.gzSession.Cache.GetGeneralObjectCache, _
                       rstrFieldID, _
                       lzColumn.Format, _
                       0, _
                       False)
            ' The cast requires the object to also be a CimeraObject; otherwise it throws
            ' InvalidCastException.
            AddCell_ItemLookup(rstrFieldID, rstrQualifier, lstrDisplayText, DirectCast(rzLiveObject, CimeraObject).ObjectID)
        End If
    End Sub

    Public Sub AddCell_ItemLookup(ByVal rstrColumnID As String, ByVal rstrDisplayText As String, ByVal rstrObjID As String)
        AddCell_ItemLookup(rstrColumnID, "", rstrDisplayText, rstrObjID)
    End Sub
    Public Sub AddCell_ItemLookup(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrDisplayText As String, ByVal rstrObjID As String)
        ' The display text goes through the same check and empty-value skip as a plain value. The
        ' object ID below is recorded either way, so a lookup can exist for a cell that has no
        ' text.
        AddCell_FromValue(rstrFieldID, rstrQualifier, rstrDisplayText)
        ' (qualifier & field).ToUpper gives the same key as the cell; for example, "a." and "cust"
        ' both become "A.CUST".
        mzGridDataRow_GridCellLookupLinkObjectID.Add(rstrObjID, (rstrQualifier & rstrFieldID).ToUpper)
    End Sub
    Property Appearance() As GridAppearance
        Get
            Return mzGridRowAppearance
        End Get
        Set(ByVal Value As GridAppearance)
            mzGridRowAppearance = Value
        End Set
    End Property
    Public Function ColumnIDs() As Strings
        Return mzGridDataRow.Keys
    End Function
    ''' <summary>
    ''' Unlike the other cell accessors, this one uses the key as given, so callers must pass the
    ''' upper-cased column ID.
    ''' </summary>
    Default ReadOnly Property CellText(ByVal rstrColumnID As String) As String
        Get
            If mzGridDataRow.Item(rstrColumnID) Is Nothing Then Return ""
            Return mzGridDataRow.Item(rstrColumnID).ToString
        End Get
    End Property
    ReadOnly Property CellItemLookupObjID(ByVal rstrColumnID As String) As String
        Get
            'What object does this link to
            rstrColumnID = rstrColumnID.ToUpper
            ' Columns with no link return an empty string instead of failing.
            If mzGridDataRow_GridCellLookupLinkObjectID.Exists(rstrColumnID) Then
                Return mzGridDataRow_GridCellLookupLinkObjectID.Item(rstrColumnID).ToString
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Visits only columns that hold cell text, so a lookup whose display text was empty is not
    ''' collected.
    ''' </summary>
    Public Function GetAllLookUpObjIDs() As KeyList
        Dim lzKeyList As New KeyList
        For Each lstrColumnID As String In ColumnIDs()
            ' Unlinked columns yield "", which is passed to AddIfNotPresent like any real ID.
            Dim lstrObjID As String = Me.CellItemLookupObjID(lstrColumnID)
            'Little bit of a hack but doing it here for speed and ease of invocation rather than returning the indexes and then having to do a reverse look up for ID for each index.
            lzKeyList.AddIfNotPresent(lstrObjID, ","c, True)
        Next
        Return lzKeyList
    End Function

    ''' <summary>
    ''' Always stores a new appearance through the CellAppearance setter, which upper-cases the key
    ''' and replaces any earlier appearance for that column.
    ''' </summary>
    Public Function AddCellAppearance(ByVal rstrColumnID As String) As GridAppearance
        Dim lzCellAppearance As New GridAppearance
        CellAppearance(rstrColumnID) = lzCellAppearance
        Return lzCellAppearance
    End Function
    Public Function AddCellAppearance(ByVal rstrFieldID As String, ByVal rstrQualifier As String) As GridAppearance
        ' The qualifier comes first in the key, as in GridColumn.ColumnID.
        Return AddCellAppearance(rstrQualifier & rstrFieldID)
    End Function
    Property CellAppearance(ByVal rstrColumnID As String) As GridAppearance
        Get
            rstrColumnID = rstrColumnID.ToUpper
            ' Reading has a side effect: a missing appearance is created, stored and returned.
            ' Just inspecting a cell therefore adds it to GetCellAppearanceColumnIDs.
            If mzGridDataRow_GridCellAppearance.Exists(rstrColumnID) Then
                Return DirectCast(mzGridDataRow_GridCellAppearance.Item(rstrColumnID), GridAppearance)
            Else
                Return AddCellAppearance(rstrColumnID)
            End If
        End Get
        Set(ByVal Value As GridAppearance)
            mzGridDataRow_GridCellAppearance.AddReplace(Value, rstrColumnID.ToUpper)
        End Set
    End Property
    Private mzGridDataRow_GridCellTag As New KeyedCollection
    Property CellTag(ByVal rstrColumnID As String) As Object
        Get
            rstrColumnID = rstrColumnID.ToUpper
            If mzGridDataRow_GridCellTag.Exists(rstrColumnID) Then
                Return mzGridDataRow_GridCellTag.Item(rstrColumnID)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Object)
            ' AddReplace overwrites an existing tag. The getter returns Nothing for cells that
            ' never got one.
            mzGridDataRow_GridCellTag.AddReplace(Value, rstrColumnID.ToUpper)
        End Set
    End Property
    Public ReadOnly Property GetCellAppearanceColumnIDs() As KeyList
        Get
            ' Lists every column with a stored appearance, including those created only by reading
            ' CellAppearance.
            Return mzGridDataRow_GridCellAppearance.KeyList
        End Get
    End Property
    Property CellAppearance(ByVal rstrFieldID As String, ByVal rstrQualifier As String) As GridAppearance
        Get
            Return CellAppearance(rstrQualifier & rstrFieldID)
        End Get
        Set(ByVal Value As GridAppearance)
            CellAppearance(rstrQualifier & rstrFieldID) = Value
        End Set
    End Property

    Public ReadOnly Property GridDefinition() As GridDefinition
        Get
            Return mzGridDefinition
        End Get
    End Property
End Class

End Namespace
