' Carries a password change as one encrypted string: the constructor packs the user ID, old
' password and new password together and encrypts them with a session key, and GetDecryptedData
' reverses this with the same key. Serialization moves only that encrypted text.
Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

<Serializable()> _
Public Class ServerRequest_SetPassword
    Inherits ServerRequest

    Private mstrEncryptedData As String

    Public Sub New(ByVal rstrUserObjID As String, ByVal rstrOldPass As String, ByVal rstrNewPass As String, ByVal rstrSessionKey As String)
        Dim lzSD As SerializedData

        ' The element order is a contract with GetDecryptedData, which reads ID, old and new
        ' password back from positions 0, 1 and 2.
        lzSD = New SerializedData(New String() {rstrUserObjID, rstrOldPass, rstrNewPass})
        mstrEncryptedData = SecurityServices.Encrypt(lzSD.ToString, rstrSessionKey) 'Any additional Security Tokens must be encrypted for security reasons
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdate
    End Function

    ''' <summary>
    ''' Results come back through the ByRef arguments, and the key must match the one passed to the
    ''' constructor.
    ''' </summary>
    Public Sub GetDecryptedData(ByRef rstrUserObjID As String, ByRef rstrOldPass As String, ByRef rstrNewPass As String, ByVal rstrSessionKey As String)
        Dim lzSD As SerializedData
        lzSD = New SerializedData(SecurityServices.Decrypt(mstrEncryptedData, rstrSessionKey)) 'Any additional Security Tokens must be encrypted for security reasons
        rstrUserObjID = lzSD.Values(0)
        rstrOldPass = lzSD.Values(1)
        rstrNewPass = lzSD.Values(2)
    End Sub

#Region "'Serialisation boilerplate"
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Slot 0 is the only value SerializeObject writes.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        mstrEncryptedData = rzSO.GetString(0)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType().Name, Nothing, mstrEncryptedData)
    End Function
#End Region

End Class
