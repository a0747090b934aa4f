' Example: encrypts the text given on the command line with LanderixDiagnoser, decrypts it again and prints both.
Module Program
    Sub Main(args As String())
        Dim strCipher As String = LanderixDiagnoser.Encrypt(String.Join(" ", args))
        Console.WriteLine("Encrypted: " & strCipher)
        Console.WriteLine("Decrypted: " & LanderixDiagnoser.Decrypt(strCipher))
    End Sub
End Module
