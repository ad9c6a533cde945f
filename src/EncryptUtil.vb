Imports System.Security.Cryptography
Imports System.IO

Class EncryptUtil
    ''' <summary>
    ''' Returns Base64 of a 16-byte salt, then the IV, then the AES ciphertext. The key comes from
    ''' PBKDF2 (SHA-256, 100000 iterations), so equal inputs give different output on each call.
    ''' </summary>
    Friend Shared Function EncryptString(ByVal str As String, ByVal key As String) As String
        '文字列をバイト型配列に変換
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)

        'Aesオブジェクトの作成（初期化ベクタは毎回乱数で作られる）
        Dim cipher As Aes = Aes.Create()
        '共有鍵を、乱数のソルトを付けてキーから導出する
        Dim salt(15) As Byte
        RandomNumberGenerator.Create().GetBytes(salt)
        ' cipher.Key.Length is read before assignment, so the derived key matches the cipher's
        ' default key size, for example 32 bytes for AES-256.
        cipher.Key = New Rfc2898DeriveBytes(key, salt, 100000, HashAlgorithmName.SHA256).GetBytes(cipher.Key.Length)

        '暗号化する（ソルトと初期化ベクタを先頭に置く）
        Dim encStream As New MemoryStream()
        encStream.Write(salt, 0, salt.Length)
        encStream.Write(cipher.IV, 0, cipher.IV.Length)
        Dim desdencrypt As ICryptoTransform = cipher.CreateEncryptor()
        Dim encrypStream As New CryptoStream(encStream, desdencrypt, _
            CryptoStreamMode.Write)
        encrypStream.Write(strBytes, 0, strBytes.Length)
        ' This writes the final padded block; calling ToArray before it would leave that block
        ' out.
        encrypStream.FlushFinalBlock()
        Dim encryptBytes As Byte() = encStream.ToArray()

        '後始末
        encrypStream.Close()
        encStream.Close()

        '暗号化されたデータを文字列に
        '.NETでは文字列はすべてUnicodeなので安全な文字だけ使用される
        Return Convert.ToBase64String(encryptBytes)
    End Function
    
    ''' <summary>
    ''' Reverses EncryptString with the same salt size and PBKDF2 settings. Any failure, such as bad
    ''' Base64 or a wrong key breaking the padding, returns Nothing instead of throwing.
    ''' </summary>
    Friend Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        '暗号化されたデータをバイト型配列に戻す
        Try
            Dim encryptStrBytes As Byte()
            ''Aesオブジェクトの作成
            Dim cipher As Aes = Aes.Create()
            '復号する
            encryptStrBytes = Convert.FromBase64String(str)
            Dim decStream As New MemoryStream(encryptStrBytes)
            '先頭のソルトと初期化ベクタを読み、共有鍵を導出する
            Dim salt(15) As Byte, iv(cipher.IV.Length - 1) As Byte
            ' Reads follow the write order in EncryptString, salt first and then IV, so both
            ' layouts must change together.
            decStream.Read(salt, 0, salt.Length)
            decStream.Read(iv, 0, iv.Length)
            cipher.Key = New Rfc2898DeriveBytes(key, salt, 100000, HashAlgorithmName.SHA256).GetBytes(cipher.Key.Length)
            cipher.IV = iv
            Dim desdencrypt As ICryptoTransform = cipher.CreateDecryptor()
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
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When growing, copies the bytes and leaves the tail zero. When shrinking, XOR-folds the bytes
    ''' cyclically: 5 bytes into 2 gives b0^b2^b4 and b1^b3.
    ''' </summary>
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
