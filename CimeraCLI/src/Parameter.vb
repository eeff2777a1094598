''' <summary>
''' Holds one named, typed parameter and checks candidate strings against its type before storing
''' them. SetValue runs IsValueValid first, so the stored value only changes to a string that passed
''' the check, and it stays Nothing until one does. GetPromptText builds a hint that names the
''' expected type and, for strings with a ValidValues list, the allowed choices.
''' </summary>
Public Class Parameter

    Enum ParamType
        [String]
        [Boolean]
        [Integer]
    End Enum
    Private mstrName As String
    Private meType As ParamType
    ''' <summary>
    ''' Only consulted for String parameters; Boolean and Integer checks ignore it, even when one is
    ''' supplied.
    ''' </summary>
    Public ValidValues As ZalvaRen.Cimera.Common.KeyList  ' Optionally user defined list of valid values for parameters.
    Private mstrValue As String

    Public Sub New(ByVal rstrName As String, ByVal reType As ParamType)

        mstrName = rstrName
        meType = reType

    End Sub

    Public Sub New(ByVal rstrName As String, ByVal reType As ParamType, ByVal rzValidValues As ZalvaRen.Cimera.Common.KeyList)

        mstrName = rstrName
        meType = reType
        ValidValues = rzValidValues

    End Sub

    ''' <summary>
    ''' String values pass unless a ValidValues list exists and lacks them. Boolean and Integer
    ''' values pass whenever the VB conversion does not throw: "12" passes as Integer, but "abc"
    ''' fails.
    ''' </summary>
    Public Function IsValueValid(ByVal rstrValue As String) As Boolean
        Select Case meType
            Case ParamType.String
                If Not (ValidValues Is Nothing) Then
                    ' Have a list of pre-defined valid values - is the supplied value on the list?
                    If Not ValidValues.Exists(rstrValue) Then
                        Return False
                    End If
                End If
            Case ParamType.Boolean
                Try
                    ' The converted value is discarded; only whether the conversion throws decides
                    ' the result.
                    Dim b As Boolean = CType(rstrValue, Boolean)
                Catch ex As System.Exception

                    Return False
                End Try
            Case ParamType.Integer
                Try
                    Dim i As Integer = CType(rstrValue, Integer)
                Catch ex As System.Exception

                    Return False
                End Try
        End Select

        Return True

    End Function

    ''' <summary>
    ''' On invalid input this returns False and keeps any previously stored value unchanged.
    ''' </summary>
    Public Function SetValue(ByVal rstrValue As String) As Boolean

        If IsValueValid(rstrValue) Then

            mstrValue = rstrValue
            Return True

        Else
            Return False
        End If

    End Function

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Type() As ParamType
        Get
            Return meType
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return mstrValue
        End Get
    End Property

    Public ReadOnly Property GetPromptText() As String
        Get
            Select Case meType
                Case ParamType.String
                    If ValidValues Is Nothing Then
                        Return "String"
                    Else
                        ' Appends the valid values joined by commas, so the user sees every
                        ' accepted choice.
                        Return "String - choose from " & ValidValues.ToStringDelim(",")
                    End If
                Case ParamType.Boolean
                    Return "Boolean - choose from TRUE,FALSE"
                Case ParamType.Integer
                    Return "Integer"
            End Select

        End Get
    End Property

End Class
