Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Turns text into a Base64 string of Rijndael CBC ciphertext and back. Each function builds its
''' key separately, running PBKDF2 over a fixed password and salt with two iterations to get 32 key
''' bytes, and uses a fixed 16-byte IV. Encrypt output therefore decrypts only while both functions
''' hold identical constants. Text is handled as UTF-8 bytes, and ciphertext is passed around as
''' Base64 so it fits in a string.
''' </summary>
Public Module CodeFileFunctions
    Public Function Encrypt(plainText As String) As String

        ' Changing this, the salt, the iteration count or the IV in only one of the two functions
        ' makes existing ciphertext undecryptable, usually with a padding error.
        Dim PasswordKey As String = "YOUR_PASSWORD_KEY_HERE"

        Dim SaltValue As String = "YOUR_SALT_VALUE_HERE"
        Dim PasswordIterations As Integer = 2

        ' Initialization vector as a string of 16 single-byte chars
        Dim PasswordIV As String = "@1B2c3D4e5F6g7H8"
        'Key Size 256 / lower values (128 or 192) less secure but faster
        Dim KeySize As Integer = 256
        ' The IV must be 16 bytes to match Rijndael's default 128-bit block size, or
        ' CreateEncryptor rejects it.
        Dim InitialVectorBytes = Encoding.ASCII.GetBytes(PasswordIV)
        Dim SaltValueBytes = Encoding.ASCII.GetBytes(SaltValue)
        Dim PlainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText)

        ' Generating key with the PBKDF2 derivation function
        Dim DerivedPassword As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(PasswordKey, SaltValueBytes, PasswordIterations)
        ' KeySize \ 8 gives 256 \ 8 = 32 bytes, a 256-bit key.
        Dim keyBytes As Byte() = DerivedPassword.GetBytes(KeySize \ 8)

        Dim symmetricKey As RijndaelManaged = New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, InitialVectorBytes)

        Dim memoryStream As MemoryStream = New MemoryStream
        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(PlainTextBytes, 0, PlainTextBytes.Length)
        ' Writes the padded final block; with the default PKCS7 padding a 5-byte input becomes 16
        ' ciphertext bytes, which become 24 Base64 characters.
        cryptoStream.FlushFinalBlock()

        'fertigen Bytearray enthalten
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()

        'Streams schließen
        memoryStream.Close()
        cryptoStream.Close()
        'Bytearray in Base64-String wandeln und als Ergebnis zurückgeben
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)
        Return cipherText
    End Function

    Public Function Decrypt(cipherText As String) As String

        'Passwort-basierte Key Derivation
        Dim PasswordKey As String = "YOUR_PASSWORD_KEY_HERE"

        Dim SaltValue As String = "YOUR_SALT_VALUE_HERE"
        Dim PasswordIterations As Integer = 2

        ' Initialization vector as a string of 16 single-byte chars
        Dim PasswordIV As String = "@1B2c3D4e5F6g7H8"
        'Key Size 256 / lower values (128 or 192) less secure but faster
        Dim KeySize As Integer = 256
        Dim InitialVectorBytes = Encoding.ASCII.GetBytes(PasswordIV)
        Dim SaltValueBytes = Encoding.ASCII.GetBytes(SaltValue)

        'Ciphertext eines Base64-Strings in ein Bytearray wandeln
        Dim CipherTextBytes As Byte() = Convert.FromBase64String(cipherText)

        Dim DerivedPassword As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(PasswordKey, SaltValueBytes, PasswordIterations)
        Dim keyBytes As Byte() = DerivedPassword.GetBytes(KeySize \ 8)

        Dim symmetricKey As RijndaelManaged = New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, InitialVectorBytes)
        Dim memoryStream As MemoryStream = New MemoryStream(CipherTextBytes)
        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)

        ' VB array bounds are inclusive, so this allocates exactly CipherTextBytes.Length bytes,
        ' which is enough because padded plaintext is never longer than the ciphertext.
        Dim plainTextBytes(CipherTextBytes.Length - 1) As Byte
        Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)

        memoryStream.Close()
        cryptoStream.Close()
        ' Only decryptedByteCount bytes are decoded, so the unused zero tail of the buffer stays
        ' out of the string.
        Dim plainText As String = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
        Return plainText
    End Function
End Module
