''' <summary>
''' Rounds doubles to a number of decimal places by scaling with a power of ten, rounding to an
''' integer and dividing back. One helper rounds halves up, so -2.5 gives -2, and another rounds
''' halves away from zero. A third always rounds away from zero, stepping back one unit when scaling
''' error overshoots: at one digit, 1.21 gives 1.3 while 1.1 stays 1.1.
''' </summary>
Public Class Calculation
    ''' <summary>
    ''' 四捨五入
    ''' </summary>
    ''' <param name="adblOffValue">対象値</param>
    ''' <param name="aintDitigs">少数点以下桁数</param>
    Public Shared Function RoundOff(ByVal adblOffValue As Double, Optional ByVal aintDitigs As Integer = 0) As Double

        Dim ldblCoefficient As Double = Math.Pow(10, Double.Parse(aintDitigs.ToString))

        Return Math.Floor(adblOffValue * ldblCoefficient + 0.5) / ldblCoefficient
    End Function

    Public Shared Function Round(ByVal val As Double, Optional ByVal Digit As Integer = 1) As Double
        Dim cd As Double = Math.Pow(10, Digit)

        If val > 0 Then
            Return Math.Floor(val * cd + 0.5) / cd
        Else
            Return Math.Ceiling(val * cd - 0.5) / cd
        End If
    End Function

    Public Shared Function RoundUp(ByVal val As Double, Optional ByVal Digit As Integer = 1) As Double
        Dim cd As Double = Math.Pow(10, Digit)

        If val > 0 Then
            Dim c As Double = Math.Ceiling(val * cd)
            If (c - 1) / cd >= val Then c -= 1
            Return c / cd
        Else
            Dim f As Double = Math.Floor(val * cd)
            If (f + 1) / cd <= val Then f += 1
            Return f / cd
        End If
    End Function

End Class
