Imports System.Text.RegularExpressions

''' <summary>
''' Turns the references in expressions, object spec formats and custom actions between the form
''' users type ([CIName], ^[CIStatus]^) and the form stored ([FLD:A$CINAME]), and fills them with
''' values. A reference is the innermost text in square brackets; date symbolics ([NOW+5WD]),
''' attributes and user symbolics ([$MODE$], [$$MYUSERID$$]) are left as they are. The fields
''' are those given; the cache the callers hand over is not needed for them.
''' </summary>
Public Class ReferenceResolver

    Public Class InvalidReferenceException
        Inherits Exception

        Public Sub New(ByVal rstrMessage As String)
            MyBase.New(rstrMessage)
        End Sub
    End Class

    Private Shared ReadOnly mzReference As New Regex("\[([^\[\]]+)\]")

    Private ReadOnly mzFieldDefs As FieldDefCollection
    Private ReadOnly mstrSelfFieldID As String
    Private ReadOnly mzAllowedReferences As KeyList
    Private ReadOnly mzCalendar As WorkingCalendar
    Private ReadOnly mzUser As User
    Private ReadOnly mzFields As FieldDataCollection
    Private ReadOnly mblnRejectSelfReference As Boolean
    Private ReadOnly mzAttributes As StringCollection

    Public Sub New(ByVal rzFieldDefs As FieldDefCollection, ByVal rzCache As CacheBase, Optional ByVal rstrSelfFieldID As String = "", Optional ByVal rzAllowedReferences As KeyList = Nothing,
                   Optional ByVal rzCalendar As WorkingCalendar = Nothing, Optional ByVal rzUser As User = Nothing, Optional ByVal rzFields As FieldDataCollection = Nothing,
                   Optional ByVal rblnRejectSelfReference As Boolean = False, Optional ByVal rzAttributes As StringCollection = Nothing)
        mzFieldDefs = If(rzFieldDefs, New FieldDefCollection)
        mstrSelfFieldID = If(rstrSelfFieldID, "")
        mzAllowedReferences = If(rzAllowedReferences, New KeyList)
        mzCalendar = rzCalendar
        mzUser = rzUser
        mzFields = rzFields
        mblnRejectSelfReference = rblnRejectSelfReference
        mzAttributes = rzAttributes
    End Sub

    ''' <summary>
    ''' Field IDs shown as field names: [FLD:A$CINAME] becomes [CIName]. Unknown IDs stay.
    ''' </summary>
    Public Function ConvertToUserReadable(ByVal rstrSystemReadable As String) As String
        If String.IsNullOrEmpty(rstrSystemReadable) Then Return If(rstrSystemReadable, "")
        Return mzReference.Replace(rstrSystemReadable, Function(lzMatch As Match)
                                                             Dim lzField As FieldDef = mzFieldDefs(lzMatch.Groups(1).Value.Trim)
                                                             Return If(lzField Is Nothing, lzMatch.Value, "[" & lzField.Name & "]")
                                                         End Function)
    End Function

    ''' <summary>
    ''' Field names (or IDs) as field IDs: [CIName] becomes [FLD:A$CINAME]. A reference that is
    ''' no field, symbolic or attribute, nor one of rzAllowedReferences (given with its brackets),
    ''' throws InvalidReferenceException, as does a reference to rstrSelfFieldID when
    ''' rblnRejectSelfReference is set.
    ''' </summary>
    Public Shared Function ConvertToSystemReadable(ByVal rstrUserReadable As String, ByVal rzFieldDefs As FieldDefCollection, ByVal rstrSelfFieldID As String,
                                                   ByVal rblnRejectSelfReference As Boolean, ByVal rzAllowedReferences As KeyList, ByVal rzCache As CacheBase) As String
        Return New ReferenceResolver(rzFieldDefs, rzCache, rstrSelfFieldID, rzAllowedReferences, rblnRejectSelfReference:=rblnRejectSelfReference).ConvertToSystemReadable(rstrUserReadable)
    End Function

    Private Function ConvertToSystemReadable(ByVal rstrUserReadable As String) As String
        If String.IsNullOrEmpty(rstrUserReadable) Then Return If(rstrUserReadable, "")
        Return mzReference.Replace(rstrUserReadable, Function(lzMatch As Match)
                                                         Dim lstrReference As String = lzMatch.Groups(1).Value.Trim
                                                         Dim lzField As FieldDef = FindField(lstrReference)
                                                         If lzField IsNot Nothing Then
                                                             If mblnRejectSelfReference AndAlso String.Equals(lzField.ID, mstrSelfFieldID, StringComparison.OrdinalIgnoreCase) Then
                                                                 Throw New InvalidReferenceException("[" & lstrReference & "] refers to the field itself")
                                                             End If
                                                             Return "[" & lzField.ID & "]"
                                                         End If
                                                         If IsSymbolic(lstrReference) OrElse mzAllowedReferences.Exists("[" & lstrReference & "]") Then Return "[" & lstrReference & "]"
                                                         Throw New InvalidReferenceException("Unknown reference [" & lstrReference & "]")
                                                     End Function)
    End Function

    Private Function FindField(ByVal rstrReference As String) As FieldDef
        Dim lzField As FieldDef = mzFieldDefs(rstrReference)
        If lzField IsNot Nothing Then Return lzField
        For Each lzCandidate As FieldDef In mzFieldDefs
            If String.Equals(lzCandidate.Name, rstrReference, StringComparison.OrdinalIgnoreCase) Then Return lzCandidate
        Next
        Return Nothing
    End Function

    Private Shared Function IsSymbolic(ByVal rstrReference As String) As Boolean
        Return CQLDates.IsSymbolic(rstrReference) OrElse (rstrReference.Length > 1 AndAlso rstrReference.StartsWith("$") AndAlso rstrReference.EndsWith("$"))
    End Function

    ''' <summary>
    ''' The text with each reference replaced by its value for the item: a field's raw value, a
    ''' date, an attribute or the user's ID or name, as a custom action is run with it. References
    ''' to nothing known stay as they are.
    ''' </summary>
    Public Shared Function ResolveRawValues(ByVal rstrText As String, ByVal rzFieldDefs As FieldDefCollection, ByVal rstrSelfFieldID As String, ByVal rblnRejectSelfReference As Boolean,
                                            ByVal rzCalendar As WorkingCalendar, ByVal rzUser As User, ByVal rzFields As FieldDataCollection) As String
        Return New ReferenceResolver(rzFieldDefs, Nothing, rstrSelfFieldID, Nothing, rzCalendar, rzUser, rzFields, rblnRejectSelfReference).ResolveRawValues(rstrText)
    End Function

    Private Function ResolveRawValues(ByVal rstrText As String) As String
        If String.IsNullOrEmpty(rstrText) Then Return If(rstrText, "")
        Using lzEvaluator As New ExpressionEvaluator(mzCalendar, mzUser, mzAttributes)
            Return mzReference.Replace(rstrText, Function(lzMatch As Match)
                                                     Dim lstrReference As String = lzMatch.Groups(1).Value.Trim
                                                     Dim lzField As FieldDef = FindField(lstrReference)
                                                     If lzField IsNot Nothing Then
                                                         If mblnRejectSelfReference AndAlso String.Equals(lzField.ID, mstrSelfFieldID, StringComparison.OrdinalIgnoreCase) Then
                                                             Throw New InvalidReferenceException("[" & lstrReference & "] refers to the field itself")
                                                         End If
                                                         Return If(mzFields Is Nothing, "", mzFields.GetValue(lzField.ID))
                                                     End If
                                                     If Not IsSymbolic(lstrReference) Then Return lzMatch.Value
                                                     Return lzEvaluator.Evaluate("[" & lstrReference & "]", mzFields)
                                                 End Function)
        End Using
    End Function

End Class
