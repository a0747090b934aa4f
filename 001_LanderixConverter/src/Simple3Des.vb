Imports System.Security.Cryptography
Imports System.Text

' Triple DES encryption of single strings; key and initialisation vector are derived from the passphrase.
Public NotInheritable Class Simple3Des

    Private TripleDes As New TripleDESCryptoServiceProvider

    Public Sub New(ByVal passPhrase As String)
        ' SHA-256 of the passphrase: bytes 0-23 are the 192 bit key, bytes 24-31 the 64 bit IV
        Dim hash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(passPhrase))
        TripleDes.Key = hash.Take(24).ToArray()
        TripleDes.IV = hash.Skip(24).ToArray()
    End Sub

    ' Encrypts one string and returns the cipher text as Base64 text
    Public Function EncryptData(ByVal plainText As String) As String
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText)
        Using memoryStream As New IO.MemoryStream
            Using cryptoStream As New CryptoStream(memoryStream, TripleDes.CreateEncryptor(), CryptoStreamMode.Write)
                cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
                cryptoStream.FlushFinalBlock()
                Return Convert.ToBase64String(memoryStream.ToArray())
            End Using
        End Using
    End Function

End Class
