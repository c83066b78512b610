''' <summary>
''' <h1>存在する日付をチェックする機能</h1>
''' <remarks>存在する日付をチェックする機能</remarks>
''' </summary>
Public Class DateChk

    ''' <summary>
    ''' 存在する日付をチェックする機能
    ''' </summary>
    ''' <remarks>年・月・日に何も入力されなかった場合、日付はチェックしない。</remarks>
    Public Shared Function IsDate(ByVal iYear As Integer, _
                                  ByVal iMonth As Integer, _
                                  ByVal iDay As Integer) As Boolean


        Dim mDays As Integer    ' 月末日

        ' 年の範囲チェック
        If Date.MinValue.Year <= iYear AndAlso _
                iYear <= Date.MaxValue.Year Then
            ' OK
        Else
            ' The years of Date.MinValue and Date.MaxValue limit the year to 1 through 9999. This
            ' check also keeps the DaysInMonth call below from getting a year it can't take.
            Return False
        End If

        ' 月の範囲チェック
        If Date.MinValue.Month <= iMonth AndAlso _
                iMonth <= Date.MaxValue.Month Then
            ' OK
        Else
            ' The months of MinValue and MaxValue are 1 and 12. Checking the month before
            ' DaysInMonth avoids the exception that call raises for a month out of range.
            Return False
        End If

        ' 月末日を取得
        mDays = Date.DaysInMonth(iYear, iMonth)

        ' 日の範囲チェック
        If Date.MinValue.Day <= iDay AndAlso _
                iDay <= mDays Then
            ' OK
        Else
            ' Leap years are handled through DaysInMonth. (2023, 2, 29) gives False because
            ' February has 28 days, and (2024, 2, 29) gives True.
            Return False
        End If

        ' OK - 戻り値をセット
        Return True
    End Function


End Class
