Imports System.Security.Cryptography
Imports System.IO

Class EncryptUtil
    Friend Shared Function EncryptString(ByVal str As String, ByVal key As String) As String
        '文字列をバイト型配列に変換
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New DESCryptoServiceProvider()
        '共有鍵を設定する
        Dim keyBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(keyBytes, des.Key.Length)
        '初期化ベクタを指定する
        des.IV = ResizeBytesArray(keyBytes, des.IV.Length)

        '暗号化する
        Dim encStream As New MemoryStream()
        Dim desdencrypt As ICryptoTransform = des.CreateEncryptor()
        Dim encrypStream As New CryptoStream(encStream, desdencrypt, _
            CryptoStreamMode.Write)
        encrypStream.Write(strBytes, 0, strBytes.Length)
        encrypStream.FlushFinalBlock()
        Dim encryptBytes As Byte() = encStream.ToArray()

        '後始末
        encrypStream.Close()
        encStream.Close()

        '暗号化されたデータを文字列に
        '.NETでは文字列はすべてUnicodeなので安全な文字だけ使用される
        Return Convert.ToBase64String(encryptBytes)
    End Function
    
    Friend Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        '暗号化されたデータをバイト型配列に戻す
        Try
            Dim encryptStrBytes As Byte()
            ''DESCryptoServiceProviderオブジェクトの作成
            Dim des As New DESCryptoServiceProvider()
            ''共有鍵を設定する
            '共有鍵をバイト型配列にする
            Dim keyBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
            des.Key = ResizeBytesArray(keyBytes, des.Key.Length)
            ''初期化ベクタを指定する
            des.IV = ResizeBytesArray(keyBytes, des.IV.Length)
            '復号する
            encryptStrBytes = Convert.FromBase64String(str)
            Dim decStream As New MemoryStream(encryptStrBytes)
            Dim desdencrypt As ICryptoTransform = des.CreateDecryptor()
            Dim decryptStream As New CryptoStream(decStream, desdencrypt, CryptoStreamMode.Read)
            Dim decryptStr As String
            Dim sr As New StreamReader(decryptStream, System.Text.Encoding.UTF8)
            decryptStr = sr.ReadToEnd()
            '後始末
            sr.Close()
            decryptStream.Close()
            decStream.Close()
            Return decryptStr
        Catch
            Return CStr(False)
        End Try
    End Function

    Private Shared Function ResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        Dim newBytes(newSize - 1) As Byte
        Dim i As Integer, j As Integer, pos As Integer
        If bytes.Length <= newSize Then
            '新しい配列の方が大きい時
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next i
        Else
            '新しい配列の方が小さい時
            pos = 0
            For j = 0 To bytes.Length - 1
                newBytes(pos) = newBytes(pos) Xor bytes(j)
                pos = pos + 1
                If pos >= newBytes.Length Then pos = 0
            Next j
        End If
        Return newBytes
    End Function
End Class
