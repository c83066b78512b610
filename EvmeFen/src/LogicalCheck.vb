' Validates entered strings: required fields, integer and decimal digit limits, byte length in an
' encoding, dates, times, years, e-mail, phone numbers, alphanumerics and full-width/half-width
' consistency. Every check is a shared function with no shared state, so calls are independent and
' can come in any order. Most checks accept an empty string and leave required-ness to
' CheckIndispensability; isDateString and isYearString reject it. Several checks narrow full-width
' characters with StrConv before matching, and the date and time checks hand back a reformatted
' string through a ByRef argument.
Imports System.Text.RegularExpressions

''' <summary>値を見てるクラス</summary>
''' <remarks>数字かどうか文字列の長さとかみてる</remarks>
Public Class LogicalCheck

    ''' <summary>
    ''' Private constructor, because every member is shared.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " 列挙体 "

    ''' <summary>数字チェックの結果列挙体</summary>
    Public Enum NumberCheckResult
        ''' <summary>OK状態</summary>
        isNormal = 0
        ''' <summary>数値でない</summary>
        NotNumber = 1
        ''' <summary>整数部の桁数を超過している</summary>
        IntegerLimitOver = 2
        ''' <summary>小数部の桁数を超過している</summary>
        DecimalLimitOver = 3
    End Enum

#End Region

#Region " 必須チェック(複数) "

    ''' <summary>文字配列ありちぇっくっくっくん</summary>
    ''' <returns>引数の配列の添え字("0"スタート)</returns>
    ''' <remarks>引数の配列で、ヌルまたは長さゼロの文字列が存在する場合、その値の配列の添え字</remarks>
    Public Shared Function CheckIndispensability(ByVal ParamArray strParam() As String) As Integer

        ' Starts at -1, so a list with no blank entry reports -1. That includes an empty
        ' ParamArray, where GetUpperBound(0) is -1 and the loop never runs. Otherwise the loop
        ' stops at the first blank, so ("a", " ", Nothing) returns 1, not 2.
        Dim index As Integer = -1

        Dim i As Integer
        For i = 0 To strParam.GetUpperBound(0)
            '長さゼロの文字列が含まれていたら中断
            If strParam(i) Is Nothing OrElse strParam(i).Trim().Length = 0 Then
                index = i
                Exit For
            End If
        Next i

        Return index

    End Function

#End Region

