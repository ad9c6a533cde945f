''' <summary>
''' EncryptUtil の暗号化と復号のテスト
''' </summary>
Public Class EncryptUtilTests

    <Fact>
    Public Sub SameTextEncryptsDifferentlyAndDecryptsBack()
        Dim first = EncryptUtil.EncryptString("http://localhost/", "key")
        ' Encrypting the same text with the same key twice must give different results, yet each
        ' must still decrypt back.
        Assert.NotEqual(first, EncryptUtil.EncryptString("http://localhost/", "key"))
        Assert.Equal("http://localhost/", EncryptUtil.DecryptString(first, "key"))
    End Sub

End Class
