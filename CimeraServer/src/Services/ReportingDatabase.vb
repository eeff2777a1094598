Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Globalization
Imports Mono.Data.Sqlite
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The reporting (extract) database of one Cimera database: a SQLite file holding, for each
''' item type, a table of its items (T_type) and, for a versionable type, of its versions
''' (T_type_V), with a column for the object ID (and stem ID) and for each field marked Store in
''' Reporting DB; a user field gives two columns, name_Userid and name_UserName, and a group/user
''' field three, name_Group before them. The views V_type and V_type_V add the rows of the type's
''' descendants, and are what the Reporting DB SQL of the query screen and its assistant read.
''' Each valid link has a table and view (T_VLK_n, V_VLK_n) of its links: LinkId, ParentId and
''' SourceId (the source item), ChildId and TargetId (the target item), Created, Updated and its
''' flagged fields. Every name may carry a prefix.
''' </summary>
Friend Class ReportingDatabase

#Region " Layout "
    ''' <summary>
    ''' One column of a table: its SQL name, the field whose value fills it, which piece of a user
    ''' or group/user value it holds (empty for a whole value) and its SQLite type.
    ''' </summary>
    Private Class ColumnSpec
        Public Name As String
        Public FieldID As String
        Public Part As String
        Public SqlType As String
    End Class

    ''' <summary>
    ''' One table and its view. Columns keeps insertion order, and CreateSchema makes the first
    ''' column the primary key, so the ID column must be added first.
    ''' </summary>
    Private Class TableSpec
        Public TypeID As String
        Public Versions As Boolean
        Public Name As String
        Public ViewName As String
        Public ReadOnly Columns As New List(Of ColumnSpec)
        ''' <summary>
        ''' Tables of the same kind (items or versions) for the type's descendants; the view adds
        ''' their rows.
        ''' </summary>
        Public ReadOnly Descendants As New List(Of TableSpec)

        ''' <summary>
        ''' A group/user field yields _Group, _Userid and _UserName in that order, and a user field
        ''' only the last two. Any other field yields one column: REAL for the numeric kinds,
        ''' INTEGER for booleans, TEXT otherwise.
        ''' </summary>
        Public Sub AddField(ByVal rzField As FieldDef)
            Dim lstrName As String = rzField.Name.ToValidSqlObjectName
            If rzField.Type = FieldDef.FieldType.LinkTypeUser OrElse rzField.Type = FieldDef.FieldType.LinkTypeGroup Then Add(lstrName & "_Group", rzField.ID, "Group", "TEXT")
            If rzField.Type = FieldDef.FieldType.User OrElse rzField.Type = FieldDef.FieldType.LinkTypeUser OrElse rzField.Type = FieldDef.FieldType.LinkTypeGroup Then
                Add(lstrName & "_Userid", rzField.ID, "Userid", "TEXT")
                Add(lstrName & "_UserName", rzField.ID, "UserName", "TEXT")
                Return
            End If
            Dim lstrType As String = "TEXT"
            Select Case rzField.Type
                Case FieldDef.FieldType.Numeric, FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement : lstrType = "REAL"
                Case FieldDef.FieldType.Boolean : lstrType = "INTEGER"
            End Select
            Add(lstrName, rzField.ID, "", lstrType)
        End Sub

        Public Sub Add(ByVal rstrName As String, ByVal rstrFieldID As String, ByVal rstrPart As String, ByVal rstrType As String)
            ' Names are unique regardless of case, and the first one added wins. A later field
            ' whose SQL name is "Status" after an earlier "status" gets no column, and its values
            ' are not written.
            If Columns.Exists(Function(lzCol) String.Equals(lzCol.Name, rstrName, StringComparison.OrdinalIgnoreCase)) Then Return
            Columns.Add(New ColumnSpec With {.Name = rstrName, .FieldID = rstrFieldID, .Part = rstrPart, .SqlType = rstrType})
        End Sub
    End Class

    ''' <summary>The tables the metadata calls for, keyed by type ID (a "V" added for versions).</summary>
    Private Shared Function Layout(ByVal rzCache As CacheBase, ByVal rstrPrefix As String) As Dictionary(Of String, TableSpec)
        Dim lzTables As New Dictionary(Of String, TableSpec)
        ' The ID column takes the name the root type gives the object-ID field, and the stem
        ' column takes the name the version fields give the stem-ID field. "ObjectId" and
        ' "StemObjectId" are used when the type or field is not cached.
        Dim lstrObjIdCol As String = ColumnNameOf(rzCache, "TYP:$ROOT", CIObject.FLD_OBJID, False, "ObjectId")
        Dim lstrParentCol As String = ColumnNameOf(rzCache, "TYP:$VER", CIObject.FLD_STEMID, True, "StemObjectId")
        For Each lzType As ItemType In rzCache.CITypes.BuiltItemTypes
            ' The root type gets no table, so Fill finds no layout entry for its items and writes
            ' none.
            If lzType.IsRoot Then Continue For
            Dim lzItems As New TableSpec With {.TypeID = lzType.ObjectID, .Name = rstrPrefix & lzType.ReportingDbTableName, .ViewName = rstrPrefix & lzType.ReportingDbViewName}
            lzItems.Add(lstrObjIdCol, CIObject.FLD_OBJID, "", "TEXT")
            For Each lzField As FieldDef In lzType.CIFields
                If lzField.StoreInReportingDb Then lzItems.AddField(lzField)
            Next
            lzTables(lzType.ObjectID) = lzItems
            If lzType.IsVersionable Then
                Dim lzVersions As New TableSpec With {.TypeID = lzType.ObjectID, .Versions = True, .Name = rstrPrefix & lzType.ReportingDbTableNameVersionable, .ViewName = rstrPrefix & lzType.ReportingDbViewNameVersionable}
                lzVersions.Add(lstrObjIdCol, CIObject.FLD_OBJID, "", "TEXT")
                lzVersions.Add(lstrParentCol, CIObject.FLD_STEMID, "", "TEXT")
                For Each lzField As FieldDef In lzType.CIVFields
                    If lzField.StoreInReportingDb Then lzVersions.AddField(lzField)
                Next
                ' Item fields follow the version fields, without the ID and the created/updated
                ' fields. Because Add keeps the first of a name, a version field wins over an item
                ' field with the same SQL name. WriteRow fills these columns from the stem when
                ' the version lacks the field.
                For Each lzField As FieldDef In lzType.CIFields
                    Select Case lzField.ID.ToUpperInvariant
                        Case CIObject.FLD_OBJID, RequestProcessor.FLD_CREATED, RequestProcessor.FLD_UPDATED
                        Case Else
                            If lzField.StoreInReportingDb Then lzVersions.AddField(lzField)
                    End Select
                Next
                lzTables(lzType.ObjectID & "V") = lzVersions
            End If
        Next
        For Each lzValidLink As ValidLink In rzCache.ValidLinks
            Dim lzLinks As New TableSpec With {.TypeID = lzValidLink.ObjectID, .Name = rstrPrefix & lzValidLink.ReportingDbTableName, .ViewName = rstrPrefix & lzValidLink.ReportingDbViewName}
            ' ParentId and SourceId both carry the source, and ChildId and TargetId both carry the
            ' target. Add deduplicates by column name, not by field, so all four columns are kept.
            lzLinks.Add("LinkId", CILink.FLD_OBJID, "", "TEXT")
            lzLinks.Add("ParentId", CILink.FLD_SOURCE, "", "TEXT")
            lzLinks.Add("ChildId", CILink.FLD_TARGET, "", "TEXT")
            lzLinks.Add("SourceId", CILink.FLD_SOURCE, "", "TEXT")
            lzLinks.Add("TargetId", CILink.FLD_TARGET, "", "TEXT")
            lzLinks.Add("Created", CILink.FLD_CREATED, "", "TEXT")
            lzLinks.Add("Updated", CILink.FLD_UPDATED, "", "TEXT")
            ' A valid link whose link definition is not cached still gets its seven fixed columns.
            Dim lzLink As Link = rzCache.Links(lzValidLink.LinkObjectID)
            If lzLink IsNot Nothing Then
                For Each lzField As FieldDef In lzLink.Fields
                    If lzField.StoreInReportingDb Then lzLinks.AddField(lzField)
                Next
            End If
            lzTables(lzValidLink.ObjectID) = lzLinks
        Next
        ' Descendants are linked only after every table exists. Link tables get none. A versions
        ' table takes its descendants' versions tables (key plus "V"), and an items table their
        ' items tables. A descendant with no table of that kind, such as one that is not
        ' versionable, is skipped.
        For Each lzTable As TableSpec In lzTables.Values
            If lzTable.TypeID.StartsWith("VLK:", StringComparison.OrdinalIgnoreCase) Then Continue For
            For Each lstrID As String In rzCache.CITypes.GetDescendentsExclusive(lzTable.TypeID)
                Dim lzDescendant As TableSpec = Nothing
                If lzTables.TryGetValue(lstrID & If(lzTable.Versions, "V", ""), lzDescendant) Then lzTable.Descendants.Add(lzDescendant)
            Next
        Next
        Return lzTables
    End Function

    Private Shared Function ColumnNameOf(ByVal rzCache As CacheBase, ByVal rstrTypeID As String, ByVal rstrFieldID As String, ByVal rblnVersion As Boolean, ByVal rstrDefault As String) As String
        Dim lzType As ItemType = rzCache.CITypes(rstrTypeID)
        If lzType Is Nothing Then Return rstrDefault
        ' The type's version or item field list is searched by field ID; a missing type or field
        ' gives the default.
        Dim lzField As FieldDef = If(rblnVersion, lzType.CIVFields, lzType.CIFields)(rstrFieldID)
        Return If(lzField Is Nothing, rstrDefault, lzField.Name.ToValidSqlObjectName)
    End Function

    ''' <summary>
    ''' The stamp covers every table name, column name and type, and every descendant, so any change
    ''' to tables, columns or view membership changes it. CreateSchema stores it, and ApplyUpdates
    ''' compares it to decide whether to rebuild.
    ''' </summary>
    Private Shared Function LayoutStamp(ByVal rzLayout As Dictionary(Of String, TableSpec)) As String
        Dim lsbText As New StringBuilder
        For Each lzTable As TableSpec In rzLayout.Values
            lsbText.Append(lzTable.Name)
            For Each lzCol As ColumnSpec In lzTable.Columns
                lsbText.Append(",").Append(lzCol.Name).Append(" ").Append(lzCol.SqlType)
            Next
            For Each lzDescendant As TableSpec In lzTable.Descendants
                lsbText.Append("+").Append(lzDescendant.Name)
            Next
            lsbText.Append(";")
        Next
        Return ServiceHelpers.Stamp(lsbText.ToString)
    End Function
