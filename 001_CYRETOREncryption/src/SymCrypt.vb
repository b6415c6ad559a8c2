Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

' Symmetric key encryption/decryption
Public Class SymCrypt
    ' Encrypts a string
    Public Shared Function Encrypt(ByVal InputText As String, ByVal Password As String) As String

        Dim etor As ICryptoTransform
        Dim bytIn As Byte()

        ' Setup the encryption algorithm
        Dim aes As New RijndaelManaged

        ' Get the bytes of the string
        bytIn = System.Text.Encoding.Unicode.GetBytes(InputText)

        ' Generate the salt
        Dim salt As Byte() = System.Text.Encoding.ASCII.GetBytes(Password.Length.ToString())

        ' Derive the key and IV from the password
        Dim keyGen As New PasswordDeriveBytes(Password, salt)
        etor = aes.CreateEncryptor(keyGen.GetBytes(32), keyGen.GetBytes(16))

        ' Perform the encryption, storing output into a memory stream for streaming
        Using msEncrypt As New MemoryStream
            Using csEncrypt As New CryptoStream(msEncrypt, etor, CryptoStreamMode.Write)
                csEncrypt.Write(bytIn, 0, bytIn.Length)
                csEncrypt.FlushFinalBlock()

                ' Get the output of the memory stream
                Dim bytOut As Byte() = msEncrypt.ToArray

                ' Return the encrypted string as base64
                Return Convert.ToBase64String(bytOut)
            End Using
        End Using

    End Function

    ' Decrypts a string
    Public Shared Function Decrypt(ByVal InputText As String, ByVal Password As String) As String

        Dim dtor As ICryptoTransform
        Dim bytIn As Byte()

        ' Setup the encryption algorithm
        Dim aes As New RijndaelManaged

        ' Get the bytes of the base64 string
        bytIn = Convert.FromBase64String(InputText)

        ' Generate the salt
        Dim salt As Byte() = System.Text.Encoding.ASCII.GetBytes(Password.Length.ToString())

        ' Derive the key and IV from the password
        Dim keyGen As New PasswordDeriveBytes(Password, salt)
        dtor = aes.CreateDecryptor(keyGen.GetBytes(32), keyGen.GetBytes(16))

        ' Perform the decryption, storing output into a memory stream for streaming
        Using msDecrypt As New MemoryStream(bytIn)

            Using csDecrypt As New CryptoStream(msDecrypt, dtor, CryptoStreamMode.Read)

                ' Read the decrypted bytes from the decrypting stream
                ' and place them in a string.
                Dim bytOut(bytIn.Length - 1) As Byte
                Dim bytesRead As Integer = 0
                Dim n As Integer
                Do
                    n = csDecrypt.Read(bytOut, bytesRead, bytOut.Length - bytesRead)
                    bytesRead += n
                Loop While n > 0

                ' Return the decrypted string
                Return System.Text.Encoding.Unicode.GetString(bytOut, 0, bytesRead)
            End Using
        End Using

    End Function

    ' Generates a new TripleDES key
    Public Shared Function CreateKey() As String
        ' Return a new key
        Dim tripleDes As System.Security.Cryptography.TripleDESCryptoServiceProvider = _
        New System.Security.Cryptography.TripleDESCryptoServiceProvider
        tripleDes.GenerateKey()
        Return BytesToHexString(tripleDes.Key)
    End Function

    ' Convert a Byte() to a hex string
    Private Shared Function BytesToHexString(ByVal bytes() As Byte) As String
        Dim Result As New System.Text.StringBuilder(64)

        For index As Integer = 0 To bytes.Length - 1
            Result.Append(String.Format("{0:X2}", bytes(index)))
        Next

        Return Result.ToString()
    End Function

End Class
