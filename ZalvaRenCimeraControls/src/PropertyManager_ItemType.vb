' Builds the property rows for viewing, creating or editing an item type, and applies each edit
' back to the wrapped ItemType. The constructor reads the type, its container type and the
' combined item and version field definitions, then adds rows; most rows appear only when a
' container type exists. Each row is bound to a change handler. A handler returns an empty string
' after it writes to mItemType, or an error message and leaves the type unchanged. Inherited
' settings use the marker "#I", and a handler treats it as clearing the type's own value.
' Container and supplemental changes re-parent both field collections, so later lookups by the
' other handlers see the inherited fields.
Imports ZalvaRen.Cimera.Common

Public Class PropertyManager_ItemType
    Inherits PropertyManager

    ''' <summary>
    ''' The item type being edited; every change handler writes straight into it.
    ''' </summary>
    Private mItemType As ItemType
    ''' <summary>
    ''' Resolved from ContainerTypeObjId in the constructor and replaced by ContainerChanged;
    ''' LifecycleChanged reads it, so it must track the current container.
    ''' </summary>
    Private mContainerItemType As ItemType

    ''' <summary>
    ''' Field definitions for items; ContainerChanged and SupplementalsChanged re-parent it, and the
    ''' sort, spec and threshold handlers look names up in it.
    ''' </summary>
    Public ItemFieldsAndFormItems As FieldsAndFormItems
    ''' <summary>
    ''' Field definitions for versions; may be Nothing, which the constructor and ThresholdsChanged
    ''' test for, while the version-only paths use it without a check.
    ''' </summary>
    Public VersionFieldsAndFormItems As FieldsAndFormItems

    ''' <summary>
    ''' Raised only by NameChanged after a new name is accepted.
    ''' </summary>
    Public Event IdentityChanged()

    Public Sub New(
        ByVal rItemType As ItemType,
        ByVal rItemFieldsAndFormItems As FieldsAndFormItems,
        ByVal rVersionFieldsAndFormItems As FieldsAndFormItems,
        ByVal rMode As DisplayMode)

        ' Registers the group title and the display mode; the rows built below read Mode to decide
        ' whether they can be edited.
        MyBase.New("Item Type", rMode)

        mItemType = rItemType
        ItemFieldsAndFormItems = rItemFieldsAndFormItems
        VersionFieldsAndFormItems = rVersionFieldsAndFormItems

        Dim tItemFields As FieldDefCollection = ItemFieldsAndFormItems.GetCombinedFieldDefs()
        ' Stays Nothing for a type with no version collection; the versionable branches below
        ' index it, so a versionable type needs a version collection.
        Dim tVersionFields As FieldDefCollection = Nothing
        Dim tAllFields As FieldDefCollection = Nothing
        If VersionFieldsAndFormItems IsNot Nothing Then
            tVersionFields = VersionFieldsAndFormItems.GetCombinedFieldDefs()
            ' Item and version definitions are merged so that threshold expressions can refer to
            ' fields of either.
            tAllFields = New FieldDefCollection(ItemFieldsAndFormItems.GetCombinedFieldDefs(), VersionFieldsAndFormItems.GetCombinedFieldDefs())
        Else
            tAllFields = ItemFieldsAndFormItems.GetCombinedFieldDefs()
        End If

        ' An empty container id leaves mContainerItemType as Nothing, and the whole block of
        ' inheritable rows below is then skipped.
        If mItemType.ContainerTypeObjId <> "" Then
            mContainerItemType = gzSession.Cache.CITypes(mItemType.ContainerTypeObjId)
        End If

        mItemType = rItemType

        ' Name and Description pass the Display-mode test as their Boolean, so they can only be
        ' changed outside Display mode.
        PropertyGroup.Properties.Add(New PropString(
            "Name",
            mItemType.Name,
            "",
            Mode = DisplayMode.Display,
            HelpTextElement.TYP_Name,
            AddressOf NameChanged,
            50,
            Nothing))

        ' Versionable is shown with a fixed True flag and no handler, so it can't be changed here.
        PropertyGroup.Properties.Add(New PropSelectionListBoolean(
            "Versionable",
            mItemType.IsVersionable,
            False,
            True,
            HelpTextElement.TYP_Versionable,
            Nothing))

        PropertyGroup.Properties.Add(New PropString(
            "Category",
            mItemType.CategoryName,
            "",
            True,
            HelpTextElement.TYP_CategoryType,
            Nothing,
            0,
            Nothing))

        PropertyGroup.Properties.Add(New PropString(
            "Description",
            mItemType.Description,
            "",
            Mode = DisplayMode.Display,
            HelpTextElement.TYP_Description,
            AddressOf DescriptionChanged,
            250,
            Nothing))

        ' The container row only appears when the type already has a container, so a type without
        ' one cannot be given one through this page.
        If mContainerItemType IsNot Nothing Then
            PropertyGroup.Properties.Add(New PropString(
                "Container Item Type",
                mContainerItemType.Name,
                "",
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_ContainerItemType,
                AddressOf ContainerChanged,
                0,
                New PropertyEditor_ParentItemType(mItemType.ObjectID, mItemType.IsVersionable)))
        End If

        ' Supplemental types are offered for every type except the root; the stored ids are turned
        ' into display text through the cache.
        If mItemType.IsRoot = False Then
            PropertyGroup.Properties.Add(New PropString(
                "Supplemental Item Types",
                gzSession.Cache.ToString(mItemType.SupplementalTypesObjIds).ToString,
                "",
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_SupplementalItemTypes,
                AddressOf SupplementalsChanged,
                0,
                New PropertyEditor_AbstractItemTypes(mItemType.ObjectID)))
        End If

        ' Each inheritable setting below follows one pattern: when the container has a value, the
        ' row gets the container's value plus the type's own value or "#I"; otherwise the row gets
        ' only the type's own value.
        If mContainerItemType IsNot Nothing Then

            Dim tExists As Boolean = False

            'LCY
            tExists = mContainerItemType.LifeCycleObjectId <> ""
            Dim tInherited As String = ""
            If tExists Then tInherited = "#I"
            ' Example: with a container lifecycle and none on this type, the row shows the
            ' container's lifecycle name with "#I"; with no container lifecycle and none here, the
            ' row shows an empty value.
            If mItemType.LifeCycleObjectId = "" Then
                If tExists Then tInherited = "#I"
            Else
                tInherited = gzSession.Cache.ToString(mItemType.LifeCycleObjectId)
            End If
            If tExists Then
                PropertyGroup.Properties.Add(New PropString(
                 "Lifecycle",
                   gzSession.Cache.ToString(mContainerItemType.LifeCycleObjectId),
                   tInherited,
                   "",
                   Mode = DisplayMode.Display,
                   HelpTextElement.TYP_Lifecycle,
                   AddressOf LifecycleChanged,
                   0,
                   New PropertyEditor_Lifecycle))
            Else
                PropertyGroup.Properties.Add(New PropString(
                  "Lifecycle",
                    tInherited,
                    "",
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_Lifecycle,
                    AddressOf LifecycleChanged,
                    0,
                    New PropertyEditor_Lifecycle))
            End If

            'AUTONAME PREFIX
            tExists = mContainerItemType.AutoGeneratedIDPrefix <> ""
            Dim tAutoName As String = ""
            ' Unlike the lifecycle, the prefix is stored as plain text and shown as is, with no
            ' cache lookup.
            If mItemType.AutoGeneratedIDPrefix = "" Then
                If tExists Then tAutoName = "#I"
            Else
                tAutoName = mItemType.AutoGeneratedIDPrefix
            End If
            If tExists Then
                PropertyGroup.Properties.Add(New PropString(
                    "Auto-name prefix",
                    mContainerItemType.AutoGeneratedIDPrefix,
                    tAutoName,
                    "",
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_AutoNamePrefix,
                    AddressOf AutoGenPrefixChanged,
                    0,
                    Nothing))
            Else
                PropertyGroup.Properties.Add(New PropString(
                    "Auto-name prefix",
                    tAutoName,
                    "",
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_AutoNamePrefix,
                    AddressOf AutoGenPrefixChanged,
                    20,
                    Nothing))
            End If

            'UNIQUENESS
            If mItemType.IsCreatable Then
                ' Uniqueness is shown only for creatable types, with Container as the level passed
                ' next to the current value.
                PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of ItemType.UniquenessLevel)(
                "Uniqueness",
                mItemType.Uniqueness,
                ItemType.UniquenessLevel.Container,
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_Uniqueness,
                AddressOf UniquenessChanged))
            End If

            'THRESHOLDS        
            Dim tResolver As New ReferenceResolver(tAllFields, gzSession.Cache, "", Nothing, Nothing, Nothing, Nothing, False, Nothing)

            tExists = mContainerItemType.Thresholds.Count > 0
            If tExists Then
                Dim tThresholdsInherited As String = "#I"
                ' Stored thresholds are one rule per line, so ToStringCRLF joins them with line
                ' breaks before the resolver rewrites the field references.
                If mItemType.Thresholds.Count > 0 Then tThresholdsInherited = tResolver.ConvertToUserReadable(mItemType.Thresholds.ToStringCRLF)
                PropertyGroup.Properties.Add(New PropString(
                    "Item Colouring",
                    tResolver.ConvertToUserReadable(mContainerItemType.Thresholds.ToStringCRLF),
                    tThresholdsInherited,
                    "",
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_ItemColouring,
                    AddressOf ThresholdsChanged,
                    0,
                    Nothing))
            Else
                PropertyGroup.Properties.Add(New PropString(
                    "Item Colouring",
                    tResolver.ConvertToUserReadable(mItemType.Thresholds.ToStringCRLF),
                    "",
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_ItemColouring,
                    AddressOf ThresholdsChanged,
                    0,
                    Nothing))
            End If

            'OBJECT SPEC FORMAT
            tExists = mContainerItemType.CIObjectSpecFormat <> ""
            Dim tActual As String = ""

            ' Builds the built-in spec from the current field names; with fields named Type and
            ' Name the result is "[[Type]] [Name]", and a non-versionable type also gets "
            ' ([Status])" with the status field's name.
            Dim tDefault As String = "[[" & tItemFields("FLD:O$CITYPE").Name & "]] [" & tItemFields("FLD:A$CINAME").Name & "]"
            If mItemType.IsVersionable = False Then tDefault &= " ([" & tItemFields("FLD:O$CISTATUS").Name & "])"

            ' A container spec wins over the built-in one as the value shown; the type's own spec,
            ' or "#I", goes in the second position and the built-in text in the third.
            If tExists Then
                tActual = tResolver.ConvertToUserReadable(mContainerItemType.CIObjectSpecFormat)
            Else
                tActual = tDefault
            End If
            Dim tInherited2 As String = "#I"
            If mItemType.CIObjectSpecFormat <> "" Then
                tInherited2 = tResolver.ConvertToUserReadable(mItemType.CIObjectSpecFormat)
            End If
            PropertyGroup.Properties.Add(New PropString(
                "Item Object Spec",
                tActual,
                tInherited2,
                tDefault,
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_ItemObjectSpecFormat,
                AddressOf ObjectSpecChanged,
                0,
                Nothing))

            'VERSION OBJECT SPEC FORMAT
            If mItemType.IsVersionable Then
                tExists = mContainerItemType.CIVObjectSpecFormat <> ""
                ' The built-in version spec is the version name followed by the status in
                ' parentheses, built the same way from field names.
                Dim vName As String = "[" & tVersionFields("FLD:A$CIVERSIONNAME").Name & "] ([" & tVersionFields("FLD:O$CISTATUS").Name & "])"
                If tExists Then
                    tActual = tResolver.ConvertToUserReadable(mContainerItemType.CIVObjectSpecFormat)
                Else
                    tActual = vName
                End If
                Dim tVInherited As String = "#I"
                If mItemType.CIVObjectSpecFormat <> "" Then
                    tVInherited = tResolver.ConvertToUserReadable(mItemType.CIVObjectSpecFormat)
                End If
                PropertyGroup.Properties.Add(New PropString(
                    "Version Object Spec",
                    tActual,
                    tVInherited,
                    vName,
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_VersionObjectSpecFormat,
                    AddressOf VersionObjectSpecChanged,
                    0,
                    Nothing))
            End If

            'ITEM SORTING
            tExists = mContainerItemType.CISortFields <> ""
            tActual = ""
            ' The built-in sort string ends with ", ASCENDING", which SortChanged accepts, so
            ' submitting the default unchanged still parses.
            tDefault = String.Format("{0}, ASCENDING", tItemFields("FLD:A$CINAME").Name)
            If tExists Then
                ' Stored sort settings hold a field id and an order letter;
                ' ConvertSortFieldsToUserReadable turns them back into a field name and a word for
                ' the order.
                tActual = ConvertSortFieldsToUserReadable(mContainerItemType.CISortFields, ItemFieldsAndFormItems.GetCombinedFieldDefs)
            Else
                tActual = tDefault
            End If
            Dim tSortString As String = "#I"
            If mItemType.CISortFields <> "" Then
                tSortString = ConvertSortFieldsToUserReadable(mItemType.CISortFields, ItemFieldsAndFormItems.GetCombinedFieldDefs)
            End If
            PropertyGroup.Properties.Add(New PropString(
                    "Item Sorting",
                    tActual,
                    tSortString,
                    tDefault,
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_ItemSorting,
                    AddressOf ItemSortChanged,
                    0,
                    Nothing))

            'VERSION SORTING
            If mItemType.IsVersionable Then
                tExists = mContainerItemType.CIVSortFields <> ""
                tActual = ""
                ' Version sorting defaults to the version name field, looked up in the version
                ' definitions rather than the item ones.
                Dim vSorting As String = String.Format("{0}, ASCENDING", tVersionFields("FLD:A$CIVERSIONNAME").Name)
                If tExists Then
                    tActual = ConvertSortFieldsToUserReadable(mContainerItemType.CIVSortFields, VersionFieldsAndFormItems.GetCombinedFieldDefs)
                Else
                    tActual = vSorting
                End If
                Dim tVersionSortString As String = "#I"
                If mItemType.CIVSortFields <> "" Then
                    tVersionSortString = ConvertSortFieldsToUserReadable(mItemType.CIVSortFields, VersionFieldsAndFormItems.GetCombinedFieldDefs)
                End If
                PropertyGroup.Properties.Add(New PropString(
                    "Version Sorting",
                    tActual,
                    tVersionSortString,
                    vSorting,
                    Mode = DisplayMode.Display,
                    HelpTextElement.TYP_VersionSorting,
                    AddressOf VersionSortChanged,
                    0,
                    Nothing))
            End If

            ' Listing, File and Change Agent are simple flags; each handler copies the chosen
            ' value into the type with no checks.
            PropertyGroup.Properties.Add(New PropSelectionListBoolean(
                "Allow Listing",
                mItemType.IsListAllowed,
                True,
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_IsListAllowed,
                AddressOf ListingAllowedChanged))

            PropertyGroup.Properties.Add(New PropSelectionListBoolean(
                "File",
                mItemType.IsFile,
                False,
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_IsFile,
                AddressOf IsFileChanged))

            PropertyGroup.Properties.Add(New PropSelectionListBoolean(
                "Change Agent",
                mItemType.IsChangeAgent,
                False,
                Mode = DisplayMode.Display,
                HelpTextElement.TYP_IsChangeAgent,
                AddressOf IsChangeAgentChanged))


        End If

        'ID
        PropertyGroup.Properties.Add(New PropString(
                "Id",
                mItemType.ObjectID,
                "",
                Mode <> DisplayMode.Create,
                HelpTextElement.TYP_Id,
                AddressOf IdChanged,
                50,
                Nothing))

        'BUCKETS
        If Mode <> DisplayMode.Create Then
            Dim tBuckets As New Strings
            For Each tBucket As Bucket In gzSession.Cache.Buckets.GetAllBucketsForType(mItemType.ObjectID)
                tBuckets.Add(tBucket.Name)
            Next
            PropertyGroup.Properties.Add(New PropString(
                "Buckets",
                tBuckets.ToString(", "),
                "",
                True,
                HelpTextElement.TYP_Buckets,
                Nothing,
                0,
                Nothing))
        End If

    End Sub

    ''' <summary>
    ''' A blank or whitespace-only proposal skips both upper-casing and validation and is passed to
    ''' SetObjectID unchanged; any other value is upper-cased first, so "typ:abc" is checked and
    ''' stored as "TYP:ABC" without being trimmed.
    ''' </summary>
    Public Function IdChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        If rProposedValue.Trim <> "" Then
            rProposedValue = rProposedValue.ToUpper()
            Dim tError As String = ItemType.ValidateObjectId(rProposedValue)
            If tError <> "" Then Return tError
        End If
        mItemType.SetObjectID(rProposedValue)
        Return ""
    End Function

    ''' <summary>
    ''' Format is checked first, then uniqueness against the other cached types, with the type's own
    ''' id passed so that its current name does not count as a clash.
    ''' </summary>
    Public Function NameChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        Dim tError As String = CacheObject.ValidateName(rProposedValue)
        If tError <> "" Then
            Return tError
        End If

        ' Only after both checks pass is the name written and IdentityChanged raised, so listeners
        ' never see a rejected name.
        If Not ItemType.IsNameUnique(rProposedValue, mItemType.ObjectID, gzSession.Cache) Then
            Return "Name is already in use"
        End If

        mItemType.Name = rProposedValue
        RaiseEvent IdentityChanged()
        Return ""

    End Function

    Public Function DescriptionChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        Dim tError As String = CacheObject.ValidateDescription(rProposedValue)
        If tError <> "" Then
            Return tError
        End If

        mItemType.Description = rProposedValue
        Return ""

    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first failure is returned; the lookup runs before
    ''' the empty test, but its result is only used once the name is known to be non-empty.
    ''' </summary>
    Public Function ContainerChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        Dim tNewContainer As ItemType = gzSession.Cache.CITypes.BuiltItemTypes.FindByName(rProposedValue)
        If rProposedValue = "" Then
            Return "Item Type must inherit from a Container Item Type"
        ElseIf tNewContainer Is Nothing Then
            Return "'" & rProposedValue & "' is not the name of an existing Item Type"
        ElseIf tNewContainer.ObjectID = "TYP:$ROOT" _
            AndAlso mItemType.ObjectID <> "TYP:$VER" _
            AndAlso mItemType.ObjectID <> "TYP:$NONVER" Then
            Return "Cannot inherit from Root Item Type"
        ElseIf gzSession.Cache.CITypes.GetDescendents(mItemType.ObjectID).ToKeylist().Contains(tNewContainer.ObjectID) Then
            Return "Cannot inherit from '" & rProposedValue & "' (cannot inherit from self or Child Item Types)"
        ElseIf gzSession.Cache.CITypes(tNewContainer.ObjectID).Category <> ItemType.CategoryType.Container Then
            Return "Cannot inherit from '" & rProposedValue & "' (can only inherit from a 'Container' Item Type)"
        ElseIf tNewContainer.IsVersionable <> mItemType.IsVersionable _
            AndAlso tNewContainer.ObjectID <> "TYP:$ROOT" _
            AndAlso mItemType.ObjectID <> "TYP:$VER" Then
            If mItemType.IsVersionable Then
                Return "'" & rProposedValue & "' is non-versionable and cannot be inherited from (this Item Type can only inherit versionable Item Types)"
            Else
                Return "'" & rProposedValue & "' is versionable and cannot be inherited from (this Item Type can only inherit non-versionable Item Types)"
            End If
        End If

        mContainerItemType = tNewContainer
        mItemType.ContainerTypeObjId = tNewContainer.ObjectID

        ' Re-parenting the field collections pulls in the new container's inherited fields; the
        ' version collection is only touched for versionable types.
        ItemFieldsAndFormItems.SetParents(mItemType.ContainerTypeObjId, mItemType.SupplementalTypesObjIds)
        If mItemType.IsVersionable Then VersionFieldsAndFormItems.SetParents(mItemType.ContainerTypeObjId, mItemType.SupplementalTypesObjIds)

        Return ""

    End Function

    ''' <summary>
    ''' Each listed name is trimmed, resolved and required to be of the Supplemental category, and
    ''' the first failure ends the whole edit.
    ''' </summary>
    Public Function SupplementalsChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        Dim tList As New Strings(rProposedValue)
        Dim tAncestors As New KeyList
        Dim tSupplementals As New KeyList

        For Each tTypeName As String In tList
            tTypeName = tTypeName.Trim
            Dim tSupplemental As ItemType = gzSession.Cache.CITypes.BuiltItemTypes.FindByName(tTypeName)
            If tSupplemental Is Nothing Then
                Return "'" & tTypeName & "' is not the name of an existing Item Type "
            ElseIf tSupplemental.Category <> ItemType.CategoryType.Supplemental Then
                Return "'" & tTypeName & "' is not a Supplemental Item Type and cannot be inherited"
            End If

            ' Every ancestor of each chosen type is collected, and a second type sharing any
            ' ancestor is rejected. Example: if A and B both descend from X, listing "A" then "B"
            ' fails on B; listing one type twice also fails whenever its ancestor list is
            ' non-empty.
            For Each tAncID As String In gzSession.Cache.CITypes.GetAncestors(tSupplemental.ObjectID)
                If tAncestors.Contains(tAncID) Then
                    Return "'" & tTypeName & "' has an ancestor '" & gzSession.Cache.CITypes(tAncID).Name & "' which already been specified or is an ancestor of an Item Type that has already been specified"
                End If
                tAncestors.Add(tAncID)
            Next
            tSupplementals.Add(tSupplemental.ObjectID)

        Next

        ' The whole list replaces the previous one, and both collections are re-parented with the
        ' current container, as in ContainerChanged.
        mItemType.SupplementalTypesObjIds = tSupplementals
        ItemFieldsAndFormItems.SetParents(mItemType.ContainerTypeObjId, mItemType.SupplementalTypesObjIds)
        If mItemType.IsVersionable Then VersionFieldsAndFormItems.SetParents(mItemType.ContainerTypeObjId, mItemType.SupplementalTypesObjIds)
        Return ""

    End Function

    Public Function LifecycleChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        ' AndAlso binds tighter than OrElse here, so the own lifecycle is cleared for "#I", for an
        ' empty value on a type that is not creatable, or for an empty value on a creatable type
        ' whose container has a lifecycle; any other empty value goes on to the name lookup.
        If rProposedValue = "#I" OrElse rProposedValue = "" AndAlso Not mItemType.IsCreatable OrElse rProposedValue = "" AndAlso mItemType.IsCreatable AndAlso mContainerItemType.LifeCycleObjectId <> "" Then
            mItemType.LifeCycleObjectId = ""
            Return ""
        End If

        ' A name is matched against cached lifecycles and its object id is stored, not the name.
        Dim tLifeCycle As LifeCycle = gzSession.Cache.LifeCycles.FindByName(rProposedValue)
        If tLifeCycle Is Nothing Then
            Return "No Lifecycle with the name '" & rProposedValue & "' exists"
        End If

        mItemType.LifeCycleObjectId = tLifeCycle.ObjectID

        Return ""

    End Function

    ''' <summary>
    ''' The chosen enum value is stored with no validation.
    ''' </summary>
    Public Function UniquenessChanged(ByVal rProp As Prop, ByVal rProposedValue As ItemType.UniquenessLevel) As String

        mItemType.Uniqueness = rProposedValue

        Return ""

    End Function

    Public Function AutoGenPrefixChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String

        ' "#I" clears the own prefix; any other text, an empty one included, goes through
        ' ValidateAutoGenPrefix before it is stored.
        If rProposedValue = "#I" Then
            mItemType.AutoGeneratedIDPrefix = ""
        Else
            Dim tError As String = ItemType.ValidateAutoGenPrefix(rProposedValue)
            If tError <> "" Then
                Return tError
            End If
            mItemType.AutoGeneratedIDPrefix = rProposedValue
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Uses item plus version fields, like the constructor's resolver, so a rule may refer to
    ''' version fields when the type has them.
    ''' </summary>
    Private Function ThresholdsChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim tFieldDefs As FieldDefCollection = Nothing
        If VersionFieldsAndFormItems IsNot Nothing Then
            tFieldDefs = New FieldDefCollection(ItemFieldsAndFormItems.GetCombinedFieldDefs(), VersionFieldsAndFormItems.GetCombinedFieldDefs())
        Else
            tFieldDefs = ItemFieldsAndFormItems.GetCombinedFieldDefs()
        End If

        ' "#I" becomes empty here, so choosing inheritance stores an empty threshold set rather
        ' than skipping the assignment.
        If rProposedValue = "#I" Then
            rProposedValue = ""
        End If

        Dim tSystemFormat As String = ""

        Try
            ' Field names in the text are rewritten to system references; an unknown reference
            ' raises InvalidReferenceException, and its message goes back as the error.
            tSystemFormat = ReferenceResolver.ConvertToSystemReadable(rProposedValue, tFieldDefs, "", False, Nothing, gzSession.Cache)
        Catch ex As ReferenceResolver.InvalidReferenceException

            Return ex.Message
        End Try

        Dim tThresholds As New ItemThresholds

        ' Each line of the converted text becomes one rule, and the rules are checked with an
        ' expression evaluator built from the working calendar and current user and disposed by
        ' Using.
        If tSystemFormat <> "" Then
            tThresholds.Add(Split(tSystemFormat, vbNewLine))

            Using tEE As New ExpressionEvaluator(gzSession.CimeraDb.WorkingCalendar, gzSession.User, Nothing)
                Dim tError As String = tThresholds.ValidateThresholds(tEE, tFieldDefs)
                If tError <> "" Then
                    Return tError
                End If
            End Using
        End If

        ' Reached with an empty set when the input was empty or "#I", which clears the type's own
        ' rules.
        mItemType.Thresholds = tThresholds

        Return ""
    End Function

    Public Function ObjectSpecChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        If rProposedValue = "#I" Then
            mItemType.CIObjectSpecFormat = ""
            Return ""
        End If

        Dim tSystemFormat As String = ""

        Try
            ' The text is converted first so that a bad field reference is reported before the
            ' spec itself is checked.
            tSystemFormat = ReferenceResolver.ConvertToSystemReadable(rProposedValue, ItemFieldsAndFormItems.GetCombinedFieldDefs(), "", False, Nothing, gzSession.Cache)
        Catch ex As ReferenceResolver.InvalidReferenceException
            Return ex.Message
        End Try

        ' The spec check runs on the user-readable text, but the converted system form is what is
        ' stored.
        Dim tError As String = ItemType.ValidateItemObjectSpec(rProposedValue, ItemFieldsAndFormItems.GetCombinedFieldDefs())
        If tError <> "" Then
            Return tError
        End If

        mItemType.CIObjectSpecFormat = tSystemFormat

        Return ""
    End Function

    Public Function VersionObjectSpecChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        If rProposedValue = "#I" Then
            mItemType.CIVObjectSpecFormat = ""
            Return ""
        End If
        Dim tSystemFormat As String = ""

        Try
            ' The same as ObjectSpecChanged, but against the version field definitions and the
            ' version spec check.
            tSystemFormat = ReferenceResolver.ConvertToSystemReadable(rProposedValue, VersionFieldsAndFormItems.GetCombinedFieldDefs(), "", False, Nothing, gzSession.Cache)
        Catch ex As ReferenceResolver.InvalidReferenceException
            Return ex.Message
        End Try

        Dim tError As String = ItemType.ValidateVersionObjectSpec(rProposedValue, VersionFieldsAndFormItems.GetCombinedFieldDefs())
        If tError <> "" Then
            Return tError
        End If

        mItemType.CIVObjectSpecFormat = tSystemFormat
        Return ""
    End Function

    Public Function IsFileChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mItemType.IsFile = rProposedValue
        Return ""
    End Function

    Public Function IsChangeAgentChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mItemType.IsChangeAgent = rProposedValue
        Return ""
    End Function

    Public Function ListingAllowedChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String

        mItemType.IsListAllowed = rProposedValue

        Return ""

    End Function

    ''' <summary>
    ''' Both sort handlers share SortChanged, and the flag picks the version or item fields and
    ''' setting.
    ''' </summary>
    Public Function ItemSortChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Return SortChanged(rProp, rProposedValue, False)
    End Function

    Public Function VersionSortChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Return SortChanged(rProp, rProposedValue, True)
    End Function

    Private Function SortChanged(ByVal rProp As Prop, ByVal rProposedValue As String, ByVal rIsVersion As Boolean) As String

        ' An empty value or "#I" clears the own sort setting, so the container's or the built-in
        ' order applies.
        If rProposedValue = "#I" OrElse rProposedValue = "" Then
            If rIsVersion Then
                mItemType.CIVSortFields = ""
            Else
                mItemType.CISortFields = ""
            End If
            Return ""
        End If

        Dim tFormat As String = ""
        ' The split is capped at two parts, so "Name, Desc" gives "Name" and " Desc", while "Name,
        ' D, X" leaves " D, X" as the order and is rejected.
        Dim tTokens As String() = rProposedValue.Split(New Char() {","c}, 2)
        Dim tFields As FieldDefCollection
        If rIsVersion Then
            tFields = VersionFieldsAndFormItems.GetCombinedFieldDefs()
        Else
            tFields = ItemFieldsAndFormItems.GetCombinedFieldDefs()
        End If
        ' The field name is trimmed before it is looked up.
        Dim tFieldName As String = tTokens(0).Trim
        Dim tFieldDef As FieldDef = tFields.FindByName(tFieldName)

        If tFieldDef Is Nothing Then Return String.Format("Field '{0}' not found", tFieldName.Trim)

        ' The stored form uses the field id, not its name. Example: "Name, desc" becomes the id of
        ' the Name field followed by ",D".
        tFormat = tFieldDef.ID

        If tTokens.Length > 1 Then
            Dim tOrdering As String = tTokens(1).Trim.ToUpper
            ' Order words are matched after trimming and upper-casing, so "asc", "A" and
            ' "Ascending" all give ",A".
            Select Case tOrdering
                Case "A", "ASC", "ASCENDING"
                    tFormat &= ",A"
                Case "D", "DESC", "DESCENDING"
                    tFormat &= ",D"
                Case Else
                    Return String.Format("Invalid sort order '{0}'", tTokens(1).Trim)
            End Select
        Else
            ' With no order given, ascending is written explicitly, so a stored setting always
            ' carries an order letter.
            tFormat &= ",A"
        End If

        Dim tError As String
        ' The complete id-and-letter string is validated before either sort setting is written.
        If rIsVersion Then
            tError = ItemType.ValidateVersionSortFields(tFormat, tFields)
        Else
            tError = ItemType.ValidateItemSortFields(tFormat, tFields)
        End If

        If tError <> "" Then Return tError

        If rIsVersion Then
            mItemType.CIVSortFields = tFormat
        Else
            mItemType.CISortFields = tFormat
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Reverses SortChanged for display: the first token is a field id, looked up and replaced by
    ''' its name.
    ''' </summary>
    Private Function ConvertSortFieldsToUserReadable(ByVal rSortFields As String, ByVal rFields As FieldDefCollection) As String
        Dim tTokens As String() = rSortFields.Split(New Char() {","c}, 2)

        Dim tFieldName As String = ""

        If rFields.Exists(tTokens(0)) Then
            tFieldName = rFields.Item(tTokens(0)).Name
        Else
            ' An id missing from the definitions is shown with a "*NOT FOUND*" suffix, not treated
            ' as an error, so the page still opens.
            tFieldName = String.Format("{0} *NOT FOUND*", tTokens(0))
        End If

        ' With no order token only the field name is returned; "A" gives ", Ascending", "D" gives
        ' ", Descending", and any other letter falls back to ", Ascending".
        If tTokens.Length > 1 Then
            Select Case tTokens(1).Trim.ToUpper()
                Case "A" : tFieldName &= ", Ascending"
                Case "D" : tFieldName &= ", Descending"
                Case Else : tFieldName &= ", Ascending"
            End Select
        End If

        Return tFieldName

    End Function

End Class
