' Splits one CSV line into fields by scanning character by character. An in-quote flag flips at
' each double quote, so commas between quotes stay inside the field.
Namespace UI
Public Class GetCsvString

    ''' <summary>
    ''' CSV形式の1行を項目ごとに分割して返します
    ''' ダブルクォートで囲まれた項目内のカンマは区切りとしません
    ''' </summary>
    ''' <param name="str">CSV形式の文字列</param>
    ''' <returns>分割された項目の配列</returns>
    ''' <remarks></remarks>
    Public Shared Function SplitCSVString(ByVal str As String) As String()

        ' An empty string yields an empty array, since the last field is added only when length is
        ' above zero.
        If str Is Nothing Then
            Throw New ArgumentNullException("str")
        End If

        Dim ch As Char
        Dim startIndex As Integer
        Dim length As Integer
        Dim index As Integer = 0

        length = str.Length
        startIndex = 0
        ch = ControlChars.NullChar

        'ダブルクォートの内側かどうか
        Dim inQuote As Boolean = False
        Dim fields As New ArrayList()

        While index < length
            ch = str.Chars(index)
            If Not inQuote AndAlso ch = ","c Then
                '区切りまでを1項目として取り出す
                Dim field As String = str.Substring(startIndex, index - startIndex)
                ' One enclosing pair of quotes is removed, so a,"b,c",d gives the fields a, b,c
                ' and d.
                If field.StartsWith("""") AndAlso field.EndsWith("""") Then
                    field = field.Substring(1, field.Length - 2)
                End If
                fields.Add(field)
                startIndex = index + 1
            ElseIf ch = """"c Then
                inQuote = Not inQuote
            End If
            index += 1
        End While

        '最後の項目を追加する
        If length > 0 Then
            ' A trailing comma leaves an empty last field, so a, gives two fields.
            Dim lastField As String = str.Substring(startIndex)
            If lastField.Length >= 2 AndAlso lastField.StartsWith("""") AndAlso lastField.EndsWith("""") Then
                lastField = lastField.Substring(1, lastField.Length - 2)
            End If
            fields.Add(lastField)
        End If

        Return DirectCast(fields.ToArray(GetType(String)), String())

    End Function

End Class
End Namespace