#Region " 値に対するチェック "

    ''' <summary>数字列かどうか</summary>
    ''' <param name="astr">チェック対象のデータ(環境依存文字は未対応)</param>
    ''' <param name="aintSeisuLength">整数部の桁数</param>
    ''' <param name="ablnMinusFlg">マイナスを許可するかどうか</param>
    ''' <returns></returns>
    Public Shared Function isNumberString(ByRef astr As String, ByVal aintSeisuLength As Integer, Optional ByVal ablnMinusFlg As Boolean = False) As NumberCheckResult

        Dim rblnReturn As Boolean = True
        Dim lintWork As Integer
        Dim lregex As Regex
        Dim lstrPattern As String

        ' Full-width digits and commas become half-width before the commas are stripped, so
        ' "１，２３４" is checked as "1234".
        Dim lstrCheckTarget As String = StrConv(astr, VbStrConv.Narrow, 0).Replace(",", String.Empty)

        '長さゼロの文字列ならヌル扱い
        If lstrCheckTarget.Length = 0 Then Return NumberCheckResult.isNormal

        ' Only whole numbers match, so a decimal point gives NotNumber, and a minus sign is
        ' allowed only as the first character when ablnMinusFlg is True. This function never
        ' returns DecimalLimitOver.
        If ablnMinusFlg = False Then
            lstrPattern = "^[0-9][0-9]*$" '数字
        Else
            lstrPattern = "^-?[0-9][0-9]*$" 'マイナス記号がついても可
        End If
        lregex = New Regex(lstrPattern)
        If lregex.IsMatch(lstrCheckTarget) = False Then
            Return NumberCheckResult.NotNumber
        End If

        '整数部の桁数
        lintWork = aintSeisuLength
        ' The allowed length grows by one for a leading minus, so the sign is not counted as a
        ' digit. With aintSeisuLength 4, "-1234" (length 5) passes, but "-12345" (length 6) gives
        ' IntegerLimitOver. Leading zeros do count, so "0012" fails a limit of 3.
        If Microsoft.VisualBasic.Left(lstrCheckTarget, 1) = "-" Then
            lintWork += 1
        End If
        If lstrCheckTarget.Length > lintWork Then
            Return NumberCheckResult.IntegerLimitOver
        End If

        '正常終了
        Return NumberCheckResult.isNormal

    End Function
    ''' <summary>数字列かどうか</summary>
    ''' <param name="astr">チェック対象のデータ(環境依存文字は未対応)</param>
    ''' <param name="aintSeisuLength">整数部の桁数</param>
    ''' <param name="aintSyousuLength">小数部の桁数</param>
    ''' <param name="ablnMinusFlg">マイナスを許可するかどうか</param>
    ''' <returns></returns>
    Public Shared Function isDecimalString(ByRef astr As String, ByVal aintSeisuLength As Integer, ByVal aintSyousuLength As Integer, Optional ByVal ablnMinusFlg As Boolean = False) As NumberCheckResult

        Dim rblnReturn As Boolean = True
        Dim lintPoint As Integer
        Dim lintWork As Integer
        Dim lregex As Regex
        Dim lstrPattern As String

        ' Unlike isNumberString, commas are not removed here, so "1,234.5" is NotNumber.
        Dim lstrCheckTarget As String = StrConv(astr, VbStrConv.Narrow, 0)

        '長さゼロの文字列ならヌル扱い
        If lstrCheckTarget.Length = 0 Then Return NumberCheckResult.isNormal

        ' A point needs digits on both sides, so "12." and ".5" are NotNumber.
        If ablnMinusFlg = False Then
            lstrPattern = "^([0-9][0-9]*(\.[0-9][0-9]*)?)$" '数字
        Else
            lstrPattern = "^-?([0-9][0-9]*(\.[0-9][0-9]*)?)$" 'マイナス記号がついても可
        End If
        lregex = New Regex(lstrPattern)
        If lregex.IsMatch(lstrCheckTarget) = False Then
            Return NumberCheckResult.NotNumber
        End If

        '整数部の桁数
        lintPoint = InStr(lstrCheckTarget, ".")
        ' InStr is 1-based, so the integer digits are the first lintPoint - 1 characters, less one
        ' for a minus sign. Tracing "-123.45" with limits 3 and 2: lintPoint is 5, "-123" has
        ' length 4, and minus 1 gives 3, which passes. "45" then has 2 decimals and passes, but a
        ' decimal limit of 1 would give DecimalLimitOver.
        If lintPoint > 0 Then
            lintWork = Microsoft.VisualBasic.Left(lstrCheckTarget, lintPoint - 1).Length
        Else
            lintWork = lstrCheckTarget.Length
        End If
        If Microsoft.VisualBasic.Left(lstrCheckTarget, 1) = "-" Then
            lintWork -= 1
        End If
        ' The integer part is checked first, so input that is too long on both sides reports
        ' IntegerLimitOver.
        If lintWork > aintSeisuLength Then
            Return NumberCheckResult.IntegerLimitOver
        End If

        '小数部の桁数
        If lintPoint > 0 Then
            lintWork = Microsoft.VisualBasic.Mid(lstrCheckTarget, lintPoint + 1).Length
            If lintWork > aintSyousuLength Then
                Return NumberCheckResult.DecimalLimitOver
            End If
        End If

        '正常終了
        Return NumberCheckResult.isNormal

    End Function

    ''' <summary>文字のバイト数チェック</summary>
    ''' <param name="astr">チェック対象の文字列</param>
    ''' <param name="aintByteSize">基準のバイトサイズ</param>
    ''' <param name="astrEncode">文字コードセット(デフォルトでShift_JIS)</param>
    ''' <returns>基準のバイトサイズ以下ならTrue、超過していればFalse</returns>
    ''' <remarks>基準のバイトサイズ以下であればTrue、超過していればFalse</remarks>
    Public Shared Function isByteSize(ByVal astr As String, ByVal aintByteSize As Integer, Optional ByVal astrEncode As String = "Shift_JIS") As Boolean

        Dim rblnReturn As Boolean = True

        ' A Nothing string passes. Otherwise the byte count in the named encoding (Shift_JIS
        ' unless given) is compared, so "あいa" is 2+2+1 = 5 bytes in Shift_JIS and fails a limit of
        ' 4. An unknown encoding name makes GetEncoding throw.
        If astr Is Nothing Then
            Return True
        End If

        Dim lobjEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding(astrEncode)

        '基本桁数より文字列のバイト数が小さければOK
        If lobjEncode.GetByteCount(astr) > aintByteSize Then
            Return False
        End If

        Return rblnReturn

    End Function

    ''' <summary>日付判定</summary>
    ''' <param name="astr">検査対象</param>
    ''' <returns>日付かどうか</returns>
    ''' <remarks>"YYYYMMDD"や"YYYY/MM/DD"などの形式のものは有効な日付であればtrueを返す
    ''' DBに情報を引き渡す場合は「astrDateString」を使用する
    ''' </remarks>
    Public Shared Function isDateString(ByVal astr As String, Optional ByRef astrDateString As String = "",
                                 Optional ByRef astrFormat As String = "yyyyMMdd") As Boolean

        Dim rblnReturn As Boolean = False
        Dim lstrWork As String
        Dim ldat As Date

        ' Blank input and the two mask placeholders "____/__/__" and "____/__" are rejected before
        ' any parsing.
        If IsNothing(astr) OrElse astr.Length = 0 OrElse astr = "____/__/__" OrElse astr = "____/__" Then Return False

        ' An eight-character numeric string is read as yyyyMMdd and given slashes, so "20240131"
        ' becomes "2024/01/31" before IsDate sees it.
        If IsNumeric(astr) And astr.Length = 8 Then
            lstrWork = astr.Substring(0, 4) & "/" & astr.Substring(4, 2) & "/" & astr.Substring(6, 2)
            astr = lstrWork
        End If

        ' IsDate and Date.Parse follow the current culture. The string is compared with a Date, so
        ' dates before 1 January 1753 return False. On success, astrDateString receives the date
        ' in astrFormat, so "2024/1/5" becomes "20240105" with the default format. On False,
        ' astrDateString is left as it was.
        If IsDate(astr) Then
            If astr < DateSerial(1753, 1, 1) Then Return False
            '存在する日付である
            rblnReturn = True
            ldat = Date.Parse(astr)
            astrDateString = ldat.ToString(astrFormat)
        End If

        Return rblnReturn

    End Function

    ''' <summary>時間判定</summary>
    ''' <param name="astr">検査対象</param>
    ''' <returns>時間かどうか</returns>
    ''' <remarks>"HHMMSS"や"HH:MM:SS"形式のもので、
    ''' HH00~23、MM、SSは00~59の範囲があればTrue,なければFalseを返す。
    ''' DBに情報を引き渡す場合は「astrTimeString」を使用する
    ''' </remarks>
    Public Shared Function isTimeString(ByVal astr As String, Optional ByRef astrTimeString As String = "",
                                 Optional ByVal astrFormat As String = "HH:mm:ss") As Boolean

        Dim rblnReturn As Boolean = False
        Dim lregex As Regex
        Dim lstrPattern As String = "^([01][0-9]|2[0123]):([0-5][0-9]):([0-5][0-9])$"
        Dim lstrCheckTarget As String = StrConv(astr, VbStrConv.Narrow, 0)
        Dim lwrkDateTime As Date

        '長さゼロの文字列ならヌル扱い
        If lstrCheckTarget.Length = 0 Then Return True


        '数値ならそれぞれのフォーマットに合わせる
        If IsNumeric(lstrCheckTarget) And lstrCheckTarget.Length = 6 Then
            ' Six digits become HH:mm:ss and four become HH:mm, so "093015" is checked as
            ' "09:30:15".
            lstrCheckTarget = String.Format("{0}:{1}:{2}", lstrCheckTarget.Substring(0, 2),
                                            lstrCheckTarget.Substring(2, 2),
                                            lstrCheckTarget.Substring(4, 2)
                                            )
        ElseIf IsNumeric(lstrCheckTarget) And lstrCheckTarget.Length = 4 Then
            lstrCheckTarget = String.Format("{0}:{1}",
                                            lstrCheckTarget.Substring(0, 2),
                                            lstrCheckTarget.Substring(2, 2)
                                            )
        End If

        ' Text of five characters or fewer is checked against the HH:mm pattern instead. Hours
        ' need two digits, so "9:30" is False while "09:30" passes, and "2460" becomes "24:60" and
        ' fails.
        If lstrCheckTarget.Length <= 5 Then
            lstrPattern = "^([01][0-9]|2[0123]):([0-5][0-9])$"
        End If

        lregex = New Regex(lstrPattern)
        If lregex.IsMatch(lstrCheckTarget) = False Then
            Return False
        End If
        ' A fixed date is prefixed so that IsDate and Date.Parse read a full date and time, of
        ' which only the time is kept. With the default format, "0930" comes back in
        ' astrTimeString as "09:30:00".
        lstrCheckTarget = "2000/01/01" & " " & lstrCheckTarget

        If IsDate(lstrCheckTarget) Then
            '存在する時間である(セットされている日付部分は無意味な値)
            rblnReturn = True

            'セットされた存在する時間から表示フォーマットに整形して返却
            lwrkDateTime = Date.Parse(lstrCheckTarget) 'String→Date
            astrTimeString = lwrkDateTime.ToString(astrFormat)
        End If

        Return rblnReturn

    End Function

    ''' <summary>西暦文字列かどうか</summary>
    ''' <param name="astr">検査対象文字列</param>
    ''' <returns>西暦文字列ならtrue</returns>
    ''' <remarks>西暦であればtrueを返す</remarks>
    Public Shared Function isYearString(ByVal astr As String) As Boolean

        Dim rblnReturn As Boolean = False

        ' IsNumeric alone accepts "2024.5", but Integer.TryParse rejects it. The year must then
        ' lie from 1900 to 2999 inclusive, so "1899" and an empty string give False.
        If IsNumeric(astr) Then
            Dim lintYear As Integer
            If Not Integer.TryParse(astr, lintYear) Then Return False
            '1900~2999年の範囲内であれば西暦とする
            If lintYear >= 1900 And lintYear <= 2999 Then
                rblnReturn = True
            End If

        End If

        Return rblnReturn

    End Function

    ''' <summary>メールアドレスであるか</summary>
    ''' <param name="astrEMailAddress">チェック対象のメールアドレス</param>
    ''' <returns>メールアドレスの形になっていればtrue</returns>
    ''' <remarks>詳しいチェックは省略</remarks>
    Public Shared Function isEMailAddress(ByVal astrEMailAddress As String) As Boolean

        Dim rblnReturn As Boolean = False
        Dim lstrPattern As String = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"
        Dim lregex As Regex

        '長さゼロの文字列ならヌル扱い
        If IsNothing(astrEMailAddress) OrElse astrEMailAddress.Length = 0 Then
            Return True
        End If

        lregex = New Regex(lstrPattern)
        '検査を行いtrueかfalseを返す
        rblnReturn = lregex.IsMatch(astrEMailAddress)

        Return rblnReturn

    End Function

    ''' <summary>電話番号であるか</summary>
    ''' <param name="astrTelefone">チェック対象の電話番号</param>
    ''' <returns>電話番号であればtrue</returns>
    ''' <remarks>0から始まる1~4桁|1~4桁|4桁|この形式</remarks>
    Public Shared Function isTelefone(ByVal astrTelefone As String) As Boolean

        Dim rblnReturn As Boolean = False
        ' Anchored: a leading 0 plus one to four more digits, then one to four digits, then
        ' exactly four, separated by hyphens. "03-1234-5678" passes and "0312345678" fails.
        Dim lstrPattern As String = "^0\d{1,4}-\d{1,4}-\d{4}$"

        Dim lregex As Regex

        '長さゼロの文字列ならヌル扱い
        If IsNothing(astrTelefone) OrElse astrTelefone.Length = 0 Then
            Return True
        End If

        lregex = New Regex(lstrPattern)
        '検査を行いtrueかfalseを返す
        rblnReturn = lregex.IsMatch(astrTelefone)

        Return rblnReturn

    End Function

    ''' <summary>英数字かどうか</summary>
    ''' <param name="astrAlphabet">チェック対象(数字か英字)</param>
    ''' <returns>データが英数字ならtrue</returns>
    ''' <remarks>英数字チェック</remarks>
    Public Shared Function isAlphabet(ByVal astrAlphabet As String) As Boolean

        Dim rblnReturn As Boolean = False
        Dim lstrPattern As String = "^[a-zA-Z0-9]+$"
        Dim lregex As Regex
        'チェック対象を半角に直す
        Dim lstrCheckTarget As String

        '長さゼロの文字列ならヌル扱い
        If IsNothing(astrAlphabet) OrElse astrAlphabet.Length = 0 Then
            Return True
        End If

        '引数をチェック対象に格納
        lstrCheckTarget = StrConv(astrAlphabet, VbStrConv.Narrow, 0)

        '正規表現
        lregex = New Regex(lstrPattern)
        '引数を正規表現に照らし合わせる
        rblnReturn = lregex.IsMatch(lstrCheckTarget)


        Return rblnReturn

    End Function

    ''' <summary>全角・半角が混合でないか</summary>
    ''' <param name="astrCheck">文字列</param>
    ''' <param name="aOneByteCheck">一バイト認定ならtrue</param>
    ''' <returns>全角・半角が混合されていなければtrue</returns>
    ''' <remarks>バイト数を求め文字列の数と比べる</remarks>
    Public Shared Function isCharacterByteNormality(ByVal astrCheck As String, ByVal aOneByteCheck As Boolean) As Boolean

        Dim rblnReturn As Boolean = False

        '長さゼロの文字列ならヌル扱い
        If IsNothing(astrCheck) OrElse astrCheck.Length = 0 Then
            Return True
        End If

        Dim lstrEncodeName As String = "Shift_JIS"
        '文字のバイトを求める
        Dim lcdeWork As System.Text.Encoding = System.Text.Encoding.GetEncoding(lstrEncodeName)
        ' Compares the Shift_JIS byte count with the character count: equal means every character
        ' is one byte, and double means every character is two. "abc" (3 bytes) passes only with
        ' aOneByteCheck True and "あいう" (6 bytes) only with it False. A mix such as "aあ" (3 bytes,
        ' 2 characters) always gives False.
        Dim lintByteSize As Integer = lcdeWork.GetByteCount(astrCheck)

        If lintByteSize = astrCheck.Length Then
            'サイズが文字列サイズと同じ場合は半角のみ
            If aOneByteCheck Then
                '一バイトチェックなら真
                rblnReturn = True
            End If
        ElseIf lintByteSize = astrCheck.Length * 2 Then
            'サイズが文字列サイズの2倍の場合は全角のみ
            If aOneByteCheck = False Then
                'ダブルバイトチェックなら真
                rblnReturn = True
            End If
        End If

        Return rblnReturn

    End Function

#End Region

End Class
