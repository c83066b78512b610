''' <summary>
''' Computes consumption tax on an amount and rounds it at a given decimal place. For tax-inclusive
''' input ("1"), the tax is the amount minus amount / (1 + rate). For tax-exclusive input ("0"), it
''' is amount times rate. The rate is a fraction.
''' </summary>
Public Class TaxCalculation
    ''' <summary>
    ''' 税額計算
    ''' </summary>
    ''' <param name="decAmount">入力金額</param>
    ''' <param name="decRate">消費税率</param>
    ''' <param name="strTax">消費税設定(0:外税、1:内税)</param>
    ''' <param name="strRound">消費税端数処理(0:四捨五入、1:切り上げ、2:切捨て)</param>
    ''' <param name="intMarume">小数点第n位を丸める</param>
    ''' <returns>税額</returns>
    ''' <remarks></remarks>
    Public Shared Function Calculation(ByVal decAmount As Decimal, ByVal decRate As Decimal, Optional ByVal strTax As String = "0", _
                                       Optional ByVal strRound As String = "0", Optional ByVal intMarume As Integer = 0) As Decimal

        Dim decTaxC As Decimal = 0
        Dim decCA As Decimal = 0
        Select Case strTax
            Case "1"
                ' Example: 1100 at rate 0.1 gives 1100 / 1.1 = 1000, so the tax is 100. The
                ' exclusive case for 1000 also gives 100.
                decCA = decAmount / (1 + decRate)
                decTaxC = decAmount - decCA                                 '消費税
            Case "0"
                decTaxC = decAmount * decRate                               '消費税
        End Select

        ' Any strTax other than 0 or 1, or any strRound other than 0, 1 or 2, returns 0.
        Dim decTax As Decimal = 0
        '消費税端数処理
        Select Case strRound
            Case "0" '四捨五入の設定の場合
                decTax = Rounding.ToHalfAdjust(decTaxC, intMarume)          '四捨五入
            Case "1"
                decTax = Rounding.ToUpAdjust(decTaxC, intMarume)            '切り上げ
            Case "2"
                decTax = Rounding.ToDownAdjust(decTaxC, intMarume)          '切り捨て
        End Select

        Return decTax
    End Function
End Class
