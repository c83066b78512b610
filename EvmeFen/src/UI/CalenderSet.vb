' Builds a DataTable named selCal with one row per day of a date range. Each row holds the day in
' CalDate and its weekday as one Japanese character in CalYobi.
Namespace UI
Public Class CalenderSet


    ''' <summary>
    ''' 指定された範囲の日付帯を、データテーブルとして返します
    ''' もちろん、年跨ぎもOK
    ''' </summary>
    ''' <param name="startDate">開始日付</param>
    ''' <param name="endDate">終了日付</param>
    ''' <returns>指定範囲のカレンダーデータテーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectCalender(ByVal startDate As Date, ByVal endDate As Date) As DataTable

        '戻り値変数
        Dim retCalender As New DataTable("selCal")

        Dim col As DataColumn = retCalender.Columns.Add("CalDate", Type.GetType("System.String"))
        retCalender.Columns.Add("CalYobi", Type.GetType("System.String"))

        '取得期間
        Dim daySpan As Integer = endDate.Subtract(startDate).Days

        ' Days counts whole days and the loop includes both ends, so dates three days apart give
        ' four rows. An end before the start makes daySpan negative and returns an empty table.
        For i As Integer = 0 To daySpan

            Dim drCalender As DataRow = retCalender.NewRow()

            '取得日付は１日づつ加算する
            drCalender("CalDate") = startDate.AddDays(i)
            '取得日付の曜日を求めて整形
            Select Case startDate.AddDays(i).DayOfWeek
                ' The seven cases cover every DayOfWeek value, so every row gets a weekday.
                Case DayOfWeek.Sunday
                    drCalender("CalYobi") = "日"
                Case DayOfWeek.Monday
                    drCalender("CalYobi") = "月"
                Case DayOfWeek.Tuesday
                    drCalender("CalYobi") = "火"
                Case DayOfWeek.Wednesday
                    drCalender("CalYobi") = "水"
                Case DayOfWeek.Thursday
                    drCalender("CalYobi") = "木"
                Case DayOfWeek.Friday
                    drCalender("CalYobi") = "金"
                Case DayOfWeek.Saturday
                    drCalender("CalYobi") = "土"
            End Select

            '１行登録
            retCalender.Rows.Add(drCalender)

        Next

        '処理結果を返す
        Return retCalender

    End Function
End Class
End Namespace
