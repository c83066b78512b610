'///////////////////////////////////////////////////////////////////////////////
' *機能     :特定の文字でデータを切る関数
' *機能説明 : 右から特定の文字を見つけて、その文字の前後の文字列を返す。 
' *返り値   : 見つかればTrue
'///////////////////////////////////////////////////////////////////////////////
Public Class PullOut

    Private Sub New()
    End Sub

    '　指定の文字で切る
    Public Shared Function PullOutFromEndString(ByVal astr As String,
                                                ByVal astrApoint As String,
                                                ByRef rstrFirstData As String,
                                                ByRef rstrLastData As String) As Boolean
        ' Scans backwards from the last character, so the split is at the rightmost occurrence:
        ' "a\b\c" with "\" gives "a\b" and "c" and returns True. Only a one-character astrApoint
        ' can match, because each step compares a single character.
        Dim rblnReturn As Boolean = False
        Dim llngLen As Integer
        Dim llngCnt As Integer
        Dim lstrChar As String
        Dim lstrFirst As String = String.Empty
        Dim lstrLast As String = String.Empty
        ' For Nothing or empty input the ByRef outputs are not assigned and False is returned.
        ' Non-empty input without the character sets both outputs to empty strings.
        If Not IsDBNull(astr) AndAlso Not IsNothing(astr) AndAlso astr.Length > 0 Then
            llngLen = astr.Length
            For llngCnt = llngLen To 1 Step -1
                ' Mid here resolves to this class's own 1-based Mid overloads.
                lstrChar = Mid(astr, llngCnt, 1)
                If lstrChar = astrApoint Then
                    If llngCnt = 1 Then
                        lstrFirst = ""
                    Else
                        lstrFirst = Mid(astr, 1, llngCnt - 1)
                    End If
                    If llngLen = llngCnt Then
                        lstrLast = ""
                    Else
                        lstrLast = Mid(astr, llngCnt + 1, llngLen - llngCnt)
                    End If
                    rblnReturn = True
                    Exit For
                End If
            Next
            rstrFirstData = lstrFirst
            rstrLastData = lstrLast
        End If
        Return rblnReturn
    End Function
    '先頭から任意文字数の文字列を返す関数（Leftと同じ）
    Public Shared Function Left(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function
    '任意の文字位置とそれ以降の文字列を返す
    Public Shared Function Mid(ByVal stTarget As String,
                               ByVal iStart As Integer) As String

        ' iStart is 1-based: Mid("abcde", 2) is "bcde", and a start past the end gives an empty
        ' string.
        If iStart <= stTarget.Length Then
            Return stTarget.Substring(iStart - 1)
        Else
            Return String.Empty
        End If

    End Function
    '任意の文字位置から任意の長さの文字列を返す
    Public Shared Function Mid(ByVal stTarget As String,
                               ByVal iStart As Integer,
                               ByVal iLength As Integer) As String

        If iStart <= stTarget.Length Then
            ' The length is clipped at the end of the string, so Mid("abcde", 4, 5) returns "de".
            If iStart + iLength - 1 <= stTarget.Length Then
                Return stTarget.Substring(iStart - 1, iLength)
            Else
                Return stTarget.Substring(iStart - 1)
            End If
        Else
            Return String.Empty
        End If

    End Function
    '任意文字数から後ろの文字列を返す(Rightと同じ)
    Public Shared Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' Right("abcde", 2) is "de", and a length above the string's length returns it whole.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function

End Class
