' Builds an editable property list for one field definition and writes accepted edits straight
' back into that definition. The constructor fills the inherited PropertyGroup with one row per
' setting, picking the rows from the field's type and clonability. Every editable row is locked
' when the mode is Display or the field is inherited. Each editable row is wired to a handler here
' that either stores the proposed value in the shared FieldDef and returns an empty string, or
' returns a non-empty validation message and leaves the field unchanged.
#Region " Imports "
Imports ZalvaRen.Cimera.Common
#End Region

Public Class PropertyManager_Field
    Inherits PropertyManager_FieldBearing

#Region " Member Variables "
    ''' <summary>
    ''' Set once in the constructor; every handler below writes accepted values into this same
    ''' instance.
    ''' </summary>
    Private mField As FieldDef
#End Region

#Region " Events "
    ''' <summary>
    ''' Raised only by NameChanged, after a valid name has been stored; no other handler raises it.
    ''' </summary>
    Public Event IdentityChanged()
#End Region

#Region " Constructor "
    Public Sub New(ByVal rField As FieldDef, ByVal rInfo As FieldsAndFormItems, ByVal rMode As DisplayMode)
        MyBase.New("Field Definition", rMode, rInfo)

        ' Whether the field's ID is among the inherited field definitions decides both the
        ' read-only flag passed to most rows and whether a "Defined on" row is added.
        Dim lInherited As Boolean = Me.FieldsAndFormItems.InheritedFieldDefs.Exists(rField.ID)

        mField = rField

        ' PropString (Name, Value As String, Default, ReadOnly As Boolean, HelpStringID As Integer, 
        '             ChangedValueProc: ChangedValueEventHandler, MaxLength As Integer, EditProperty As IEditProperty)
        Me.PropertyGroup.Properties.Add(New PropString("Name", mField.Name, "",
                Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_Name, New PropString.ChangedValueHandler(AddressOf NameChanged), 50, Nothing))
        ' The ID row is read-only in every mode and has no change handler.
        Me.PropertyGroup.Properties.Add(New PropString("Field ID", mField.ID, "", True, HelpTextElement.FLD_Id, Nothing, 0, Nothing))

        If lInherited Then
            Dim lDefinedOn As String = ""
            ' The owner is looked up by field ID in a different cache depending on the object
            ' type: CIObject uses item types, CIVersion uses item type versions, and any other
            ' type falls through to links. Only the owner's name is shown.
            Select Case rInfo.ObjectType
                Case ge_BasicObjectType.CIObject
                    lDefinedOn = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(mField.ID, Nothing).Name
                Case ge_BasicObjectType.CIVersion
                    lDefinedOn = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(mField.ID, Nothing).Name
                Case Else
                    lDefinedOn = CimeraGlobal.gzSession.Cache.Links.GetLinkUsingFieldDefId(mField.ID, Nothing).Name
            End Select
            Me.PropertyGroup.Properties.Add(New PropString("Defined on", lDefinedOn, "", True, HelpTextElement.FLD_DefinedOn, Nothing, 0, Nothing))
        End If

        Me.PropertyGroup.Properties.Add(New PropString("Description", mField.Description, "", Mode = DisplayMode.Display OrElse lInherited,
                HelpTextElement.FLD_Description, New PropString.ChangedValueHandler(AddressOf DescriptionChanged), 250, Nothing))

        Me.PropertyGroup.Properties.Add(New PropString("Field Type", mField.GetFieldTypeDescription, "", True,
                HelpTextElement.FLD_FieldType, Nothing, 0, Nothing))

        ' The text types english_text and free_text pass False in this argument of the audit row;
        ' every other type passes True.
        Dim lIsAuditedEditable As Boolean = True
        If rField.Type = FieldDef.FieldType.english_text OrElse rField.Type = FieldDef.FieldType.free_text Then
            lIsAuditedEditable = False
        End If
        Me.PropertyGroup.Properties.Add(New PropSelectionListBoolean("Audit changes", mField.IsAudited, lIsAuditedEditable,
                Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_IsAudited, New PropSelectionListBoolean.ChangedValueHandler(AddressOf AuditChanged)))

        ' Unlike the audit row, the aggregate row passes False in the same argument regardless of
        ' field type.
        Me.PropertyGroup.Properties.Add(New PropSelectionListBoolean("Aggregate field", mField.IsAggregate, False,
                Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_AggregateField, New PropSelectionListBoolean.ChangedValueHandler(AddressOf AggregateChanged)))

        Me.PropertyGroup.Properties.Add(New PropSelectionListBoolean("Store in Reporting DB", mField.StoreInReportingDb, True,
                Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_StoreInReportingDb, New PropSelectionListBoolean.ChangedValueHandler(AddressOf StoreInReportingDbChanged)))

        ' The copy-on-clone row only appears when FieldDef.IsClonable accepts this field's ID and
        ' type, so it may be missing from the group.
        If FieldDef.IsClonable(mField.ID, mField.Type) Then
            Me.PropertyGroup.Properties.Add(New PropSelectionListBoolean("Copy on clone", mField.CopyOnClone, True,
                    Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_CopyOnClone, New PropSelectionListBoolean.ChangedValueHandler(AddressOf CopyOnCloneChanged)))
        End If

        ' Numeric, date and time types get separate low and high rows. Enumerated types reuse
        ' RangeLow to hold their list values and are edited through RangeLowChanged, so list
        ' values pass through ValidateRangeLow with the enumerated type.
        Select Case rField.Type
            Case FieldDef.FieldType.decimal_integer, FieldDef.FieldType.time_period_object, FieldDef.FieldType.hexadecimal_integer,
                    FieldDef.FieldType.decimal_real, FieldDef.FieldType.scientific_real, FieldDef.FieldType.date, FieldDef.FieldType.time_24_hour
                Me.PropertyGroup.Properties.Add(New PropString("Range (Low)", mField.RangeLow, "",
                        Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_RangeLowAndHigh, New PropString.ChangedValueHandler(AddressOf RangeLowChanged), 0, Nothing))
                Me.PropertyGroup.Properties.Add(New PropString("Range (High)", mField.RangeHigh, "",
                        Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_RangeLowAndHigh, New PropString.ChangedValueHandler(AddressOf RangeHighChanged), 0, Nothing))
            Case FieldDef.FieldType.unordered_enumerated_value, FieldDef.FieldType.ordered_enumerated_value
                Me.PropertyGroup.Properties.Add(New PropString("List Values", mField.RangeLow, "",
                        Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_ListValues, New PropString.ChangedValueHandler(AddressOf RangeLowChanged), 0, Nothing))
        End Select

        ' This is a second, independent check on the type. For example, ordered_enumerated_value
        ' gets both "List Values" above and "Max Text Length" here, while
        ' unordered_enumerated_value gets only "List Values".
        Select Case rField.Type
            Case FieldDef.FieldType.alphanumeric, FieldDef.FieldType.english_text, FieldDef.FieldType.ordered_enumerated_value
                Me.PropertyGroup.Properties.Add(New PropInteger("Max Text Length", mField.TextLength, 0,
                        Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_MaxTextLength, New PropInteger.ChangedValueHandler(AddressOf TextLengthChanged)))
        End Select

        ' Comments are added last for every field type, passing 0 as the maximum length like the
        ' range rows.
        Me.PropertyGroup.Properties.Add(New PropString("Comments", mField.Comments, "",
                Mode = DisplayMode.Display OrElse lInherited, HelpTextElement.FLD_Comments, New PropString.ChangedValueHandler(AddressOf CommentsChanged), 0, Nothing))
    End Sub
#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' ValidateName returns an empty string for an acceptable name. Any other text is handed back
    ''' as the rejection message, and the stored name and listeners are left untouched.
    ''' </summary>
    Public Function NameChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lValidationStringName As String = FieldDef.ValidateName(rProposedValue)

        If lValidationStringName <> "" Then
            Return lValidationStringName
        Else
            mField.Name = rProposedValue
            RaiseEvent IdentityChanged()
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Same accept-or-reject pattern as NameChanged, but an accepted description raises no event.
    ''' </summary>
    Public Function DescriptionChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lValidationStringDescription As String = FieldDef.ValidateDescription(rProposedValue)

        If lValidationStringDescription <> "" Then
            Return lValidationStringDescription
        Else
            mField.Description = rProposedValue
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The Boolean handlers here and below never reject a value; they store it and always return an
    ''' empty string.
    ''' </summary>
    Public Function AuditChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mField.IsAudited = rProposedValue
        Return ""
    End Function

    Public Function AggregateChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mField.IsAggregate = rProposedValue
        Return ""
    End Function

    Public Function StoreInReportingDbChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mField.StoreInReportingDb = rProposedValue
        Return ""
    End Function

    Public Function CopyOnCloneChanged(ByVal rProp As Prop, ByVal rProposedValue As Boolean) As String
        mField.CopyOnClone = rProposedValue
        Return ""
    End Function

    ''' <summary>
    ''' Validation depends on the field's type, so the same text can be accepted for one type and
    ''' rejected for another. No comparison against RangeHigh is made here.
    ''' </summary>
    Public Function RangeLowChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lValidationString As String = FieldDef.ValidateRangeLow(rProposedValue, mField.Type)
        If lValidationString <> "" Then
            Return lValidationString
        Else
            mField.RangeLow = rProposedValue
            Return ""
        End If
    End Function

    ''' <summary>
    ''' This check is independent of RangeLow, so a high value is accepted without reference to the
    ''' current low value.
    ''' </summary>
    Public Function RangeHighChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lValidationString As String = FieldDef.ValidateRangeHigh(rProposedValue, mField.Type)
        If lValidationString <> "" Then
            Return lValidationString
        Else
            mField.RangeHigh = rProposedValue
            Return ""
        End If
    End Function

    ''' <summary>
    ''' ValidateTextLength gets only the proposed number, not the field type, so every type that
    ''' shows this row is checked the same way.
    ''' </summary>
    Public Function TextLengthChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lValidationString As String = FieldDef.ValidateTextLength(rProposedValue)
        If lValidationString <> "" Then
            Return lValidationString
        Else
            mField.TextLength = rProposedValue
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Comments are stored as given with no validation, and the method always returns an empty
    ''' string.
    ''' </summary>
    Public Function CommentsChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        mField.Comments = rProposedValue
        Return ""
    End Function
#End Region


End Class
