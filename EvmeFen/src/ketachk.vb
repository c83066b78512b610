''' <summary>
''' Ankchk returns False in three cases: when FLG is 0 and text is Nothing or blank after Trim (it
''' stops there), when text contains a single quote, or when Len(text) is above MaxKeta or below
''' MinKeta. Otherwise it returns True. A nonzero FLG skips only the blank check, so MinKeta still
''' applies.
''' </summary>
Public Class ketachk

    '///////////////////////////////////////////////////////////////////////////////
    ' *機能     :文字列の桁数が範囲内にあるかチェックする
    ' *返り値   : 正しい場合TRUE、間違えている場合FALSE
    ' *機能補足 : text          =テキスト
    '           : MaxKeta       = 最大桁数を指定
    '///////////////////////////////////////////////////////////////////////////////
    Public Shared Function Ankchk(ByVal text As Object, ByVal MaxKeta As Byte, ByVal MinKeta As Byte, ByVal FLG As Byte) As Boolean
        Ankchk = True
        If (IsNothing(text) Or Trim(text) = "") And FLG = 0 Then
            Ankchk = False
            Exit Function
        End If
        If InStr(text, "'") <> 0 Then
            Ankchk = False
        End If
        If Len(text) > MaxKeta Then
            Ankchk = False
        End If
        If Len(text) < MinKeta Then
            Ankchk = False
        End If

        Return Ankchk

    End Function
End Class
