''' <summary>
''' 固定長の文字列処理クラス
''' </summary>
Public Class FixedLength

    ''' <summary>
    ''' 文字列の中のバイト文字列を取得する関数
    ''' </summary>
    ''' <param name="str">処理対象文字列</param>
    ''' <param name="Start">取得開始位置</param>
    ''' <param name="Length">取得サイズ（バイト数）</param>
    ''' <returns>うまく取得できればバイト格納数分の文字列を返す
    '''          失敗した場合は Nothing を返す</returns>
    ''' <remarks>SubStringのバイト対応版</remarks>
    Public Shared Function MidB(ByVal str As String, _
                                ByVal Start As Integer, _
                                Optional ByVal Length As Integer = 0) As String

        ' 空文字
        If str = "" Then
            ' Empty input and Nothing both give "".
            Return ""
        End If

        ' Start is 1-based and Length is counted in Shift-JIS bytes.
        Dim byteArr() As Byte  ' バイト配列

        ' 最大値の取得
        Dim l As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1

        ' 取得パラメータを全部とする場合と、実際の格納数が指定数以下の場合
        If Length = 0 OrElse Length > l Then
            ' Example: a 10-byte string with Start 3 gives at most 8 bytes.
            Length = l
        End If

        Dim realLength As Integer
        Dim sj As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")
        ReDim byteArr(Length - 1)
        ' Start - 1 turns the 1-based position into the array offset.
        Array.Copy(sj.GetBytes(str), Start - 1, byteArr, 0, Length)
        ' Mono decodes a cut double-byte character as "・" and a NUL; without the NUL it is as on Windows.
        Dim returnStr As String = sj.GetString(byteArr).TrimEnd(ChrW(0))

        ' 実取得サイズを算出
        realLength = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(returnStr)

        ' A cut inside a double-byte character leaves a broken last character, which is removed.
        If Length = realLength - 1 Then
            ' 次の文字が、２バイト文字の場合は取得する
            Return returnStr.Substring(0, returnStr.Length - 1)
        Else
            ' 次の文字が、１バイト文字の場合は取得しない
            Return returnStr
        End If

    End Function
End Class
