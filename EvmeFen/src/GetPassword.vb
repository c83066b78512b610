''' <summary>
''' GetRandomPasswordUsingGUID uses only lowercase hex, 32 characters once the hyphens are removed.
''' A length above 32 throws ArgumentOutOfRangeException.
''' </summary>
Public Class GetPassword


    ''' <summary>
    ''' ランダムのパスワード生成
    ''' </summary>
    Public Shared Function GetRandomPasswordUsingGUID(ByVal length As Integer) As String
        ' Get the GUID string
        Dim guidResult As String = System.Guid.NewGuid().ToString()

        ' Remove the hyphens  
        guidResult = guidResult.Replace("-", String.Empty)

        ' Return the first length bytes  
        Return guidResult.Substring(0, length)
    End Function


    ''' <summary>
    ''' 記号を含むランダムのパスワード生成
    ''' </summary>
    ''' <param name="length">パスワードの長さ</param>
    ''' <param name="numberOfNonAlphanumericCharacters">最低限含める記号の数</param>
    Public Shared Function GeneratePassword(ByVal length As Integer, ByVal numberOfNonAlphanumericCharacters As Integer) As String

        Dim strReturn As String = String.Empty
        ' Keep track of required non alphanumeric chars spanned  
        Dim iCountNonAlphaChars As Integer = 0

        ' One random byte is used for each character. A length of 0 gives an empty password.
        Dim iRndBuffer As Byte() = New Byte(length - 1) {}

        ' Acceptable lists of chars  
        '_localizedTextCharacters - the alphanumeric chars  
        Dim localizedTextCharacters As Char() = New Char(length - 1) {}
        '_nonAlphaNumericCharacters - the special chars  
        Dim nonAlphaNumericCharacters As Char() = "!@@$%^^*()_-+=[{]};:>|./?".ToCharArray()

        ' Use Crypto service to get random bytes - these are very likely to be printable chars  
        Using provider As New System.Security.Cryptography.RNGCryptoServiceProvider()

        ' Get random data  
        provider.GetBytes(iRndBuffer)

        ' The % of eligible chars should be high relative to the % of non-eligible chars to avoid iffy looping  
        ' There are 62 eligible chars and 25 non eligible chars  
        For iCounter As Integer = 0 To length - 1
            ' Byte Mod 87 gives 0..86: 0..9 are digits, 10..35 uppercase letters, 36..61 lowercase
            ' letters, and 62..86 symbols.
            Dim iMod As Integer = (iRndBuffer(iCounter) Mod 87)
            If iMod < 10 Then
                ' 48, 65 and 97 are the ASCII codes of "0", "A" and "a".
                localizedTextCharacters(iCounter) = Convert.ToChar(Convert.ToUInt16(48 + iMod))
            ElseIf iMod < 36 Then
                localizedTextCharacters(iCounter) = Convert.ToChar(Convert.ToUInt16(65 + iMod - 10))
            ElseIf iMod < 62 Then
                localizedTextCharacters(iCounter) = Convert.ToChar(Convert.ToUInt16(97 + iMod - 36))
            Else
                localizedTextCharacters(iCounter) = nonAlphaNumericCharacters(iMod - 62)
                iCountNonAlphaChars = iCountNonAlphaChars + 1
            End If
        Next

        ' Only 25 our of 87 chars are a non alphanumeric char, check if we got enough of them  
        If iCountNonAlphaChars < numberOfNonAlphanumericCharacters Then
            Dim rndBytes(3) As Byte
            For iCounter As Integer = 0 To numberOfNonAlphanumericCharacters - iCountNonAlphaChars - 1
                Dim iRndPos As Integer
                ' Only letters or digits are picked, so each pass turns one more character into a
                ' symbol and the count of symbols always grows.
                Do
                    provider.GetBytes(rndBytes)
                    ' Mod length keeps the position inside 0..length - 1.
                    iRndPos = CInt(BitConverter.ToUInt32(rndBytes, 0) Mod CUInt(length))
                Loop While Not Char.IsLetterOrDigit(localizedTextCharacters(iRndPos))
                ' Replace the random no-letter with a random no-asci char  
                provider.GetBytes(rndBytes)
                localizedTextCharacters(iRndPos) = nonAlphaNumericCharacters(CInt(BitConverter.ToUInt32(rndBytes, 0) Mod CUInt(nonAlphaNumericCharacters.Length)))
            Next
        End If
        End Using

        ' Set the return value  
        strReturn = New String(localizedTextCharacters)
        Return New String(localizedTextCharacters)

    End Function
End Class
