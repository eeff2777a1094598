Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encryption of logon data and passwords. Encrypt and Decrypt take a key string (a session key
''' or the key GetKeyFromPassword derives); text encrypted under one key opens only under the
''' same key, any other key raises a CryptographicException.
''' </summary>
Public NotInheritable Class SecurityServices

    Private Const mcintSaltLength As Integer = 16
    Private Const mcintIVLength As Integer = 16
    Private Const mcintMacLength As Integer = 32
    Private Const mcintIterations As Integer = 1000

    ''' <summary>
    ''' A user name split into its Windows domain and user ID.
    ''' </summary>
    Public Structure DomainAndUser
        Public Domain As String
        Public UserId As String
    End Structure

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The key a password stands for: the same password always gives the same key, and the key
    ''' does not give the password back.
    ''' </summary>
    Public Shared Function GetKeyFromPassword(ByVal rstrPassword As String) As String
        Using lzSha As SHA256 = SHA256.Create
            Return Convert.ToBase64String(lzSha.ComputeHash(Encoding.UTF8.GetBytes(If(rstrPassword, ""))))
        End Using
    End Function

    ''' <summary>
    ''' Base64 of salt, IV, AES cipher text and an HMAC over all three. Each call uses a fresh
    ''' salt and IV, so the same text gives a different result every time.
    ''' </summary>
    Public Shared Function Encrypt(ByVal rstrPlainText As String, ByVal rstrKey As String) As String
        Dim lbytSalt(mcintSaltLength - 1) As Byte
        Dim lbytIV(mcintIVLength - 1) As Byte
        Using lzRng As RandomNumberGenerator = RandomNumberGenerator.Create
            lzRng.GetBytes(lbytSalt)
            lzRng.GetBytes(lbytIV)
        End Using
        Dim lbytEncKey() As Byte = Nothing, lbytMacKey() As Byte = Nothing
        DeriveKeys(rstrKey, lbytSalt, lbytEncKey, lbytMacKey)

        Dim lbytCipher() As Byte
        Using lzAes As Aes = Aes.Create
            Using lzEncryptor As ICryptoTransform = lzAes.CreateEncryptor(lbytEncKey, lbytIV)
                Dim lbytPlain() As Byte = Encoding.UTF8.GetBytes(If(rstrPlainText, ""))
                lbytCipher = lzEncryptor.TransformFinalBlock(lbytPlain, 0, lbytPlain.Length)
            End Using
        End Using

        Dim lbytBody(mcintSaltLength + mcintIVLength + lbytCipher.Length - 1) As Byte
        Buffer.BlockCopy(lbytSalt, 0, lbytBody, 0, mcintSaltLength)
        Buffer.BlockCopy(lbytIV, 0, lbytBody, mcintSaltLength, mcintIVLength)
        Buffer.BlockCopy(lbytCipher, 0, lbytBody, mcintSaltLength + mcintIVLength, lbytCipher.Length)
        Dim lbytMac() As Byte
        Using lzHmac As New HMACSHA256(lbytMacKey)
            lbytMac = lzHmac.ComputeHash(lbytBody)
        End Using

        Dim lbytAll(lbytBody.Length + mcintMacLength - 1) As Byte
        Buffer.BlockCopy(lbytBody, 0, lbytAll, 0, lbytBody.Length)
        Buffer.BlockCopy(lbytMac, 0, lbytAll, lbytBody.Length, mcintMacLength)
        Return Convert.ToBase64String(lbytAll)
    End Function

    ''' <summary>
    ''' Opens what Encrypt wrote. A wrong key or altered text raises a CryptographicException.
    ''' </summary>
    Public Shared Function Decrypt(ByVal rstrCipherText As String, ByVal rstrKey As String) As String
        Dim lbytAll() As Byte
        Try
            lbytAll = Convert.FromBase64String(If(rstrCipherText, ""))
        Catch ex As FormatException
            Throw New CryptographicException("Encrypted text is not valid", ex)
        End Try
        If lbytAll.Length < mcintSaltLength + mcintIVLength + mcintMacLength Then Throw New CryptographicException("Encrypted text is too short")

        Dim lintBodyLength As Integer = lbytAll.Length - mcintMacLength
        Dim lbytSalt(mcintSaltLength - 1) As Byte
        Buffer.BlockCopy(lbytAll, 0, lbytSalt, 0, mcintSaltLength)
        Dim lbytEncKey() As Byte = Nothing, lbytMacKey() As Byte = Nothing
        DeriveKeys(rstrKey, lbytSalt, lbytEncKey, lbytMacKey)

        Dim lbytMac() As Byte
        Using lzHmac As New HMACSHA256(lbytMacKey)
            lbytMac = lzHmac.ComputeHash(lbytAll, 0, lintBodyLength)
        End Using
        Dim lintDiff As Integer = 0
        For i As Integer = 0 To mcintMacLength - 1
            lintDiff = lintDiff Or (lbytMac(i) Xor lbytAll(lintBodyLength + i))
        Next
        If lintDiff <> 0 Then Throw New CryptographicException("Encrypted text does not match the key")

        Dim lbytIV(mcintIVLength - 1) As Byte
        Buffer.BlockCopy(lbytAll, mcintSaltLength, lbytIV, 0, mcintIVLength)
        Using lzAes As Aes = Aes.Create
            Using lzDecryptor As ICryptoTransform = lzAes.CreateDecryptor(lbytEncKey, lbytIV)
                Dim lintStart As Integer = mcintSaltLength + mcintIVLength
                Return Encoding.UTF8.GetString(lzDecryptor.TransformFinalBlock(lbytAll, lintStart, lintBodyLength - lintStart))
            End Using
        End Using
    End Function

    Private Shared Sub DeriveKeys(ByVal rstrKey As String, ByVal rbytSalt() As Byte, ByRef rbytEncKey() As Byte, ByRef rbytMacKey() As Byte)
        Using lzDerive As New Rfc2898DeriveBytes(Encoding.UTF8.GetBytes(If(rstrKey, "")), rbytSalt, mcintIterations)
            rbytEncKey = lzDerive.GetBytes(32)
            rbytMacKey = lzDerive.GetBytes(32)
        End Using
    End Sub

    ''' <summary>
    ''' Splits DOMAIN\user or user@domain; a name with neither has an empty domain.
    ''' </summary>
    Public Shared Function ExtractDomainAndUserFromDomainUser(ByVal rstrDomainUser As String) As DomainAndUser
        Dim lzResult As New DomainAndUser With {.Domain = "", .UserId = If(rstrDomainUser, "")}
        Dim lintSlash As Integer = lzResult.UserId.IndexOf("\"c)
        If lintSlash >= 0 Then
            lzResult.Domain = lzResult.UserId.Substring(0, lintSlash)
            lzResult.UserId = lzResult.UserId.Substring(lintSlash + 1)
        Else
            Dim lintAt As Integer = lzResult.UserId.LastIndexOf("@"c)
            If lintAt >= 0 Then
                lzResult.Domain = lzResult.UserId.Substring(lintAt + 1)
                lzResult.UserId = lzResult.UserId.Substring(0, lintAt)
            End If
        End If
        Return lzResult
    End Function

End Class
