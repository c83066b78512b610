''' <summary>
''' Convert処理共通クラス
''' </summary>
Public Class Converter

    ''' <summary>
    ''' Only Shared members are used, so the private constructor keeps this class from being
    ''' created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Nullを[String]型に変換する
    ''' もし一致しないで指定された場合[""]を変換後に返す
    ''' </summary>
    ''' <param name="aobj">変換される[オブジェクト]</param>
    ''' <param name="astrDefaultConvert">指定されない場合[""]</param>
    ''' <returns>変換した[String]</returns>
    Public Shared Function ConvNullToString(ByVal aobj As Object, _
                                            Optional ByVal astrDefaultConvert As String = "") As String

        Dim rtn As String = astrDefaultConvert
        Dim strResult As String = String.Empty

        ' DBNull and Nothing both give the default, but an empty string is returned as it is and
        ' does not get the default.
        If Not IsDBNull(aobj) _
        AndAlso Not IsNothing(aobj) Then
            rtn = aobj.ToString()
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' nullがnothingを[String]型に変換する
    ''' もし一致しないで指定された場合[""]を変換後に返す
    ''' </summary>
    ''' <param name="aobj">変換される[オブジェクト]</param>
    ''' <param name="astrDefaultConvert">指定されない場合[""]</param>
    ''' <returns>変換した[String]</returns>
    Public Shared Function ConvNothingToString(ByVal aobj As Object, _
                                               Optional ByVal astrDefaultConvert As String = "") As String

        Dim rtn As String = astrDefaultConvert
        Dim strResult As String = String.Empty

        ' Here an empty string also gives the default. DBNull.Value.ToString returns "", so DBNull
        ' gets the default through this same check.
        If Not IsNothing(aobj) _
        AndAlso aobj.ToString <> "" Then

            rtn = aobj.ToString()

        End If

        Return rtn

    End Function

    ''' <summary>
    ''' Dateを[　String　]型に変換する
    ''' もし一致しないで指定された場合[Empty]を変換後に返す
    ''' </summary>
    ''' <param name="adt">変換される[Date]</param>
    ''' <param name="astrFormat">指定されない場合["yyyy/MM/dd"]</param>
    ''' <param name="astrEmpty">もし一致しないで指定された場合["" / Empty]を変換後に返す</param>
    ''' <returns>変換した[String]</returns>
    Public Shared Function ConvDateToString(ByVal adt As DateTime, _
                                            Optional ByVal astrFormat As String = "yyyy/MM/dd", _
                                            Optional ByVal astrEmpty As String = "") As String
        ' 結果
        Dim strResult As String = String.Empty

        ' DateTime.MinValue, the value of a Date that was never set, is treated as "no date" and
        ' gives astrEmpty instead of a formatted value.
        If adt.Equals(DateTime.MinValue) Then
            strResult = astrEmpty
        Else
            strResult = adt.ToString(astrFormat)
        End If

        Return strResult
    End Function

    ''' <summary>
    ''' 入力れる文字を[　全角　カタカナ　ひらがな　]型に変換する
    ''' </summary>
    ''' <param name="str">変換される[　文字列　]</param>
    ''' <param name="isHiragana">ひらがな？(カタカナ)</param>
    ''' <returns>変換した[String]</returns>
    Public Shared Function ConvHiragana(str As String, _
                                        Optional isHiragana As Boolean = False) As String
        Dim rtn As String = str
        ' The hiragana branch also widens the text, and the other branch narrows it, so False
        ' gives half-width katakana.
        If isHiragana Then
            'ひらがな、全角に変換
            rtn = StrConv(StrConv(rtn, VbStrConv.Hiragana), VbStrConv.Wide)
        Else
            'カタカナ、半角に変換
            rtn = StrConv(StrConv(rtn, VbStrConv.Katakana), VbStrConv.Narrow)
        End If
        Return rtn
    End Function
    ''' <summary>
    ''' 1 or TRUE ,Null or FALSE に変換される
    ''' </summary>
    ''' <param name="str">変換文字列</param>
    ''' <returns>結果Boolean</returns>
    Public Shared Function ConvStringToBool(str As String) As Boolean

        ' Nothing and "" are handled before IsNumeric and CInt ever see the value.
        If IsNothing(str) OrElse str.Length = 0 Then
            Return False
        End If

        ' Any numeric text that rounds to a nonzero Integer is True, e.g. "2" or "-1". "0" and
        ' "0.4" fall through to the text check and end False.
        If IsNumeric(str) AndAlso CInt(str) <> 0 Then
            Return True
        End If

        ' The check ignores case, so "true", "On" and "ON" all count. Any other text is False.
        If str.ToUpper = "TRUE" OrElse str.ToUpper = "ON" Then
            Return True

        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' XX:XX 時間STRを分に変換
    ''' </summary>
    ''' <param name="TimeStr">変換文字列</param>
    Public Shared Function ConvTimeStrToMinuteVal(ByVal TimeStr As String) As Long

        Dim intHour As Long     '時
        Dim intMinute As Long   '分
        Dim lngReturn As Long = 0

        ' Only the first two parts are used, so "1:30:15" gives 90 and the seconds are dropped.
        Dim timeVal() As String = TimeStr.Split(":")

        ' Text without a colon gives 0 and is not parsed.
        If timeVal.Length < 2 Then
            Return lngReturn
        End If

        intHour = CLng(timeVal(0))
        intMinute = CLng(timeVal(1))

        ' Example: "02:30" gives 2 * 60 + 30 = 150.
        lngReturn = (intHour * 60) + intMinute

        Return lngReturn
    End Function

    ''' <summary>
    ''' XX:XX.x時間STRを時間に変換
    ''' </summary>
    ''' <param name="TimeStr">変換文字列</param>
    Public Shared Function ConvTimeStrToHourVal(ByVal TimeStr As String) As Double

        Dim intHour As Double     '時
        Dim intMinute As Double   '分
        Dim intSecond As Double   '秒
        Dim dblReturn As Double = 0

        Dim timeVal() As String = TimeStr.Split(":")

        If timeVal.Length < 2 Then
            Return dblReturn
        End If

        intHour = CDbl(timeVal(0))
        intMinute = CDbl(timeVal(1))
        intSecond = 0
        If timeVal.Length = 3 Then intSecond = CDbl(timeVal(2))

        ' Example: "1:30" gives 1 + 30 / 60 = 1.5 hours.
        If intMinute > 0 Then intMinute = intMinute / 60    '60分を1時間にする

        dblReturn = intHour + intMinute + (intSecond / 3600)

        Return dblReturn
    End Function

    ''' <summary>
    ''' 分から時間STRに変換
    ''' HH:MMデフォルト
    ''' </summary>
    ''' <param name="MinuteVal">変換分</param>
    ''' <param name="IsZeroToBlank">0の場合、空白する</param>
    Public Shared Function ConvMinuteValToTimeStr(ByVal MinuteVal As Long, _
                                                  Optional ByVal IsZeroToBlank As Boolean = False) As String

        Dim strReturn As String = "00:00"

        ' Zero and negative minutes never reach the formatting. They give "00:00", or "" when
        ' IsZeroToBlank is set.
        If MinuteVal <= 0 Then
            If IsZeroToBlank Then
                strReturn = String.Empty
            End If
            Return strReturn
        End If

        ' Hours are not wrapped at 24. 1500 gives "25:00" and 125 gives "02:05". Padding sets only
        ' a minimum width, so 100 or more hours gives three digits.
        Dim HH As String = CInt(Fix(MinuteVal / 60)).ToString.PadLeft(2, CChar("0"))
        Dim wkColon As String = ":"

        Dim MM As String = (MinuteVal Mod 60).ToString.PadLeft(2, CChar("0"))

        strReturn = HH & wkColon & MM

        Return strReturn
    End Function

    ''' <summary>
    ''' 時間から時間STRに変換
    ''' </summary>
    Public Shared Function ConvHourValToTimeStr(ByVal HourVal As Double) As String

        ' CLng rounds to the nearest minute, e.g. 1.5 hours gives 90, which gives "01:30".
        Return Converter.ConvMinuteValToTimeStr(CLng(HourVal * 60))

    End Function

    ''' <summary>
    ''' 分から小数点の時間に変換
    ''' </summary>
    ''' <param name="MinuteVal">分			</param>
    ''' <param name="Disits">小数点桁数		既定値  2		</param>
    Public Shared Function ConvMinuteValToHourVal(ByVal MinuteVal As Long, Optional ByVal Disits As Integer = 2) As Double

        Dim ReturnValue As Double = 0

        ' Zero returns before Calculation.RoundOff is called. Example: 90 minutes gives 1.5.
        If MinuteVal = 0 Then
            Return ReturnValue
        End If

        Return Calculation.RoundOff(MinuteVal / 60, Disits)

    End Function
    ''' <summary>
    ''' 分から小数点の時間に変換
    ''' </summary>
    ''' <param name="MinuteVal">分			</param>
    ''' <param name="Disits">小数点桁数		既定値  2		</param>
    Public Shared Function ConvMinuteValToHourVal(ByVal MinuteVal As Object, Optional ByVal Disits As Integer = 2) As Double

        ' CLng turns Nothing into 0. Text that is not numeric throws InvalidCastException here.
        Return Converter.ConvMinuteValToHourVal(CLng(MinuteVal), Disits)

    End Function

    ''' <summary>
    ''' 分から小数点の時間に変換
    ''' </summary>
    ''' <param name="MinuteVal">分			</param>
    ''' <param name="IsZeroToBlank">0の場合、空白する			    </param>
    ''' <param name="NumberFormat">小数点桁数記号	例 "0.0"				    </param>
    ''' <param name="Disits">小数点桁数		既定値  2		</param>
    Public Shared Function ConvMinuteValToHourVal(ByVal MinuteVal As Object, _
                                                  ByVal IsZeroToBlank As Boolean, _
                                                  Optional ByVal NumberFormat As String = "", _
                                                  Optional ByVal Disits As Integer = 2) As String

        Dim ReturnValue As String = "0"
        Dim dblReturn As Double = 0

        ' Nothing, DBNull, text that is not numeric and zero all take this path. OrElse keeps CLng
        ' from running on a value that is not numeric.
        If Not IsNumeric(MinuteVal) OrElse CLng(MinuteVal) = 0 Then
            If IsZeroToBlank Then
                ReturnValue = String.Empty
            Else
                If NumberFormat.Length > 0 Then
                    ' With a format such as "0.0", zero comes back as "0.0" instead of "0".
                    ReturnValue = dblReturn.ToString(NumberFormat)
                End If
            End If
            Return ReturnValue
        End If

        dblReturn = Calculation.RoundOff(CDbl(MinuteVal) / 60, Disits)

        If NumberFormat.Length > 0 Then
            ReturnValue = dblReturn.ToString(NumberFormat)
        Else
            ReturnValue = dblReturn.ToString
        End If

        Return ReturnValue

    End Function

    ''' <summary>
    ''' 小数点の時間を分に変換
    ''' </summary>
    Public Shared Function ConvHourValToMinuteVal(ByVal HourVal As Double) As Long

        ' The result is a whole number of minutes, e.g. 1.25 hours gives 75.
        Return CLng(Calculation.RoundOff(HourVal * 60, 0))

    End Function
    ''' <summary>
    ''' 小数点の時間を分に変換
    ''' </summary>
    Public Shared Function ConvHourValToMinuteVal(ByVal HourVal As Object) As Long

        Return CLng(Calculation.RoundOff(CDbl(HourVal) * 60, 0))

    End Function

    ''' <summary>
    ''' [System.DateTime]和暦　年月　YYYY年MM月を[String]変換する機能
    ''' </summary>
    ''' <remarks>
    ''' format　ggyy年MM月dd日
    ''' 年号を省略する(R , H ...)
    ''' </remarks>
    Public Shared Function ConvDateToJpDate(ByVal DateStr As DateTime _
                                            , Optional ByVal dateFormat As String = "ggyy年MM月dd日" _
                                            , Optional ByVal ggReplace As Boolean = True) As String

        Dim strStringDate As String = String.Empty
        ' The Japanese calendar is set on this new culture object only, so the thread's culture is
        ' never changed.
        Dim cultureInfoJPN As New System.Globalization.CultureInfo("ja-JP")

        ' A Date compared with Nothing tests for DateTime.MinValue, which gives "".
        If DateStr = Nothing Then Return strStringDate

        'Currentはjapanese calendar
        cultureInfoJPN.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar

        '和暦変換完成
        strStringDate = DateStr.ToString(dateFormat, cultureInfoJPN)

        ' Only a leading era name is changed to one letter, e.g. "平成" becomes "H". A format that
        ' does not start with "gg" is left as it is.
        If ggReplace Then
            If strStringDate.StartsWith("令和") Then
                Return strStringDate.Replace("令和", "R")
            ElseIf strStringDate.StartsWith("平成") Then
                Return strStringDate.Replace("平成", "H")
            ElseIf strStringDate.StartsWith("昭和") Then
                Return strStringDate.Replace("昭和", "S")
            ElseIf strStringDate.StartsWith("大正") Then
                Return strStringDate.Replace("大正", "T")
            ElseIf strStringDate.StartsWith("明治") Then
                Return strStringDate.Replace("明治", "M")
            End If

        End If

        Return strStringDate

    End Function

    ''' <summary>
    ''' 文字列　にバイト単位で　1バイト以上、バイト数以下を指定可能
    ''' </summary>
    ''' <param name="strMoji">文字列</param>
    ''' <param name="intByte">バイト数</param>
    ''' <remarks>
    ''' バイト数は 1バイト以上、バイト数以下を指定可能
    ''' 1バイトで3バイト
    ''' </remarks>
    Public Shared Function CutByte(ByVal strMoji As String, _
                            ByVal intByte As Integer) As String

        ' In VB, Nothing also equals "" here, so Nothing gives "".
        If strMoji = "" Then Return ""

        Dim batByte() As Byte
        Dim intCheckByte As Integer
        Dim intTotalByte As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strMoji)
        ' A length of 0, or one past the end, means the whole string.
        If (intByte = 0) OrElse (intByte > intTotalByte) Then intByte = intTotalByte
        intCheckByte = intByte

        Dim intCutByte As Integer
        Dim e As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

        ReDim batByte(intByte - 1)
        ' Copying a byte count that ends inside a double-byte character leaves part of that
        ' character. The checks below drop the last character in that case.
        Array.Copy(e.GetBytes(strMoji), 0, batByte, 0, intByte)
        ' Mono decodes that part as "・" and a NUL; without the NUL it is as on Windows.
        Dim str As String = e.GetString(batByte).TrimEnd(ChrW(0))

        intCutByte = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str)

        ' Input of a single byte is returned without any trimming.
        If intTotalByte = 1 Then
            '1バイトは全部）
            Return str
        ElseIf intCheckByte = intCutByte - 1 Then
            '末尾が全角文字の場合
            Return str.Substring(0, str.Length - 1)
        Else
            ' The cut ends on a whole character, so the result is returned as it is.
            Return str
        End If
    End Function
    ''' <summary>
    ''' 数値、0変換
    ''' </summary>
    ''' <param name="Target">対象</param>
    ''' <returns>0か数値を変換される</returns>
    Public Shared Function ConvZero(ByVal Target As Object) As Decimal

        ' Any value CDec cannot convert, e.g. "abc", is caught and gives 0.
        Dim rtn As Decimal = 0
        Try
            If IsNothing(Target) OrElse _
               IsDBNull(Target) OrElse _
               Target.ToString() = "" Then
                rtn = 0
            Else
                rtn = CDec(Target)
            End If
        Catch

        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' 型変換　false
    ''' </summary>
    ''' <param name="Target">対象</param>
    ''' <returns>bool⇒false 設定される</returns>
    Public Shared Function ConvFalse(ByVal Target As Object) As Boolean
        Dim rtn As Boolean = False
        Try
            ' The late-bound comparison with False treats "0" as False. Text that cannot be
            ' compared, e.g. "abc", throws inside the Try and gives False.
            If IsNothing(Target) OrElse _
               IsDBNull(Target) OrElse _
               Target.ToString() = "" OrElse _
               Target = False Then
                rtn = False
            Else
                rtn = True
            End If
        Catch

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' 一つを一つに換える処理
    ''' </summary>
    ''' <param name="Target">対象</param>
    ''' <param name="strConversion">変換される文字列</param>
    ''' <param name="objSource">変換元</param>
    ''' <returns>変換された</returns>
    Public Shared Function ConvString(ByVal Target As Object, _
                               Optional ByVal strConversion As String = "", _
                               Optional ByVal objSource As Object = "") As Object

        Dim rtn As Object = Nothing

        ' An empty target gets strConversion, so the result is strConversion or Target.ToString.
        If IsNothing(Target) OrElse _
           IsDBNull(Target) OrElse _
           Target.ToString() = "" Then

            rtn = strConversion

        Else

            ' The default objSource "" turns off the match, so only an empty target is replaced.
            If objSource.ToString <> "" AndAlso Target = objSource Then

                rtn = strConversion

            Else

                rtn = Target.ToString

            End If

        End If


        Return rtn

    End Function

End Class
