' Encrypts text with Rijndael and converts it to Base64, and reverses that. The key and IV come
' from the password through Rfc2898DeriveBytes with a fixed salt and 1000 iterations.
' EncryptString and DecryptString both derive the key and IV again on each call with
' GenerateKeyFromPassword, so text encrypted with a password comes back only with that exact
' password. Because the key and IV depend only on the password, the same text and password always
' give the same Base64 output.
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 暗号化、復号機能
''' </summary>
Public Class EncryptDecrypt

    ''' <summary>
    ''' 文字列を暗号化する機能
    ''' </summary>
    ''' <param name="sourceString">暗号化する文字列</param>
    ''' <param name="password">暗号化に使用するパスワード</param>
    ''' <returns>暗号化された文字列</returns>
    Public Shared Function EncryptString(ByVal sourceString As String, _
                                         ByVal password As String) As String

        Dim ReturnKey() As Byte
        Dim NewIV() As Byte

        'RijndaelManagedオブジェクトを作成
        Dim Rijndael As New RijndaelManaged()

        'パスワードから共有キーと初期化ベクタを作成
        GenerateKeyFromPassword(password, Rijndael.KeySize, ReturnKey, _
            Rijndael.BlockSize, NewIV)
        '共有キーと初期化ベクタを設定
        Rijndael.Key = ReturnKey
        ' At the RijndaelManaged defaults of a 256-bit key and a 128-bit block, the derivation
        ' gives a 32-byte key and a 16-byte IV. The IV is taken from the same derived stream right
        ' after the key.
        Rijndael.IV = NewIV

        '文字列をバイト型配列に変換して暗号化
        Dim ByteString() As Byte = Encoding.UTF8.GetBytes(sourceString)
        ' The default CBC mode with PKCS7 padding is used, and TransformFinalBlock encrypts the
        ' whole input in one call. Text is converted to bytes as UTF-8, and DecryptString reads it
        ' back the same way.
        Dim Encryptor As ICryptoTransform = Rijndael.CreateEncryptor()
        Dim resultSrc() As Byte = Encryptor.TransformFinalBlock(ByteString, 0, _
            ByteString.Length)
        Encryptor.Dispose()

        '暗号化されたデータを文字列に変換
        Return Convert.ToBase64String(resultSrc)
    End Function

    ''' <summary>
    ''' 暗号化された文字列を復号する機能
    ''' </summary>
    ''' <param name="sourceString">暗号化された文字列</param>
    ''' <param name="password">暗号化時に使用したパスワード</param>
    ''' <returns>復号式された文字列 復号されない場合は""を返す</returns>
    ''' <remarks>暗号化時に使用したパスワードと完全一致する必要がある</remarks>
    Public Shared Function DecryptString(ByVal sourceString As String, ByVal password As String) As String
        ' Any failure returns "" rather than throwing. This covers input that isn't Base64 and a
        ' padding error from a wrong password. An empty result can't be told apart from an
        ' encrypted empty string.
        Try
            Dim returnKey() As Byte
            Dim newIV() As Byte

            'RijndaelManagedオブジェクトを作成
            Dim Rijndael As New RijndaelManaged()

            'パスワードから共有キーと初期化ベクタを作成
            Call GenerateKeyFromPassword(password, Rijndael.KeySize, returnKey, Rijndael.BlockSize, newIV)
            '共有キーと初期化ベクタを設定
            Rijndael.Key = returnKey
            Rijndael.IV = newIV

            '文字列をバイト型配列に変換する
            Dim byteString() As Byte = Convert.FromBase64String(sourceString)
            '文字列を復号する
            Dim dec As ICryptoTransform = Rijndael.CreateDecryptor()
            ' The password must give the same key size and block size as at encryption, which
            ' holds as long as neither side changes the Rijndael defaults.
            Dim resultSrc() As Byte = dec.TransformFinalBlock(byteString, 0, _
                byteString.Length)
            dec.Dispose()

            '復号された文字列を返す
            Return Encoding.UTF8.GetString(resultSrc)

        Catch
            '復号に失敗した場合
            Return ""
        End Try

    End Function

    '強力なパスワードからキーとベクタを生成
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, _
        ByVal keySize As Integer, ByRef key() As Byte, _
        ByVal blockSize As Integer, ByRef iv() As Byte)
        'saltを決定する
        'ここでは、固定の文字列をバイト配列にしたものを、salt値とした
        Dim salt() As Byte = Encoding.UTF8.GetBytes("saltは必ず8バイト以上")
        'Rfc2898DeriveBytesオブジェクトを作成する
        Dim deriveBytes As New Rfc2898DeriveBytes(password, salt)
        '反復処理回数を指定する デフォルトで1000回
        deriveBytes.IterationCount = 1000
        'キー 共有キーを作成する
        key = deriveBytes.GetBytes(keySize \ 8)
        'IV　初期化ベクタを作成する
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub
End Class
