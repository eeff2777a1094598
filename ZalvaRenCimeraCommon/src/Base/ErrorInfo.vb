Imports System.Runtime.Serialization

''' <summary>
''' The errors gathered while doing one job. RC is the highest return code of all errors added,
''' so a later, milder error never hides an earlier, worse one.
''' </summary>
<Serializable()>
Public Class ErrorInfo
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' A result above this is an error the caller must stop on; at or below it the errors are
    ''' only shown.
    ''' </summary>
    Public Const ERR_DIALOG As Integer = RC_WARNING
    ''' <summary>
    ''' A result above this has errors to show.
    ''' </summary>
    Public Const ERR_LIVELEVEL_NONE As Integer = RC_OK

    Private mzErrors As New CimeraErrorCollection
    Private mintRC As Integer = RC_OK

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For i As Integer = 0 To rzSO.Count - 1
            AddError(New CimeraError(rzSO.GetSO(i)))
        Next
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Adds the error and returns the highest return code so far.
    ''' </summary>
    Public Function AddError(ByVal rzError As CimeraError) As Integer
        mzErrors.Add(rzError)
        If rzError.RC > mintRC Then mintRC = rzError.RC
        Return mintRC
    End Function

    ''' <summary>
    ''' Adds every error of another ErrorInfo and returns the highest return code so far.
    ''' </summary>
    Public Function AddError(ByVal rzErrorInfo As ErrorInfo) As Integer
        For Each lzError As CimeraError In rzErrorInfo.Errors
            AddError(lzError)
        Next
        Return mintRC
    End Function

    Public ReadOnly Property RC() As Integer
        Get
            Return mintRC
        End Get
    End Property

    Public ReadOnly Property Errors() As CimeraErrorCollection
        Get
            Return mzErrors
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim lzSB As New Text.StringBuilder
        For Each lzError As CimeraError In mzErrors
            lzSB.AppendLine(lzError.ToString)
        Next
        Return lzSB.ToString
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(ErrorInfo).Name, Nothing, mzErrors.ToArray)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
