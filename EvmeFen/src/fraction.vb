''' <summary>
''' 端数処理機能
''' </summary>
Public Class fraction

    ''' <summary>
    ''' 指定された桁位置で切り上げる
    ''' </summary>
    ''' <param name="dValue">丸め対象の倍精度浮動小数点数。</param>
    ''' <param name="iDigits">結果の小数点以下の有効桁数。</param>
    ''' <returns>dValue を 0 から離れる方向に丸めた数値。</returns>
    ''' <remarks>
    ''' Math.Ceiling を使用し正の数を切り上げる
    ''' Math.Floor を使用し負の数を切り上げる
    ''' </remarks>
    Public Shared Function ToUpAdjust(ByVal dValue As Double, _
                                      ByVal iDigits As Integer) As Double

        Dim dc As Double
        ' Example: iDigits 1 gives dc = 10.
        dc = Math.Pow(10, iDigits)
        If dValue > 0 Then
            ' Any remainder past the last digit raises the value. 1.05 gives 10.5, raised
            ' to 11, which is 1.1. 1.001 gives 10.01, raised to 11, which is 1.1.
            Return Math.Ceiling(CDec(dValue * dc)) / dc
        Else
            Return Math.Floor(CDec(dValue * dc)) / dc
        End If

    End Function

End Class
