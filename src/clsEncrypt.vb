Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Rijndael with its defaults: a 256-bit key, 128-bit blocks, CBC and PKCS7 padding. The output is
''' Base64, so 20 UTF-8 bytes become 32 bytes and then 44 characters, and an empty string becomes 24
''' characters.
''' </summary>
Public Class clsEncrypt
    ''' <summary>
    ''' 文字列を暗号化する
    ''' </summary>
    ''' <param name="sourceString">暗号化する文字列</param>
    ''' <param name="password">暗号化に使用するパスワード</param>
    ''' <returns>暗号化された文字列</returns>
    Public Shared Function EncryptString(ByVal sourceString As String, ByVal password As String) As String
        ' RijndaelManagedオブジェクトを作成
        Using rijndael As New RijndaelManaged()

            ' パスワードから共有キーと初期化ベクタを作成
            Dim key() As Byte = Nothing
            Dim iv() As Byte = Nothing
            ' The key and IV both come from the password and a fixed salt, so the same password and
            ' text always give the same output. A Nothing password or source string throws.
            GenerateKeyFromPassword(password, _
                rijndael.KeySize, key, rijndael.BlockSize, iv)
            ' 共有キーと初期化ベクタを設定
            rijndael.Key = key
            rijndael.IV = iv

            ' 文字列をバイト型配列に変換する
            Dim strBytes() As Byte = Encoding.UTF8.GetBytes(sourceString)

            ' 対称暗号化オブジェクトの作成
            Dim encryptor As ICryptoTransform = rijndael.CreateEncryptor()
            ' バイト型配列を暗号化する
            Dim encBytes() As Byte = encryptor.TransformFinalBlock( _
                strBytes, 0, strBytes.Length)
            ' 閉じる
            encryptor.Dispose()

            '出力を文字列に変換
            Return System.Convert.ToBase64String(encBytes)
        End Using
    End Function

    ''' <summary>
    ''' 暗号化された文字列を復号化する
    ''' </summary>
    ''' <param name="sourceString">暗号化された文字列</param>
    ''' <param name="password">暗号化に使用したパスワード</param>
    ''' <returns>復号化された文字列</returns>
    Public Shared Function DecryptString(ByVal sourceString As String, _
        ByVal password As String) As String
        ' RijndaelManagedオブジェクトを作成
        Using rijndael As New RijndaelManaged()

            ' パスワードから共有キーと初期化ベクタを作成
            Dim key() As Byte = Nothing
            Dim iv() As Byte = Nothing
            ' Must derive exactly as EncryptString does, or nothing encrypted earlier can be read
            ' back.
            GenerateKeyFromPassword(password, _
                rijndael.KeySize, key, rijndael.BlockSize, iv)
            ' 共有キーと初期化ベクタを設定
            rijndael.Key = key
            ' A wrong password is usually caught only at TransformFinalBlock, which throws on bad
            ' padding. Input that is not Base64 throws FormatException. Neither is caught here.
            rijndael.IV = iv

            ' 文字列をバイト型配列に戻す
            Dim strBytes() As Byte = _
                System.Convert.FromBase64String(sourceString)

            ' 対称暗号化オブジェクトの作成
            Using decryptor As ICryptoTransform = rijndael.CreateDecryptor()
                ' バイト型配列を復号化する
                Dim decBytes() As Byte = decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
                ' 閉じる
                decryptor.Dispose()

                ' バイト型配列を文字列に変換して返す
                Return Encoding.UTF8.GetString(decBytes)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' パスワードから共有キーと初期化ベクタを生成する
    ''' </summary>
    ''' <param name="password">基になるパスワード</param>
    ''' <param name="keySize">共有キーのサイズ（ビット）</param>
    ''' <param name="key">作成された共有キー</param>
    ''' <param name="blockSize">初期化ベクタのサイズ（ビット）</param>
    ''' <param name="iv">作成された初期化ベクタ</param>
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, _
        ByVal keySize As Integer, ByRef key() As Byte, ByVal blockSize As Integer, _
        ByRef iv() As Byte)
        'パスワードから共有キーと初期化ベクタを作成する
        '※saltを変えると、作成される鍵が変わる
        Dim salt() As Byte = Encoding.UTF8.GetBytes("saltは必ず8バイト以上")
        'Rfc2898DeriveBytesオブジェクトを作成する
        Using deriveBytes As New Rfc2898DeriveBytes(password, salt)

            'イテレーション回数を指定する
            deriveBytes.IterationCount = 1000

            '共有キーと初期化ベクタを生成する
            key = deriveBytes.GetBytes(keySize \ 8)
            ' The IV is the next bytes after the key from the same stream (32 then 16 by default).
            ' Changing this order, the salt or the iteration count changes both values and makes
            ' stored strings undecryptable.
            iv = deriveBytes.GetBytes(blockSize \ 8)
        End Using
    End Sub
End Class
