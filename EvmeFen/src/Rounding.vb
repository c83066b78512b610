''' <summary>四捨五入処理</summary>
''' <remarks></remarks>
Public Class Rounding

    ''' <summary>四捨五入処理</summary>
    ''' <remarks>四捨五入</remarks>
    Public Shared Function ToHalfAdjust(ByVal dValue As Decimal, ByVal iDigits As Integer) As Decimal

        Dim iRoundBase As Decimal
        'aを整数にする数
        iRoundBase = CDec(10 ^ iDigits)

        ' Rounds half away from zero through Double: 2.345 to 2 digits scales to 234.5,
        ' Floor(235.0) gives 235, and the result is 2.35. -2.345 gives Ceiling(-235.0) and so
        ' -2.35. With iDigits -1, 125 becomes 130.
        If dValue > 0 Then
            Return CDec(System.Math.Floor(CDbl(dValue * iRoundBase) + 0.5) / iRoundBase)
        Else
            Return CDec(System.Math.Ceiling(CDbl(dValue * iRoundBase) - 0.5) / iRoundBase)
        End If

    End Function

    ''' <summary>切り上げ処理</summary>
    ''' <remarks></remarks>
    Public Shared Function ToUpAdjust(ByVal dValue As Decimal, ByVal iDigits As Integer) As Decimal

        Dim iRoundBase As Decimal
        'aを整数にする数
        iRoundBase = 10 ^ iDigits

        ' Rounds away from zero: 1.231 to 2 digits becomes Ceiling(123.1) = 124, so 1.24, and
        ' -1.231 gives -1.24.
        If dValue > 0 Then
            Return System.Math.Ceiling(dValue * iRoundBase) / iRoundBase
        Else
            Return Math.Floor(dValue * iRoundBase) / iRoundBase
        End If

    End Function

    ''' <summary>切り捨て処理</summary>
    ''' <remarks></remarks>
    Public Shared Function ToDownAdjust(ByVal dValue As Decimal, ByVal iDigits As Integer) As Decimal

        Dim iRoundBase As Decimal

        'aを整数にする数
        iRoundBase = 10 ^ iDigits

        ' Truncates toward zero: 1.239 and -1.239 to 2 digits give 1.23 and -1.23.
        If dValue > 0 Then
            Return System.Math.Floor(dValue * iRoundBase) / iRoundBase
        Else
            Return System.Math.Ceiling(dValue * iRoundBase) / iRoundBase
        End If

    End Function

End Class
