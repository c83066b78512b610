''' <summary>
''' Wraps Double.TryParse with NumberStyles.Any and the current culture, so separators, parentheses
''' and exponents are accepted, and Nothing returns False without throwing.
''' </summary>
Public Class NumericChkClass

    ''' <summary>
    ''' TryParse関数を用いて判定関数に置き換える
    ''' </summary>
    ''' <param name="stTarget">判定する対象</param>
    ''' <returns>判定結果</returns>
    ''' <remarks>例外判定が入らないため、バグが少なくなる</remarks>
    Public Shared Function IsNumeric(ByVal stTarget As String) As Boolean

        Const iNumberStyles As Integer = System.Globalization.NumberStyles.Any
        Dim dReturnValue As Double = 0

        Return Double.TryParse(stTarget, iNumberStyles, Nothing, dReturnValue)

    End Function

End Class
