''' <summary>
''' Checks that SymCrypt output differs from the text and decrypts back to it with the same key. It
''' also checks that another key either throws a CryptographicException or yields different text;
''' both outcomes count as a pass.
''' </summary>
Public Class SymCryptTests

    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBack()
        Dim secret As String = SymCrypt.Encrypt("Data Source=127.0.0.1;Initial Catalog=INFOHRDB", "YOUR_ENCRYPTION_KEY")
        Assert.NotEqual("Data Source=127.0.0.1;Initial Catalog=INFOHRDB", secret)
        Assert.Equal("Data Source=127.0.0.1;Initial Catalog=INFOHRDB", SymCrypt.Decrypt(secret, "YOUR_ENCRYPTION_KEY"))
    End Sub

    <Fact>
    Public Sub DecryptWithAnotherPasswordFails()
        Dim secret As String = SymCrypt.Encrypt("connection string", "YOUR_ENCRYPTION_KEY")
        Dim result As String = Nothing
        Try
            result = SymCrypt.Decrypt(secret, "another-key")
        Catch ex As System.Security.Cryptography.CryptographicException
            Return
        End Try
        Assert.NotEqual("connection string", result)
    End Sub

End Class