#End Region

    Private ReadOnly mstrFile As String
    ''' <summary>
    ''' Serialises all work on this file. Callers that also lock the database manager take that lock
    ''' first, so the two locks are never taken in opposite orders.
    ''' </summary>
    Public ReadOnly SyncRoot As New Object

    Public Sub New(ByVal rzCimeraDb As CimeraDb)
        ' The file is the Data Source of the database's reporting connection string, resolved
        ' against the server's settings.
        mstrFile = CimeraServerSettings.ResolvePath(CimeraDBConfig.DataSourceOf(rzCimeraDb.ReportingDb.ConnectionString))
    End Sub

    Private ReadOnly Property LogFile() As String
        Get
            ' The log sits next to the database file, e.g. "report.db" gives "report.db.log".
            Return mstrFile & ".log"
        End Get
    End Property

    Private Function Connect() As SqliteConnection
        ' Opening creates a missing database file but not its folder, so the folder is made first.
        ' The caller owns and disposes the connection.
        Directory.CreateDirectory(Path.GetDirectoryName(mstrFile))
        Dim lzConnection As New SqliteConnection("Data Source=" & mstrFile)
        lzConnection.Open()
        Return lzConnection
    End Function

    Private Shared Function Execute(ByVal rzConnection As SqliteConnection, ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As Integer
        Using lzCmd As New SqliteCommand(rstrSQL, rzConnection)
            For lintIndex As Integer = 0 To rzValues.Length - 1
                lzCmd.Parameters.AddWithValue("@p" & lintIndex, If(rzValues(lintIndex), DBNull.Value))
            Next
            Return lzCmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Every row is copied into an array before returning. The reader is then closed, so the caller
    ''' can run other commands on the connection while looping over the rows.
    ''' </summary>
    Private Shared Function ReadRows(ByVal rzConnection As SqliteConnection, ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As List(Of Object())
        Dim lzRows As New List(Of Object())
        Using lzCmd As New SqliteCommand(rstrSQL, rzConnection)
            For lintIndex As Integer = 0 To rzValues.Length - 1
                lzCmd.Parameters.AddWithValue("@p" & lintIndex, If(rzValues(lintIndex), DBNull.Value))
            Next
            Using lzReader As IDataReader = lzCmd.ExecuteReader()
                While lzReader.Read()
                    Dim lzRow(lzReader.FieldCount - 1) As Object
                    lzReader.GetValues(lzRow)
                    lzRows.Add(lzRow)
                End While
            End Using
        End Using
        Return lzRows
    End Function

    Private Shared Function Quote(ByVal rstrName As String) As String
        ' Wraps the name in double quotes and doubles any inside: a"b becomes "a""b".
        Return """" & rstrName.Replace("""", """""") & """"
    End Function

#Region " Maintenance "
    ''' <summary>
    ''' Drops every table and view of the prefix, then creates them afresh from the metadata and
    ''' fills them from the items.
    ''' </summary>
    Public Sub Create(ByVal rstrPrefix As String, ByVal rzManager As CimeraDBManager, ByVal rzLog As StringBuilder)
        ' The manager lock comes before this database's lock, the same order ApplyUpdates uses.
        SyncLock rzManager.SyncRoot
            SyncLock SyncRoot
                Using lzConnection As SqliteConnection = Connect()
                    ' Drop, create and fill share one transaction; SQLite rolls back DDL too. If
                    ' any step throws, the transaction is disposed uncommitted and the previous
                    ' tables and rows remain.
                    Using lzTransaction As SqliteTransaction = lzConnection.BeginTransaction()
                        DropAll(lzConnection, rstrPrefix, rzLog)
                        Dim lzLayout As Dictionary(Of String, TableSpec) = Layout(ServiceHelpers.LoadCache(rzManager), rstrPrefix)
                        CreateSchema(lzConnection, rstrPrefix, lzLayout, rzLog)
                        Fill(lzConnection, rstrPrefix, lzLayout, rzManager, rzLog)
                        lzTransaction.Commit()
                    End Using
                End Using
                ' Reached only after a commit; a run that throws leaves its log to the caller.
                WriteLog(rzLog)
            End SyncLock
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes the items changed since the last update into their tables and removes the rows of
    ''' deleted items; when the metadata now calls for other tables or columns, creates them all
    ''' again. The database's lock is taken before the reporting database's, as everywhere.
    ''' </summary>
    Public Sub ApplyUpdates(ByVal rstrPrefix As String, ByVal rzManager As CimeraDBManager, ByVal rzLog As StringBuilder)
        ' SyncLock is re-entrant on the same thread, so the nested Create and Fill can take both
        ' locks again without blocking.
        SyncLock rzManager.SyncRoot
            SyncLock SyncRoot
                Dim lzLayout As Dictionary(Of String, TableSpec) = Layout(ServiceHelpers.LoadCache(rzManager), rstrPrefix)
                Using lzConnection As SqliteConnection = Connect()
                    Dim lstrStored As String = Nothing
                    ' If ExtractInfo does not exist (never created, or dropped), the query throws
                    ' SqliteException. The stored stamp then stays empty and no longer matches,
                    ' which forces a full creation.
                    Try
                        Dim lzRows As List(Of Object()) = ReadRows(lzConnection, "SELECT Value FROM " & Quote(rstrPrefix & "ExtractInfo") & " WHERE Name = 'LayoutStamp'")
                        If lzRows.Count > 0 Then lstrStored = CStr(lzRows(0)(0))
                    Catch ex As SqliteException
                    End Try
                    If lstrStored <> LayoutStamp(lzLayout) Then
                        rzLog.AppendLine("The metadata has changed since the tables were made: creating them again")
                        ' This connection is closed before Create opens its own. Create writes the
                        ' log itself, hence the Return before WriteLog.
                        lzConnection.Close()
                        Create(rstrPrefix, rzManager, rzLog)
                        Return
                    End If
                    Using lzTransaction As SqliteTransaction = lzConnection.BeginTransaction()
                        Fill(lzConnection, rstrPrefix, lzLayout, rzManager, rzLog)
                        lzTransaction.Commit()
                    End Using
                End Using
                WriteLog(rzLog)
            End SyncLock
        End SyncLock
    End Sub

    Public Sub DropAll(ByVal rstrPrefix As String, ByVal rzLog As StringBuilder)
        ' Only this database's lock is taken: dropping needs neither the metadata nor the items.
        SyncLock SyncRoot
            Using lzConnection As SqliteConnection = Connect()
                DropAll(lzConnection, rstrPrefix, rzLog)
            End Using
            WriteLog(rzLog)
        End SyncLock
    End Sub

    Private Shared Sub DropAll(ByVal rzConnection As SqliteConnection, ByVal rstrPrefix As String, ByVal rzLog As StringBuilder)
        ' Views are dropped before the tables they select from.
        For Each lstrKind As String In {"view", "table"}
            ' Compares the first prefix length + 2 characters against prefix + "T_" and prefix +
            ' "V_", and also matches the two bookkeeping tables. With prefix "R", the name
            ' "RT_Server" has first three characters "RT_" and is dropped.
            For Each lzRow As Object() In ReadRows(rzConnection, "SELECT name FROM sqlite_master WHERE type = @p0 AND substr(name, 1, @p2) IN (@p1 || 'T_', @p1 || 'V_') OR (type = @p0 AND name IN (@p1 || 'ExtractItems', @p1 || 'ExtractInfo'))", lstrKind, rstrPrefix, rstrPrefix.Length + 2)
                Execute(rzConnection, "DROP " & lstrKind.ToUpperInvariant & " " & Quote(CStr(lzRow(0))))
                rzLog.AppendLine("Dropped " & lstrKind & " " & CStr(lzRow(0)))
            Next
        Next
    End Sub

    Private Shared Sub CreateSchema(ByVal rzConnection As SqliteConnection, ByVal rstrPrefix As String, ByVal rzLayout As Dictionary(Of String, TableSpec), ByVal rzLog As StringBuilder)
        ' ExtractInfo holds the layout stamp. ExtractItems records, for each written item, its
        ' table and data stamp; Fill and DeleteRow rely on it.
        Execute(rzConnection, "CREATE TABLE " & Quote(rstrPrefix & "ExtractInfo") & " (Name TEXT PRIMARY KEY, Value TEXT)")
        Execute(rzConnection, "CREATE TABLE " & Quote(rstrPrefix & "ExtractItems") & " (ObjectID TEXT PRIMARY KEY, TableName TEXT, Stamp TEXT)")
        For Each lzTable As TableSpec In rzLayout.Values
            Dim lzCols As New List(Of String)
            For Each lzCol As ColumnSpec In lzTable.Columns
                ' The first column, the object or link ID, is the primary key, which lets INSERT
                ' OR REPLACE overwrite an item's previous row.
                lzCols.Add(Quote(lzCol.Name) & " " & lzCol.SqlType & If(lzCols.Count = 0, " PRIMARY KEY", ""))
            Next
            Execute(rzConnection, "CREATE TABLE " & Quote(lzTable.Name) & " (" & String.Join(", ", lzCols) & ")")
            rzLog.AppendLine("Created table " & lzTable.Name & " (" & lzTable.Columns.Count & " columns)")
        Next
        ' Views are made after every table, because a view selects from its descendants' tables
        ' too.
        For Each lzTable As TableSpec In rzLayout.Values
            Dim lzSelects As New List(Of String)
            ' The view keeps the parent's column list. Parent columns (ObjectId, X) with
            ' descendant columns (ObjectId, X, Y) give SELECT ObjectId, X FROM parent UNION ALL
            ' SELECT ObjectId, X FROM descendant. A parent column the descendant lacks becomes
            ' NULL AS that name.
            For Each lzFrom As TableSpec In {lzTable}.Concat(lzTable.Descendants)
                Dim lzCols As New List(Of String)
                For Each lzCol As ColumnSpec In lzTable.Columns
                    Dim lblnHas As Boolean = lzFrom.Columns.Exists(Function(lzOther) String.Equals(lzOther.Name, lzCol.Name, StringComparison.OrdinalIgnoreCase))
                    lzCols.Add(If(lblnHas, Quote(lzCol.Name), "NULL AS " & Quote(lzCol.Name)))
                Next
                lzSelects.Add("SELECT " & String.Join(", ", lzCols) & " FROM " & Quote(lzFrom.Name))
            Next
            Execute(rzConnection, "CREATE VIEW " & Quote(lzTable.ViewName) & " AS " & String.Join(" UNION ALL ", lzSelects))
            rzLog.AppendLine("Created view " & lzTable.ViewName)
        Next
        ' The stamp is stored last, matching the layout just created.
        Execute(rzConnection, "INSERT INTO " & Quote(rstrPrefix & "ExtractInfo") & " (Name, Value) VALUES ('LayoutStamp', @p0)", LayoutStamp(rzLayout))
    End Sub

    ''' <summary>
    ''' Writes each item whose data (or, for a version, whose stem's data) changed since it was
    ''' last written, and removes the rows of items no longer there.
    ''' </summary>
    Private Shared Sub Fill(ByVal rzConnection As SqliteConnection, ByVal rstrPrefix As String, ByVal rzLayout As Dictionary(Of String, TableSpec), ByVal rzManager As CimeraDBManager, ByVal rzLog As StringBuilder)
        Dim lzItems As New Dictionary(Of String, LiveObject)
        Dim lzData As New Dictionary(Of String, String)
        Dim lzCache As CacheBase
        ' All items and links are read while the manager is locked, so the snapshot is consistent.
        ' The raw Data is kept for stamps and the parsed object for values.
        SyncLock rzManager.SyncRoot
            lzCache = ServiceHelpers.LoadCache(rzManager)
            For Each lzRow As Object() In rzManager.ReadRows("SELECT ObjectID, Data FROM Items UNION ALL SELECT ObjectID, Data FROM ItemLinks")
                lzData(CStr(lzRow(0))) = CStr(lzRow(1))
                lzItems(CStr(lzRow(0))) = LiveObject.FromSO(New SerializedObject(CStr(lzRow(1))))
            Next
        End SyncLock
        Dim lzByName As New Dictionary(Of String, TableSpec)(StringComparer.OrdinalIgnoreCase)
        ' Maps table names, ignoring case, to their specs, so each stored ExtractItems entry can
        ' find its table.
        For Each lzTable As TableSpec In rzLayout.Values
            lzByName(lzTable.Name) = lzTable
        Next
        Dim lzStored As New Dictionary(Of String, Object())
        For Each lzRow As Object() In ReadRows(rzConnection, "SELECT ObjectID, TableName, Stamp FROM " & Quote(rstrPrefix & "ExtractItems"))
            lzStored(CStr(lzRow(0))) = lzRow
        Next
        Dim lintWritten As Integer = 0, lintRemoved As Integer = 0
        For Each lzItem As LiveObject In lzItems.Values
            Dim lzStem As LiveObject = Nothing
            Dim lstrStamp As String = lzData(lzItem.ObjectID)
            ' A version's stamp includes its stem's data. A change to the stem then rewrites its
            ' versions, whose rows take missing fields from the stem.
            If TypeOf lzItem Is CIVersion AndAlso lzItems.TryGetValue(CType(lzItem, CIVersion).CIStem, lzStem) Then lstrStamp &= lzData(lzStem.ObjectID)
            lstrStamp = ServiceHelpers.Stamp(lstrStamp)
            Dim lzTable As TableSpec = Nothing
            If TypeOf lzItem Is CILink Then
                rzLayout.TryGetValue(CType(lzItem, CILink).ValidLinkObjectID, lzTable)
            Else
                rzLayout.TryGetValue(CType(lzItem, CIObject).CIType & If(TypeOf lzItem Is CIVersion, "V", ""), lzTable)
            End If
            Dim lzOld As Object() = Nothing
            If lzStored.TryGetValue(lzItem.ObjectID, lzOld) Then
                ' Each matched entry is removed, so after the loop only entries of items that no
                ' longer exist remain.
                lzStored.Remove(lzItem.ObjectID)
                ' An unchanged stamp means the row is already current.
                If CStr(lzOld(2)) = lstrStamp Then Continue For
                ' The old row is deleted using the table recorded for it. If the item now maps to
                ' another table, as after a type change, no stale row is left behind.
                DeleteRow(rzConnection, lzByName, lzOld)
            End If
            ' An item with no table (root type, or no layout entry) is not written.
            If lzTable Is Nothing Then Continue For
            WriteRow(rzConnection, lzTable, lzItem, lzStem, lzCache)
            Execute(rzConnection, "INSERT OR REPLACE INTO " & Quote(rstrPrefix & "ExtractItems") & " (ObjectID, TableName, Stamp) VALUES (@p0, @p1, @p2)", lzItem.ObjectID, lzTable.Name, lstrStamp)
            lintWritten += 1
        Next
        ' The remaining entries belong to items that are gone; their rows and entries are both
        ' deleted.
        For Each lzOld As Object() In lzStored.Values
            DeleteRow(rzConnection, lzByName, lzOld)
            Execute(rzConnection, "DELETE FROM " & Quote(rstrPrefix & "ExtractItems") & " WHERE ObjectID = @p0", lzOld(0))
            lintRemoved += 1
        Next
        rzLog.AppendLine(lintWritten & " items written, " & lintRemoved & " removed")
    End Sub

    ''' <summary>Removes the row an ExtractItems entry (ObjectID, TableName, Stamp) stands for.</summary>
    Private Shared Sub DeleteRow(ByVal rzConnection As SqliteConnection, ByVal rzByName As Dictionary(Of String, TableSpec), ByVal rzStored As Object())
        Dim lzTable As TableSpec = Nothing
        If rzByName.TryGetValue(CStr(rzStored(1)), lzTable) Then
            ' The first column is the ID key. If the recorded table is no longer in the layout,
            ' nothing is deleted.
            Execute(rzConnection, "DELETE FROM " & Quote(lzTable.Name) & " WHERE " & Quote(lzTable.Columns(0).Name) & " = @p0", rzStored(0))
        End If
    End Sub

    Private Shared Sub WriteRow(ByVal rzConnection As SqliteConnection, ByVal rzTable As TableSpec, ByVal rzItem As LiveObject, ByVal rzStem As LiveObject, ByVal rzCache As CacheBase)
        Dim lzNames As New List(Of String), lzParams As New List(Of String), lzValues As New List(Of Object)
        For Each lzCol As ColumnSpec In rzTable.Columns
            Dim lstrValue As String = rzItem.Fields.GetValue(lzCol.FieldID)
            ' ID columns take the item's own ObjectID rather than a field value.
            If lzCol.FieldID = CIObject.FLD_OBJID OrElse lzCol.FieldID = CILink.FLD_OBJID Then lstrValue = rzItem.ObjectID
            ' The stem is used only when the version has no such field at all. A field that exists
            ' but is empty stays empty.
            If String.IsNullOrEmpty(lstrValue) AndAlso rzStem IsNot Nothing AndAlso Not rzItem.Fields.Exists(lzCol.FieldID) Then lstrValue = rzStem.Fields.GetValue(lzCol.FieldID)
            lzNames.Add(Quote(lzCol.Name))
            lzParams.Add("@p" & lzValues.Count)
            lzValues.Add(ColumnValue(lzCol, lstrValue, rzCache))
        Next
        ' Replaces any row with the same ID, since that column is the primary key.
        Execute(rzConnection, "INSERT OR REPLACE INTO " & Quote(rzTable.Name) & " (" & String.Join(", ", lzNames) & ") VALUES (" & String.Join(", ", lzParams) & ")", lzValues.ToArray)
    End Sub

    ''' <summary>
    ''' A field value as the reporting database holds it: numbers and booleans as such, a user
    ''' as its userid or name (of a group/user value, its group by name and its user so), other
    ''' metadata objects by their names, dates and text as stored.
    ''' </summary>
    Private Shared Function ColumnValue(ByVal rzCol As ColumnSpec, ByVal rstrValue As String, ByVal rzCache As CacheBase) As Object
        ' Nothing is sent as NULL.
        If String.IsNullOrEmpty(rstrValue) Then Return Nothing
        ' The first matching case decides.
        Select Case True
            Case rzCol.Part = "Group"
                ' The group is the text before the first "/": "g/u" looks up group "g". A group
                ' not cached gives NULL.
                Dim lzGroup As Group = rzCache.Groups(rstrValue.Split("/"c)(0))
                Return If(lzGroup Is Nothing, Nothing, lzGroup.Name)
            Case rzCol.Part <> ""
                ' The user is the text after the first "/", so "g/u" gives "u". A value with no
                ' "/" has IndexOf -1 and is used whole.
                Dim lzUser As User = rzCache.Users(rstrValue.Substring(rstrValue.IndexOf("/"c) + 1))
                If lzUser Is Nothing Then Return Nothing
                Return If(rzCol.Part = "Userid", lzUser.Userid, lzUser.Name)
            Case rzCol.SqlType = "REAL"
                Dim ldblValue As Double
                ' Parsed with invariant culture, so "1.5" reads as 1.5. Text that does not parse
                ' gives NULL.
                If Double.TryParse(rstrValue, NumberStyles.Float, CultureInfo.InvariantCulture, ldblValue) Then Return ldblValue
                Return Nothing
            Case rzCol.SqlType = "INTEGER"
                ' "1" or "true" in any case gives 1; any other non-empty value gives 0.
                Return If(rstrValue = "1" OrElse String.Equals(rstrValue, "True", StringComparison.OrdinalIgnoreCase), 1, 0)
            ' ID and stem-ID columns keep the raw ID. Any other value that names a cached object
            ' is replaced by that object's name.
            Case rzCol.FieldID <> CIObject.FLD_OBJID AndAlso rzCol.FieldID <> CIObject.FLD_STEMID AndAlso rzCache.Exists(rstrValue)
                Return rzCache.GetCachedObject(rstrValue).Name
        End Select
        Return rstrValue
    End Function
#End Region

#Region " Schema and log "
    ''' <summary>The tables and views of the prefix that the reporting database holds now.</summary>
    Public Function SchemaFromExtractDB(ByVal rstrPrefix As String) As DBSchema
        Dim lzSchema As New DBSchema
        SyncLock SyncRoot
            Using lzConnection As SqliteConnection = Connect()
                ' substr(name, 1, prefix length) = prefix. With an empty prefix, substr gives ""
                ' and every table and view matches, including ExtractInfo and ExtractItems.
                For Each lzRow As Object() In ReadRows(lzConnection, "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND substr(name, 1, @p1) = @p0 ORDER BY type, name", rstrPrefix, rstrPrefix.Length)
                    Dim lzTable As DBSchema.Table = lzSchema.AddTable(CStr(lzRow(0)), CStr(lzRow(1)).ToUpperInvariant)
                    For Each lzCol As Object() In ReadRows(lzConnection, "PRAGMA table_info(" & Quote(CStr(lzRow(0))) & ")")
                        lzTable.AddColumn(CStr(lzCol(1)), If(TypeOf lzCol(2) Is String, CStr(lzCol(2)), ""))
                    Next
                Next
            End Using
        End SyncLock
        Return lzSchema
    End Function

    ''' <summary>The tables and views of the prefix that the metadata calls for.</summary>
    Public Shared Function SchemaFromMetadata(ByVal rstrPrefix As String, ByVal rzManager As CimeraDBManager) As DBSchema
        Dim lzSchema As New DBSchema
        Dim lzLayout As Dictionary(Of String, TableSpec)
        ' The metadata is read under the manager lock; this database's lock is not needed.
        SyncLock rzManager.SyncRoot
            lzLayout = Layout(ServiceHelpers.LoadCache(rzManager), rstrPrefix)
        End SyncLock
        ' Lists every table first, then every view. Each view carries its table's columns and
        ' types, since CreateSchema builds it with the same column list.
        For Each lstrKind As String In {"TABLE", "VIEW"}
            For Each lzSpec As TableSpec In lzLayout.Values
                Dim lzTable As DBSchema.Table = lzSchema.AddTable(If(lstrKind = "TABLE", lzSpec.Name, lzSpec.ViewName), lstrKind)
                For Each lzCol As ColumnSpec In lzSpec.Columns
                    lzTable.AddColumn(lzCol.Name, lzCol.SqlType)
                Next
            Next
        Next
        Return lzSchema
    End Function

    Private Sub WriteLog(ByVal rzLog As StringBuilder)
        Try
            ' Each run is headed by the local time. An IOException is ignored so that a run that
            ' has already committed is not reported as failed.
            File.AppendAllText(LogFile, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & Environment.NewLine & rzLog.ToString)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The maintenance log of the reporting database (its last 64K characters).</summary>
    Public Function ReadLog() As String
        SyncLock SyncRoot
            ' Read under the lock so a run's entry is not read while being appended; only the last
            ' 65536 characters are returned.
            If Not File.Exists(LogFile) Then Return ""
            Dim lstrLog As String = File.ReadAllText(LogFile)
            Return If(lstrLog.Length > 65536, lstrLog.Substring(lstrLog.Length - 65536), lstrLog)
        End SyncLock
    End Function
#End Region

End Class
