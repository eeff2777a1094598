Imports System.Security.Cryptography
Imports ZalvaRen.Cimera.Common

''' <summary>Common base: encryption of logon data and passwords.</summary>
Public Class SecurityServicesTests

    <Fact>
    Public Sub DecryptWithTheSameKeyGivesTheTextBackAndAWrongKeyFails()
        Dim lstrKey As String = SecurityServices.GetKeyFromPassword("secret")
        ' The pipe and the non-ASCII é check that these characters come back unchanged.
        Dim lstrSealed As String = SecurityServices.Encrypt("challenge|K9 é", lstrKey)
        Assert.Equal("challenge|K9 é", SecurityServices.Decrypt(lstrSealed, lstrKey))
        ' "Secret" differs from "secret" only by case, yet its key must fail to decrypt.
        Assert.Throws(Of CryptographicException)(Function() SecurityServices.Decrypt(lstrSealed, SecurityServices.GetKeyFromPassword("Secret")))
        ' Text that did not come from Encrypt also throws.
        Assert.Throws(Of CryptographicException)(Function() SecurityServices.Decrypt("not encrypted", lstrKey))
    End Sub

End Class
