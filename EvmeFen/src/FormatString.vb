' Reformats date text for display. Each method returns "" for Nothing or empty input. Text that
' can't be read as a date is returned unchanged rather than raising an error. Parsing with IsDate
' and DateTime.Parse follows the current culture, as do the "D" and "d" patterns.
Imports Microsoft.VisualBasic

Public Class FormatString

    ''' <summary>
    ''' A private constructor stops instances from being created; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 文字列を日付文字列に変換する機能
    ''' </summary>
    ''' <param name="DateString">変換対象文字列</param>
    ''' <param name="FormatString">日付フォーマット</param>
    ''' <returns>返還した日付文字列を返す</returns>
    Public Shared Function ToDateStr(ByVal DateString As String _
                                     , Optional ByVal FormatString As String = "yyyy/MM/dd") As String

        Dim str As String = DateString
        ' Nothing and "" both give "", so callers can pass unset fields straight through.
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        ' Only text that IsDate accepts is reformatted. Under a culture that reads it, "2024-4-5"
        ' becomes "2024/04/05", and "abc" is returned as it is.
        If IsDate(str) Then
            str = DateTime.Parse(str).ToString(FormatString)
        End If

        Return str

    End Function

    ''' <summary>
    ''' 文字列を日時文字列に変換する機能
    ''' </summary>
    ''' <param name="DateTimeString">変換対象文字列</param>
    ''' <param name="FormatString">日時フォーマット</param>
    ''' <returns>返還した日時文字列を返す</returns>
    Public Shared Function ToDateTimeStr(ByVal DateTimeString As String _
                                     , Optional ByVal FormatString As String = "yyyy/MM/dd HH:mm") As String

        Dim str As String = DateTimeString
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        ' This works like ToDateStr but keeps the time. "2024/4/5 9:07" gives "2024/04/05 09:07"
        ' by default.
        If IsDate(str) Then
            str = DateTime.Parse(str).ToString(FormatString)
        End If

        Return str

    End Function

    ''' <summary>
    ''' 文字列[yyyyMMdd]を[（出力フォーマット）]文字列に変換する機能
    ''' </summary>
    ''' <param name="DateString">変換対象文字列</param>
    ''' <returns>返還した日付文字列を返す</returns>
    ''' <remarks>
    ''' 文字列[yyyyMMdd]を[（出力フォーマット）]文字列に変換する機能
    ''' </remarks>
    Public Shared Function ToDateStrJP(ByVal DateString As String) As String

        Dim str As String = DateString
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        If IsDate(str) Then
            ' The text is the culture's long date followed by the short weekday name in full-width
            ' parentheses. DayOfWeek counts from 0 for Sunday, so +1 matches WeekdayName with
            ' Sunday as day 1. Under ja-JP, "2024/04/05" gives "2024年4月5日（金）".
            str = DateTime.Parse(str).ToString("D") & "（" & WeekdayName(CInt(DateTime.Parse(str).DayOfWeek) + 1, True, FirstDayOfWeek.Sunday) & "）"
        End If

        Return str

    End Function

    ''' <summary>
    ''' 文字列[yyyyMMdd]を[（出力フォーマット）]文字列に変換する機能
    ''' </summary>
    ''' <param name="DateString">変換対象文字列</param>
    ''' <returns>返還した日付文字列を返す</returns>
    ''' <remarks>
    ''' 文字列[yyyyMMdd]を[（出力フォーマット）]文字列に変換する機能
    ''' </remarks>
    Public Shared Function ToDateStrJP_YM(ByVal DateString As String) As String

        Dim str As String = DateString
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        If IsDate(str) Then
            ' The year is padded with zeros to 4 digits and the month with a space to 2 places.
            ' "2024/4/5" gives "2024年 4月".
            str = DateTime.Parse(str).Year.ToString().PadLeft(4, "0"c) & "年" & DateTime.Parse(str).Month.ToString().PadLeft(2, " "c) & "月"
        End If

        Return str

    End Function

    ''' <summary>
    ''' 文字列[yyyyMM]を[（出力フォーマット）]文字列に変換する機能
    ''' </summary>
    ''' <param name="DateString">変換対象文字列</param>
    ''' <returns>返還した日付文字列を返す</returns>
    ''' <remarks>
    ''' 文字列[yyyyMM]を[（出力フォーマット）]文字列に変換する機能
    ''' </remarks>
    Public Shared Function ToDateStrYMJP(ByVal DateString As String) As String

        Dim str As String = DateString
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        ' Only text of exactly 6 characters whose last two are numeric is reformatted. CInt drops
        ' the leading zero of the month, so "04" becomes " 4".
        If DateString.Length = 6 AndAlso IsNumeric(str.Substring(4, 2)) Then
            str = str.Substring(0, 4) & "年" & CInt(str.Substring(4, 2)).ToString().PadLeft(2, " "c) & "月"
        End If

        Return str

    End Function

    ''' <summary>
    ''' 文字列[yyyyMM]を[（出力フォーマット）]文字列に変換する機能
    ''' </summary>
    ''' <param name="DateString">変換対象文字列</param>
    ''' <returns>返還した日付文字列を返す</returns>
    Public Shared Function ToDateStrYM(ByVal DateString As String) As String

        Dim str As String = DateString
        If str Is Nothing OrElse str.Length.Equals(0) Then
            Return String.Empty
        End If

        ' Only the length is checked. "202404" gives "2024/04", and PadLeft changes nothing
        ' because Substring already returns 2 characters. Text of any other length is returned
        ' unchanged.
        If DateString.Length = 6 Then
            str = str.Substring(0, 4) & "/" & str.Substring(4, 2).PadLeft(2, " "c)
        End If

        Return str

    End Function

    ''' <summary>
    ''' [yyyy/MM]から[yyyy/MM/dd]へ
    ''' </summary>
    ''' <param name="DateString">[yyyy/MM]の文字列</param>
    ''' <returns>[yyyy/MM/dd]の文字列</returns>
    ''' <remarks>
    ''' [yyyy/MM]から[yyyy/MM/dd]の文字列へ
    ''' 半角全角を自動的判断して　日の取得部分は　01日に設定する
    ''' もし判断なし場合　[yyyy/MM/01]のままには設定される
    ''' </remarks>
    Public Shared Function ToDateStrYMFromYM(ByVal DateString As String) As String

        Dim wkDaySuffix As String

        '全て半角全角を半角にする
        Dim strdate As String = StrConv(DateString, VbStrConv.Narrow)

        'Default
        wkDaySuffix = "/"

        '半角全角の判断
        If strdate.IndexOf("/"c) > 0 Then
            '[/]の場合
            wkDaySuffix = "/01"
        ElseIf strdate.IndexOf("."c) > 0 Then
            '[.]の場合
            wkDaySuffix = ".01"
        ElseIf strdate.IndexOf("-"c) > 0 Then
            '[-]の場合
            wkDaySuffix = "-01"
        End If

        ' Text that still doesn't read as a date is returned in its half-width form, not as the
        ' original input.
        If IsDate(strdate & wkDaySuffix) Then
            '日付に変換か可能かどうか判定
            Dim wkdate As String = Date.Parse(strdate & wkDaySuffix).ToString("d")
            ' The first 7 characters of the short date are kept. With a short date pattern of
            ' "yyyy/MM/dd", "2024-4" becomes "2024/04".
            strdate = wkdate.Substring(0, 7)
        End If

        Return strdate

    End Function

End Class
