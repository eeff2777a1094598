''' <summary>
''' Class which represent the server request for User create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateUser
    Inherits ServerRequest_CreateSecurityCacheObject

#Region " Declarations "

    Public NewUserPrivs As Common.MemberPrivileges
    ''' <summary>
    ''' The password is held only in encrypted form. The plain text is recovered through the
    ''' Password property with a session key.
    ''' </summary>
    Private mstrEncryptedPassword As String
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzNewUser As Common.User, _
                   ByVal rzNewUserPrivs As Common.MemberPrivileges, _
                   ByVal rstrPassword As String, _
                   ByVal rstrSessionKey As String) '2.4.1

        MyBase.New(rzNewUser)

        Me.NewUserPrivs = rzNewUserPrivs
        ' Encrypts with the session key at construction, so the plain password is neither kept on
        ' the request nor written during serialization.
        Me.mstrEncryptedPassword = Common.SecurityServices.Encrypt(rstrPassword, rstrSessionKey)

    End Sub
#End Region

#Region " Accessors "

    ''' <summary>
    ''' Default indexed property. Indexing the request with a session key, as in request(key),
    ''' decrypts the stored password with that key.
    ''' </summary>
    Default ReadOnly Property [Password](ByVal rstrSessionKey As String) As String '2.4.1
        Get
            Return Common.SecurityServices.Decrypt(mstrEncryptedPassword, rstrSessionKey)

        End Get
    End Property
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)

        Me.NewUserPrivs = New Common.MemberPrivileges(rzSO.GetSO(0))
        ' Slot 1 holds the encrypted text exactly as it was written. It is restored without
        ' decryption, so reading the password still needs the session key.
        Me.mstrEncryptedPassword = rzSO.GetString(1)

    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, MyBase.SerializeObject, _
                    New Object() {Me.NewUserPrivs, Me.mstrEncryptedPassword})
    End Function

#End Region

End Class
