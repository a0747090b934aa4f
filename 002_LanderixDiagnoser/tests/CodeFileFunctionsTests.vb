Imports Xunit

Public Class CodeFileFunctionsTests

    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBack()
        ' The empty text is included as well: its cipher must still differ from it, and every
        ' cipher must parse as Base64.
        For Each strText As String In {"Landerix", "Grüße aus Köln – 東京", ""}
            Dim strCipher As String = LanderixDiagnoser.Encrypt(strText)
            Assert.NotEqual(strText, strCipher)
            Call Convert.FromBase64String(strCipher)
            Assert.Equal(strText, LanderixDiagnoser.Decrypt(strCipher))
        Next
    End Sub

    <Fact>
    Public Sub DecryptOfTextThatIsNotBase64Throws()
        Assert.Throws(Of FormatException)(Function() LanderixDiagnoser.Decrypt("not base64!"))
    End Sub

End Class
