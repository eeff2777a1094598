''' <summary>
''' Loads items of one item type from CSV rows. The constructor resolves the type from control cell
''' 1, either by a "TYP:" object id or by a case-insensitive name. A "$$ITEM" directive loads stems
''' or non-versionable items, depending on the type; any other directive loads versions. The
''' constructor then picks the matching field definitions, display items and valid link keys, and
''' builds the workflow group/user list used to validate values. The first row given to ProcessRow
''' is parsed as the header, mapping columns to field or link definitions with optional defaults.
''' Every later row is turned into a DataloadRow, loaded into a new CI object and created through
''' gzSession. For versions, the stem is found first and cached by id and name. Results are 0 on
''' success, 8 for bad row data, 12 for header or stem-query failures, or the server's code.
''' </summary>
Public Class ItemController
    Inherits Controller

    ''' <summary>
    ''' Holds only the mapped columns, in header order. This is the column set each DataloadRow is
    ''' built from.
    ''' </summary>
    Private mDataCols As New List(Of Common.DataloadCol)
    ''' <summary>
    ''' Holds one entry per CSV column, with Nothing for blank or #STEM headers, so index i always
    ''' lines up with cell i of a data row.
    ''' </summary>
    Private mCsvCols As New List(Of Common.DataloadCol)
    Private mFields As New Common.FieldDefCollection
    Private mValidLinkKeys As Common.KeyList  'Stores the keys of the specific 'links objects' required to set up links between items
    Private mDisplayItems As Common.FormDisplayItemCollection   'Required to help us build up formfields and grids
    Private mCIType As Common.CIObject.CIObjectType
    Private mItemType As Common.ItemType
    Private mSavedStems As Dictionary(Of String, Common.CIStem) 'Stores stems already looked up, indexed by Objectid and CIName (in uppercase)
    Private mGroupsAndUsersList As Common.KeyList 'used for validating users and groups
    ''' <summary>
    ''' Set only after a header passes every check. A header that fails with 12 leaves it False, so
    ''' the next row is parsed as a header again.
    ''' </summary>
    Private mHeaderRead As Boolean = False
    ''' <summary>
    ''' Stays -1 until a #STEM header is seen in version mode. Version loads refuse a header without
    ''' it.
    ''' </summary>
    Private mStemColId As Integer = -1
    Private mLinkResolver As DataloaderLinkResolver
    ''' <summary>
    ''' Holds the CIName of the stem found for the row being processed. Predecessor values without a
    ''' stem are prefixed with it.
    ''' </summary>
    Private mCurrentStemName As String

    Public Const VERSION_STEM As String = "#STEM"   'if this column get specified, this row is for an item version. Otherwise, it is for either a non-version CI or an item stem
    ''' <summary>
    ''' In version mode, a column with this header is mapped to the history link key
    ''' "VLK:$HISTORY:F". The constructor adds that key to the valid link keys so the mapping
    ''' resolves.
    ''' </summary>
    Public Const VERSION_PREDECESSORS As String = "#PREDECESSORS"
    ''' <summary>
    ''' Control data needs at least the directive and the item type. Any further non-blank cell
    ''' throws, and this check runs before an unknown type is reported.
    ''' </summary>
    Public Sub New(ByVal rzControlData As CsvRow, ByVal rMessageLog As TextBoxMessageLog, ByVal rblnValidate As Boolean, ByVal rIgnoreExisting As Boolean)
        MyBase.New(rMessageLog, rblnValidate, rIgnoreExisting)

        If rzControlData.Count < 2 Then
            Throw New ControlDataException("Invalid number of parameters: " & rzControlData.Count)
        End If


        'Get the item type
        If rzControlData.Item(1).ToUpper.StartsWith("TYP:") Then
            'The ctype is supplied by its object id
            If gzSession.Cache.CITypes.Exists(rzControlData.Item(1)) Then
                ' An id missing from the cache leaves mItemType Nothing, which the check below
                ' turns into an exception.
                mItemType = gzSession.Cache.CITypes.Item(rzControlData.Item(1))
            End If
        Else
            'Try and find the CI Type by name
            For counter As Integer = 1 To gzSession.Cache.CITypes.Count
                If gzSession.Cache.CITypes.Item(counter).Name.ToUpper = rzControlData.Item(1).ToUpper Then
                    mItemType = gzSession.Cache.CITypes.Item(counter)
                    Exit For
                End If
            Next

        End If

        If rzControlData.Count > 2 Then
            For counter As Integer = 2 To rzControlData.Count - 1
                If rzControlData.Item(counter).Trim <> "" Then
                    Throw New ControlDataException("Unexpected control data: " & rzControlData.Item(counter))
                End If
            Next
        End If

        If mItemType Is Nothing Then
            Throw New ControlDataException("Invalid Item Type specified: " & rzControlData.Item(1))
        End If

        Dim zErr1 As New Common.ErrorInfo
        Dim rc As Integer
        ' A positive rc shows the error, but only a code above 4 stops construction. Codes 1 to 4
        ' continue with whatever list was built.
        rc = GetGroupsAndUsersList(mGroupsAndUsersList, zErr1)

        If rc > 0 Then
            Form_ErrorDisplay.Display(zErr1)

            If rc > 4 Then
                Throw New ControlDataException("Unable to load group / user list from server")
            End If
        End If

        If rzControlData.Item(0).ToUpper = "$$ITEM" Then
            If mItemType.IsVersionable Then
                mCIType = Common.CIObject.CIObjectType.Stem
            Else
                mCIType = Common.CIObject.CIObjectType.NonVersionable
            End If
            mFields = mItemType.CIFields

            mDisplayItems = mItemType.CIDisplayItems
            ' Valid links are gathered for the type and all its ancestors, as CI objects here and
            ' as CI versions in the version branch.
            mValidLinkKeys = gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(gzSession.Cache.CITypes.GetAncestors(mItemType.ObjectID), Common.ge_BasicObjectType.CIObject, gzSession.Cache, False)

        Else
            mCIType = Common.CIObject.CIObjectType.Version
            mFields = mItemType.CIVFields

            mDisplayItems = mItemType.CIVDisplayItems
            mValidLinkKeys = gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(gzSession.Cache.CITypes.GetAncestors(mItemType.ObjectID), Common.ge_BasicObjectType.CIVersion, gzSession.Cache, False)
            mValidLinkKeys.Add(String.Format("{0}:F", "VLK:$HISTORY"))
        End If

        ' Created last because it needs the group/user list loaded above and the resolved item
        ' type.
        mLinkResolver = New DataloaderLinkResolver(gzSession.Cache, mGroupsAndUsersList, mItemType)

    End Sub

    Public Overrides Function ProcessRow(ByVal rzValues As CsvRow) As Integer

        If Not mHeaderRead Then
            Return ProcessHeaderRow(rzValues)
        End If

        Return ProcessDataRow(rzValues)

    End Function

    ''' <summary>
    ''' Each header cell is "name" or "name=default" and is split at the first "=" only. For
    ''' example, "Description=a=b" gives the column "Description" with the default "a=b".
    ''' </summary>
    Private Function ProcessHeaderRow(ByVal rzHeaderValues As CsvRow) As Integer
        Try
            For colcounter As Integer = 0 To rzHeaderValues.Count - 1
                Dim zColumnData As String = rzHeaderValues(colcounter)
                Dim zColumnName As String = ""
                Dim zDefaultValue As String = ""
                Dim zParts As String() = zColumnData.Split(New Char() {"="c}, 2)
                If zParts.Length = 1 Then
                    zColumnName = zColumnData.Trim
                Else
                    zColumnName = zParts(0).Trim
                    zDefaultValue = zParts(1).Trim
                End If

                ' A blank header name still adds a Nothing placeholder, so later columns keep
                ' their positions.
                If zColumnName = "" Then
                    mCsvCols.Add(Nothing)
                ElseIf mCIType = Common.CIObject.CIObjectType.Version AndAlso zColumnName.Equals(VERSION_STEM, StringComparison.OrdinalIgnoreCase) Then
                    mCsvCols.Add(Nothing)
                    mStemColId = colcounter
                Else
                    If mCIType = Common.CIObject.CIObjectType.Version AndAlso zColumnName.Equals(VERSION_PREDECESSORS, StringComparison.OrdinalIgnoreCase) Then
                        zColumnName = String.Format("{0}:F", "VLK:$HISTORY")
                    End If

                    Dim zCol As Common.DataloadCol = Common.DataloadCol.GetDataCol(zColumnName, mFields, mValidLinkKeys, mDisplayItems)
                    ' Defaults apply only to field columns. Text after "=" on a link column is
                    ' dropped.
                    If TypeOf (zCol) Is Common.DataloadColField AndAlso zDefaultValue <> "" Then
                        CType(zCol, Common.DataloadColField).DefaultValue = New Common.DataloadRowValueField(zCol.Id, zDefaultValue, gzSession.Cache, mGroupsAndUsersList, mItemType, (mCIType = Common.CIObject.CIObjectType.Version))
                    End If

                    mCsvCols.Add(zCol)
                    mDataCols.Add(zCol)

                End If
            Next

            ' Required columns are checked after the whole header is mapped. Stems and
            ' non-versionables need CIBucket and CIName; versions need #STEM and CIVersionName.
            Select Case mCIType
                Case Common.CIObject.CIObjectType.NonVersionable, Common.CIObject.CIObjectType.Stem
                    If mDataCols.Find(Function(x As Common.DataloadCol) x IsNot Nothing AndAlso x.Id = "FLD:O$CIBUCKET") Is Nothing Then
                        Throw New Common.DataloadInvalidDataException("Required column 'CIBucket' was not supplied")
                    End If
                    If mDataCols.Find(Function(x As Common.DataloadCol) x IsNot Nothing AndAlso x.Id = "FLD:A$CINAME") Is Nothing Then
                        Throw New Common.DataloadInvalidDataException("Required column 'CIName' was not supplied")
                    End If
                Case Common.CIObject.CIObjectType.Version
                    If mStemColId < 0 Then
                        Throw New Common.DataloadInvalidDataException("Required column '#STEM' was not supplied")
                    End If
                    If mDataCols.Find(Function(x As Common.DataloadCol) x IsNot Nothing AndAlso x.Id = "FLD:A$CIVERSIONNAME") Is Nothing Then
                        Throw New Common.DataloadInvalidDataException("Required column 'CIVersionName' was not supplied")
                    End If
            End Select

            ' The stem cache is rebuilt whenever a header is accepted.
            mSavedStems = New Dictionary(Of String, Common.CIStem)

            If MessageLog.Logging = 0 Then
                MessageLog.WriteLine("> Columns and defaults:")
                For counter As Integer = 0 To mCsvCols.Count - 1
                    Dim zData As String = String.Format(">  Column {0}: {1} - ", counter.ToString.PadLeft(3), rzHeaderValues(counter).Trim)
                    If mCsvCols(counter) Is Nothing Then
                        zData &= "Ignored"
                    Else
                        zData &= mCsvCols(counter).ToString
                    End If
                    MessageLog.WriteLine(zData)

                Next
            End If
            mHeaderRead = True
            Return 0

        Catch ex As Common.DataloadInvalidDataException
            MessageLog.WriteLine(String.Format("> Invalid Header Data:{0}{1}", vbNewLine, ex.Message), TextBoxMessageLog.LogLevel.Error)
            Return 12

        End Try

    End Function

    Private Function ProcessDataRow(ByVal rzValues As CsvRow) As Integer
        Dim lrc As Integer = 0
        Dim zStem As Common.CIStem = Nothing

        Dim zRow As New Common.DataloadRow(mDataCols)
        Try
            'Find the stem
            If mCIType = Common.CIObject.CIObjectType.Version Then
                ' The stem cell is read before any data column. An empty cell fails the row with
                ' 8.
                Dim zVersionName As String = rzValues(mStemColId)

                If zVersionName = "" Then
                    MessageLog.WriteLine("> No version stem specified", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If

                Dim zErr1 As Common.ErrorInfo = Nothing

                ' FindStem sets zErr1 only when the query returns above 4, which fails the row
                ' with 12. Not-found and duplicate stems are thrown and are caught below as 8.
                lrc = FindStem(zVersionName, zStem, zErr1)

                If lrc > 4 Then
                    MessageLog.WriteLine($"> Error when searching for stem:{vbNewLine}{zErr1.ToString()}", TextBoxMessageLog.LogLevel.Error)
                    Return 12
                End If

                mCurrentStemName = zStem.CIName

            End If

            'Load the data into the row
            For colCounter As Integer = 0 To mCsvCols.Count - 1
                If mCsvCols(colCounter) IsNot Nothing Then
                    Dim zDataCol As Common.DataloadCol = mCsvCols(colCounter)

                    Dim zValue As String = rzValues(colCounter)

                    If TypeOf zDataCol Is Common.DataloadColField Then
                        ' Field values are built from the raw cell text using the cache, the
                        ' group/user list and a flag set only in version mode.
                        zRow.Add(New Common.DataloadRowValueField(
                            zDataCol.Id,
                            zValue,
                            gzSession.Cache,
                            mGroupsAndUsersList,
                            mItemType,
                            (mCIType = Common.CIObject.CIObjectType.Version)))
                    Else
                        ' Predecessors are split on "||". Each non-empty entry that is not a
                        ' version reference and does not start with the stem name gets "Stem-"
                        ' prepended. With stem "PUMP", "1||PUMP-2" becomes "PUMP-1||PUMP-2".
                        If zDataCol.Id = String.Format("{0}:F", "VLK:$HISTORY") Then
                            'Prefix each predecessor that is not a full version reference with the current stem name
                            Dim zPredecessors As String() = Split(zValue, "||")
                            For kounter As Integer = 0 To zPredecessors.Length - 1
                                If zPredecessors(kounter) <> "" AndAlso Not Common.CIObject.IsVersion(zPredecessors(kounter)) AndAlso Not zPredecessors(kounter).StartsWith(mCurrentStemName, StringComparison.OrdinalIgnoreCase) Then
                                    zPredecessors(kounter) = $"{mCurrentStemName}-{zPredecessors(kounter)}"
                                End If
                            Next
                            zValue = String.Join("||", zPredecessors)
                        End If

                        ' Every link column goes through the resolver, which applies the column's
                        ' IgnoreMissingTarget setting.
                        zRow.Add(mLinkResolver.ParseAndResolveLinks(zDataCol.Id, zValue, DirectCast(zDataCol, Common.DataloadColLink).IgnoreMissingTarget))
                    End If

                End If
            Next
        Catch ex As Common.DataloadInvalidDataException
            MessageLog.WriteLine("> Invalid data: " & ex.Message, TextBoxMessageLog.LogLevel.Error)
            Return 8
        Catch ex As Common.DataloadItemNotFoundException
            MessageLog.WriteLine("> Invalid data: " & ex.Message, TextBoxMessageLog.LogLevel.Error)
            Return 8
        End Try

        'Create the CI
        Dim zCI As Common.CIObject = Nothing
        Select Case mCIType
            Case Common.CIObject.CIObjectType.Version
                ' Versions and non-versionables start in the initial status of the type's
                ' lifecycle. Stems are built without one.
                Dim zInitialStatus As String = gzSession.Cache.LifeCycles.Item(mItemType.LifeCycleObjectId).InitialStatusObjectId
                zCI = New Common.CIVersion(zStem.ToObjectSpec, mItemType.ObjectID, zInitialStatus, "")

            Case Common.CIObject.CIObjectType.NonVersionable
                Dim zInitialStatus As String = gzSession.Cache.LifeCycles.Item(mItemType.LifeCycleObjectId).InitialStatusObjectId
                zCI = New Common.NonVersionableCI(mItemType.ObjectID, "", zInitialStatus, "")

            Case Common.CIObject.CIObjectType.Stem
                zCI = New Common.CIStem(mItemType.ObjectID, "", "")

        End Select

        'Transpose data from row into CI Object
        zRow.LoadDataIntoItem(zCI)

        ' As with groups, a positive rc either hits the IgnoreExisting exemption or is logged.
        ' Only codes above 4 skip the "Created CI" message.
        If Not ValidateOnly Then
            Dim zErr As New Common.ErrorInfo
            lrc = gzSession.CreateCI(zCI, Nothing, zErr)

            If lrc > 0 Then
                If IgnoreExisting Then
                    ' Either of these two message ids on the first error counts as "item already
                    ' exists".
                    If zErr.Errors(0).MessageID = "CIS045E" OrElse zErr.Errors(0).MessageID = "CIS047E" Then
                        MessageLog.WriteLine("> Item already exists. Ignoring", TextBoxMessageLog.LogLevel.Warning)
                        Return 0
                    End If
                End If

                MessageLog.WriteLine("> " & zErr.ToString, lrc)

                If lrc > 4 Then Return lrc

            End If

            MessageLog.WriteLine("> Created CI: " & zCI.ObjectID & " " & gzSession.Cache.ResolveObjectReferences(zCI.ToObjectSpec.ToString), TextBoxMessageLog.LogLevel.Info)
        End If

        Return lrc
    End Function

    ''' <summary>
    ''' Lookups are uppercased, so "pump" and "PUMP" share one cache entry. A cache hit returns 0
    ''' without a query. Otherwise a stem object id is queried on the object-id field and anything
    ''' else on CIName, always restricted to mItemType.
    ''' </summary>
    Private Function FindStem(ByVal rStemIdOrName As String, ByRef rStem As Common.CIStem, ByRef rErr As Common.ErrorInfo) As Integer

        rStemIdOrName = rStemIdOrName.ToUpper

        If mSavedStems.ContainsKey(rStemIdOrName) Then
            rStem = mSavedStems(rStemIdOrName)
            Return 0
        End If

        Dim zQC As Common.QueryCondition = Nothing

        If Common.StringExtensions.GetCimeraObjectTypeFromObjectId(rStemIdOrName) = Common.CimeraObjectType.CIStem Then
            'We have an object id
            zQC = New Common.QueryCondition("FLD:A$CIOBJID", Common.QueryCondition.QueryOperator.Equals, rStemIdOrName)
        Else
            'We have a name
            zQC = New Common.QueryCondition("FLD:A$CINAME", Common.QueryCondition.QueryOperator.Equals, rStemIdOrName)
        End If

        Dim zQB As New Common.QueryAND({New Common.QueryCondition("FLD:O$CITYPE", Common.QueryCondition.QueryOperator.Equals, mItemType.ObjectID), zQC})

        Dim zQuery As New Common.CIQuery(
            Common.CIObject.CIObjectType.Stem,
            Common.ge_CIDetail.Full,
            Common.ge_CIDetail.None,
            Common.ge_CIDetail.None,
            zQB, False, False, Nothing, False)

        Dim zErr As New Common.ErrorInfo
        Dim zLiveObjects As New Common.LiveObjects

        ' Only codes above 4 are returned. Codes 1 to 4 fall through, and the result count decides
        ' the outcome.
        Dim rc As Integer = gzSession.Query(zQuery, zLiveObjects, zErr)

        If rc > 4 Then
            rErr = zErr
            Return rc
        End If

        Select Case zLiveObjects.Count
            Case 0
                Throw New Common.DataloadItemNotFoundException($"No Item stem found '{rStemIdOrName}'")
            Case 1
                ' The stem is cached under both its object id and its name, so a later row naming
                ' it either way skips the query.
                rStem = zLiveObjects.GetCIStem(1)
                mSavedStems.Add(rStem.ObjectID.ToUpper, rStem)
                mSavedStems.Add(rStem.CIName.ToUpper, rStem)
                Return 0
            Case Else
                Throw New Common.DataloadInvalidDataException($"Multiple item stems found for '{rStemIdOrName}'")
        End Select

    End Function

    ''' <summary>
    ''' Builds a fresh list of "groupId/userId" entries for every workflow group in the cache.
    ''' Non-workflow groups add nothing.
    ''' </summary>
    Public Shared Function GetGroupsAndUsersList(ByRef rzGroupsAndUsersList As Common.KeyList, ByVal rzErr As Common.ErrorInfo) As Integer

        rzGroupsAndUsersList = New Common.KeyList

        For Each lzGroup As Common.Group In gzSession.Cache.Groups
            If lzGroup.IsWorkflow Then
                Dim zUsersWithRole As Common.UserCollection = Nothing
                Dim rc As Integer = gzSession.GetUsersWithRoleOnGroup(lzGroup.ObjectID, zUsersWithRole, rzErr)

                ' A code above 4 from any group returns at once, leaving the list partly filled.
                ' Lower codes let the loop continue.
                If rc > 4 Then
                    Return rc
                End If

                For Each lzUser As Common.User In zUsersWithRole
                    rzGroupsAndUsersList.Add(lzGroup.ObjectID & "/" & lzUser.ObjectID)
                Next
            End If
        Next

        Return 0

    End Function

End Class
