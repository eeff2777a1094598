''' <summary>
''' The rules on one field of an item type: default, read-only and mandatory conditions, calculation,
''' validation and conditional values. In an override record (a child type changing an inherited
''' field) "#I" stands for "inherit this setting from the parent".
''' </summary>
<Serializable()>
Public Class FieldRule
    Implements ICimeraSerializable

    Public Const INHERIT As String = "#I"

#Region " Declarations "
    Private mstrFieldID As String
    Private mstrDefaultValue As String
    Private mstrReadOnlyExpressionString As String
    Private mstrMandatoryExpressionString As String
    Private mstrCalculationFormula As String
    Private mstrSimpleValidation As String
    Private mstrSimpleValidationMessageString As String
    Private mstrCrossFieldValidation As String
    Private mstrCrossFieldValidationMessageString As String
    Private mstrConditionalValues As String
    Private mstrThresholds As String
    Private mstrComments As String
#End Region

#Region " Constructors "
    Public Sub New(ByVal rstrFieldID As String, ByVal rstrDefaultValue As String, ByVal rstrReadOnlyExpression As String,
                   ByVal rstrMandatoryExpression As String, ByVal rstrCalculationFormula As String,
                   ByVal rstrSimpleValidation As String, ByVal rstrSimpleValidationMessage As String,
                   ByVal rstrCrossFieldValidation As String, ByVal rstrCrossFieldValidationMessage As String,
                   ByVal rstrConditionalValues As String, ByVal rstrThresholds As String, ByVal rstrComments As String)
        mstrFieldID = If(rstrFieldID, "")
        mstrDefaultValue = If(rstrDefaultValue, "")
        mstrReadOnlyExpressionString = If(rstrReadOnlyExpression, "")
        mstrMandatoryExpressionString = If(rstrMandatoryExpression, "")
        mstrCalculationFormula = If(rstrCalculationFormula, "")
        mstrSimpleValidation = If(rstrSimpleValidation, "")
        mstrSimpleValidationMessageString = If(rstrSimpleValidationMessage, "")
        mstrCrossFieldValidation = If(rstrCrossFieldValidation, "")
        mstrCrossFieldValidationMessageString = If(rstrCrossFieldValidationMessage, "")
        mstrConditionalValues = If(rstrConditionalValues, "")
        mstrThresholds = If(rstrThresholds, "")
        mstrComments = If(rstrComments, "")
    End Sub

    ''' <summary>
    ''' The rule a child sees: each setting of the child override, or the parent's where the child
    ''' holds "#I".
    ''' </summary>
    Public Sub New(ByVal rzParent As FieldRule, ByVal rzChild As FieldRule)
        Me.New(rzParent.FieldID, Pick(rzParent.mstrDefaultValue, rzChild.mstrDefaultValue),
               Pick(rzParent.mstrReadOnlyExpressionString, rzChild.mstrReadOnlyExpressionString),
               Pick(rzParent.mstrMandatoryExpressionString, rzChild.mstrMandatoryExpressionString),
               Pick(rzParent.mstrCalculationFormula, rzChild.mstrCalculationFormula),
               Pick(rzParent.mstrSimpleValidation, rzChild.mstrSimpleValidation),
               Pick(rzParent.mstrSimpleValidationMessageString, rzChild.mstrSimpleValidationMessageString),
               Pick(rzParent.mstrCrossFieldValidation, rzChild.mstrCrossFieldValidation),
               Pick(rzParent.mstrCrossFieldValidationMessageString, rzChild.mstrCrossFieldValidationMessageString),
               Pick(rzParent.mstrConditionalValues, rzChild.mstrConditionalValues),
               Pick(rzParent.mstrThresholds, rzChild.mstrThresholds),
               Pick(rzParent.mstrComments, rzChild.mstrComments))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3), rzSO.GetString(4),
               rzSO.GetString(5), rzSO.GetString(6), rzSO.GetString(7), rzSO.GetString(8), rzSO.GetString(9),
               rzSO.GetString(10), rzSO.GetString(11))
    End Sub

    Private Shared Function Pick(ByVal rstrParent As String, ByVal rstrChild As String) As String
        Return If(rstrChild = INHERIT, rstrParent, rstrChild)
    End Function

    ''' <summary>A rule with nothing set, for a field defined locally.</summary>
    Public Shared Function NewSkeleton(ByVal rstrFieldID As String) As FieldRule
        Return New FieldRule(rstrFieldID, "", "", "", "", "", "", "", "", "", "", "")
    End Function

    ''' <summary>An override that inherits every setting (comments are local only).</summary>
    Public Shared Function NewOverrideSkeleton(ByVal rstrFieldID As String) As FieldRule
        Return New FieldRule(rstrFieldID, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, INHERIT, "")
    End Function
#End Region

#Region " Accessors "
    Public Property FieldID() As String
        Get
            Return mstrFieldID
        End Get
        Set(ByVal value As String)
            mstrFieldID = value
        End Set
    End Property

    Public Property DefaultValue() As String
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal value As String)
            mstrDefaultValue = value
        End Set
    End Property

    Public Property ReadOnlyExpressionString() As String
        Get
            Return mstrReadOnlyExpressionString
        End Get
        Set(ByVal value As String)
            mstrReadOnlyExpressionString = value
        End Set
    End Property

    Public Property MandatoryExpressionString() As String
        Get
            Return mstrMandatoryExpressionString
        End Get
        Set(ByVal value As String)
            mstrMandatoryExpressionString = value
        End Set
    End Property

    Public Property CalculationFormula() As String
        Get
            Return mstrCalculationFormula
        End Get
        Set(ByVal value As String)
            mstrCalculationFormula = value
        End Set
    End Property

    Public Property SimpleValidation() As String
        Get
            Return mstrSimpleValidation
        End Get
        Set(ByVal value As String)
            mstrSimpleValidation = value
        End Set
    End Property

    Public Property SimpleValidationMessageString() As String
        Get
            Return mstrSimpleValidationMessageString
        End Get
        Set(ByVal value As String)
            mstrSimpleValidationMessageString = value
        End Set
    End Property

    Public Property CrossFieldValidation() As String
        Get
            Return mstrCrossFieldValidation
        End Get
        Set(ByVal value As String)
            mstrCrossFieldValidation = value
        End Set
    End Property

    Public Property CrossFieldValidationMessageString() As String
        Get
            Return mstrCrossFieldValidationMessageString
        End Get
        Set(ByVal value As String)
            mstrCrossFieldValidationMessageString = value
        End Set
    End Property

    Public Property ConditionalValues() As String
        Get
            Return mstrConditionalValues
        End Get
        Set(ByVal value As String)
            mstrConditionalValues = value
        End Set
    End Property

    Public Property Thresholds() As String
        Get
            Return mstrThresholds
        End Get
        Set(ByVal value As String)
            mstrThresholds = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return mstrComments
        End Get
        Set(ByVal value As String)
            mstrComments = value
        End Set
    End Property
#End Region

    ''' <summary>Only text and numeric fields can hold a calculated value.</summary>
    Public Shared Function IsCalculatableField(ByVal reType As FieldDef.FieldType) As Boolean
        Select Case reType
            Case FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.Numeric,
                 FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                Return True
        End Select
        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As FieldRule = TryCast(obj, FieldRule)
        Return lzOther IsNot Nothing AndAlso lzOther.SerializeObject.ToString = Me.SerializeObject.ToString
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return mstrFieldID.GetHashCode
    End Function

    Public Function Clone() As FieldRule
        Return New FieldRule(Me.SerializeObject)
    End Function

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrFieldID, mstrDefaultValue, mstrReadOnlyExpressionString,
                                    mstrMandatoryExpressionString, mstrCalculationFormula, mstrSimpleValidation,
                                    mstrSimpleValidationMessageString, mstrCrossFieldValidation,
                                    mstrCrossFieldValidationMessageString, mstrConditionalValues, mstrThresholds, mstrComments)
    End Function

End Class

<Serializable()>
Public Class FieldRuleCollection
    Inherits ModelCollection(Of FieldRule)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As FieldRule) As String
        Return rzItem.FieldID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As FieldRule
        Return New FieldRule(rzSO)
    End Function

    Public Function Clone() As FieldRuleCollection
        Dim lzClone As New FieldRuleCollection
        For Each lzRule As FieldRule In mzList
            lzClone.Add(lzRule.Clone)
        Next
        Return lzClone
    End Function

End Class
