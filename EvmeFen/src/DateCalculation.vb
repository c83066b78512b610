' Works out the dates that bound a closing period from a "year/month" string, a closing day and a
' month offset. EndDate gives the last day of the period and StartDate gives its first day, with
' 31 standing for the month end. CalculationYM only shifts a year and month. Each method parses
' YearMonth with CDate, so the text must be readable as a date in the current culture.
Imports System
Imports Microsoft.VisualBasic

''' <summary>
'''  [int]の[CloseDay] [string]の[YearMonth]と[int]の[AfterMonth]に 
''' [AfterMonth]ヶ月後の[CloseDay]日を[yyy/MM/dd]形式で計算する機能
''' </summary>
Public Class DateCalculation

    Public Shared Function EndDate(ByVal CloseDay As Integer, _
                                   ByVal YearMonth As String, _
                                   Optional ByVal AfterMonth As Integer = 0) As String

        Dim workDate As Date
        Dim calcDate As Date
        Dim afterEndMonth As Integer

        ' A CloseDay of 31 means the month end. For EndDate(31, "2024/01", 1), the month is moved
        ' forward AfterMonth+1 = 2 months to 2024/03/01, and going back 1 day gives 2024/02/29.
        If CloseDay = 31 Then
            '月末の場合

            afterEndMonth = AfterMonth + 1

            workDate = CDate(YearMonth)
            calcDate = workDate.AddMonths(afterEndMonth)

            '前月の末日に変換
            calcDate = calcDate.AddDays(-calcDate.Day)

        Else
            '月末以外の場合

            workDate = CDate(YearMonth)
            calcDate = workDate.AddMonths(AfterMonth)

            ' CDate of a year and month gives day 1, so adding CloseDay-1 lands on the closing
            ' day. For example, EndDate(20, "2024/01", 0) gives 2024/01/20.
            calcDate = calcDate.AddDays(CloseDay - 1)

        End If

        Return Format(calcDate, "yyyy/MM/dd")

    End Function

    Public Shared Function StartDate(ByVal CloseDay As Integer, _
                                     ByVal YearMonth As String, _
                                     Optional ByVal AfterMonth As Integer = 0) As String

        Dim workDate As Date
        Dim calcDate As Date
        Dim afterStartMonth As Integer

        If CloseDay = 31 Then
            '月末の場合

            afterStartMonth = AfterMonth + 1

            workDate = CDate(YearMonth)
            ' StartDate(31, "2024/01", 0) moves one month to 2024/02/01. AddDays(-Day+1) then adds
            ' 0, so the period starts on 2024/02/01, the first day after the month-end close.
            calcDate = workDate.AddMonths(afterStartMonth)

            '当月の初日に変換
            calcDate = calcDate.AddDays(-calcDate.Day + 1)

        Else
            '月末以外の場合

            workDate = CDate(YearMonth)
            calcDate = workDate.AddMonths(AfterMonth)

            ' Adding CloseDay instead of CloseDay-1 gives the day after the close. StartDate(20,
            ' "2024/01", 0) gives 2024/01/21, one day after EndDate(20, "2024/01", 0).
            calcDate = calcDate.AddDays(CloseDay)

        End If

        Return Format(calcDate, "yyyy/MM/dd")

    End Function

    ''' <summary>
    ''' [YYYY/MM]ヶ月の後を[YYYY/MM]形式で計算する機能
    ''' </summary>
    Public Shared Function CalculationYM(ByVal YearMonth As String, _
                                            ByVal AfterMonth As Integer) As String

        Dim workDate As Date
        Dim calcDate As Date

        Dim afterStartMonth As Integer = AfterMonth

        ' For example, CalculationYM("2024/11", 3) gives "2025/02". The year changes through
        ' AddMonths.
        workDate = CDate(YearMonth)
        calcDate = workDate.AddMonths(afterStartMonth)

        Return Format(calcDate, "yyyy/MM")

    End Function

End Class
