' Shared helpers for composing SQL text by string concatenation. They escape backslashes and
' single quotes, and turn database values that may be DBNull, Nothing or zero into literal text or
' a caller-supplied substitute. They also join lists into comma-separated values and reshape
' digit-only dates. The null and zero converters and the text mode of ArrayToSQLString pass values
' through GetEscSQL, while substitutes given as ConvString to NullStrConv and ZeroStrConv are
' inserted as they are.
Imports System.Text
Imports System.Globalization

Public NotInheritable Class SqlCommon

    ''' <summary>
    ''' These masks use HH24 and MI notation and are kept as text; they are not .NET DateTime format
    ''' patterns.
    ''' </summary>
    Public Const BaseDateTimeFormat As String = "YYYY/MM/DD HH24:MI:SS"
    Public Const BaseDateFormat As String = "YYYY/MM/DD"

    Public Const BaseTimeFormat As String = "HH24:MI"
    Public Const BaseDayFromat As String = "DD"
    Public Const BaseHourFromat As String = "HH24"
    Public Const BaseMinuteFormat As String = "MI"


    ''' <summary>
    ''' A private constructor together with NotInheritable leaves the class as a holder of shared
    ''' members only.
    ''' </summary>
    Private Sub New()

    End Sub


    ''' <summary>
    ''' WHERE条件連結時に前のデータに無事に"AND"を入れる
    ''' </summary>
    ''' <param name="str">sql文の末尾</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function JoinAND(ByVal str As String) As String

        JoinAND = str
        ' Empty input stays empty, so the first condition gets no leading AND. Otherwise " AND" is
        ' appended with no trailing space, so a = 1 becomes a = 1 AND, and the next condition must
        ' begin with a space. A Nothing input throws on Length.
        If Not JoinAND.Length.Equals(0) Then
            JoinAND += " AND"
        End If

        Return JoinAND

    End Function

    ''' <summary>
    ''' バックスラッシュとシングルクォーテーションのエスケープを行う
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEscSQL(ByVal str As String) As String

        GetEscSQL = str

        ' Empty input is returned as it is, and a Nothing input throws here; for example, O'Re\x
        ' becomes O''Re\\x.
        If str.Length > 0 Then

            ' 「\」は「\\」に置換
            ' 「'」は「''」に置換
            GetEscSQL = str.Replace("\", "\\").Replace("'", "''")

        End If

    End Function

    ''' <summary>
    ''' 入力されたパラメータがNullであればDBからNullが返ったと判定して、
    ''' SQL文に使用できる文字列に変換して返す。
    ''' </summary>
    ''' <param name="obj">DBから返ったオブジェクト</param>
    ''' <param name="ConvString">Null時に表示したい文字列</param>
    ''' <returns>string</returns>
    ''' <remarks>引数なしの場合は空文字を返す</remarks>
    Public Shared Function NullStrConv(ByVal obj As Object, Optional ByVal ConvString As String = "") As String
        Dim Str As String = String.Empty
        Dim StrNull As String = String.Empty

        Try

            ' A Nothing obj throws on GetType, and the empty Catch swallows it, so Finally sees
            ' StrNull empty. DBNull.Value.ToString returns an empty string, so DBNull ends in the
            ' same place.
            If Not obj.GetType() Is Type.GetType("DBNull") Then
                StrNull = obj.ToString()
            End If

        Catch ex As Exception
        Finally

            ' Empty text and null both yield ConvString, inserted without escaping or quotes. Any
            ' other value is escaped but not quoted, so the caller supplies the quotes.
            If StrNull = String.Empty Then
                If Not ConvString = "" Then
                    Str = ConvString
                End If
            Else
                Str = SqlCommon.GetEscSQL(StrNull)
            End If

        End Try

        Return Str

    End Function


    ''' <summary>
    ''' 入力されたパラメータがNullであればDBからNullが返ったと判定して、
    ''' SQL文に使用できる文字列に変換して返す。
    ''' 
    ''' VC＠example
    ''' string sql = "select * from test_t where "
    ''' sql = Sql.NullStrConvForVC(obj, "");
    ''' VC＠end
    ''' </summary>
    ''' <param name="obj">DBから返ったオブジェクト</param>
    ''' <param name="ConvString">Null時に表示したい文字列</param>
    ''' <param name="WithQuotation">「'」で引数を挟むかのフラグ</param>
    ''' <returns>string</returns>
    ''' <remarks>引数なしの場合は空文字を返す</remarks>
    Public Shared Function NullStrConvForVC(ByVal obj As Object, Optional ByVal ConvString As String = "", Optional ByVal WithQuotation As Boolean = False) As String
        Dim Str As String = String.Empty
        Dim StrNull As String = String.Empty

        Try

            If Not obj.GetType() Is Type.GetType("DBNull") Then
                StrNull = obj.ToString()
            End If

        Catch ex As Exception
        Finally

            ' Unlike NullStrConv, a real value is always wrapped in quotes, while ConvString is
            ' escaped and is quoted only when WithQuotation is True. DBNull with ConvString NULL
            ' and WithQuotation False gives NULL, and O'k gives 'O''k'.
            If StrNull = String.Empty Then
                If Not ConvString = "" Then
                    If WithQuotation = True Then
                        Str = "'" + SqlCommon.GetEscSQL(ConvString) + "'"
                    Else
                        Str = SqlCommon.GetEscSQL(ConvString)
                    End If

                End If
            Else
                Str = "'" + SqlCommon.GetEscSQL(StrNull) + "'"
            End If

        End Try

        Return Str

    End Function

    ''' <summary>
    ''' 入力されたパラメータが0であればNullを返す。
    ''' SQL文に使用できる文字列に変換して返す。
    ''' </summary>
    ''' <param name="obj">DBから返ったオブジェクト</param>
    ''' <param name="ConvString">省略された場合空文字を返す。</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Shared Function ZeroStrConv(ByVal obj As Object, Optional ByVal ConvString As String = "") As String
        Dim StrSql As String = String.Empty
        Dim ObjNum As Double = 0

        Try

            If Not obj.GetType() Is Type.GetType("DBNull") Then
                ' IsNumeric guards CDbl, so non-numeric text leaves ObjNum at 0 and is treated
                ' like zero or null.
                If IsNumeric(obj) Then
                    ObjNum = CDbl(obj)
                End If
            End If

        Catch ex As Exception
        Finally

            ' Zero, null, Nothing and non-numeric input all give ConvString unescaped, or an empty
            ' string. Other numbers come back through Double.ToString, so 12.50 becomes 12.5.
            If ObjNum = 0 Then
                If ConvString <> "" Then
                    StrSql = ConvString
                End If
            Else
                StrSql = SqlCommon.GetEscSQL(ObjNum.ToString)
            End If

        End Try

        Return StrSql

    End Function

    ''' <summary>
    ''' 配列をSQL文に使用できる文字列に変換して返す。
    ''' </summary>
    ''' <param name="aryVal">文字列配列（c++の場合list</param>
    ''' <param name="IsNumberType">数字型のみか（文字列の場合はfalse）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ArrayToSQLString(ByVal aryVal As ArrayList, Optional ByVal IsNumberType As Boolean = True) As String
        Dim iPos As Integer
        Dim str As New StringBuilder

        ' Nothing and an empty list both give an empty string.
        If aryVal Is Nothing Then
            Return String.Empty
        End If

        If aryVal.Count.Equals(0) Then
            Return String.Empty
        End If

        For iPos = 0 To aryVal.Count - 1
            ' Empty elements are skipped, and a comma is added only once something has been
            ' appended, so 1, empty and 2.5 give 1,2.5 with no doubled comma.
            If CStr(aryVal(iPos)).Length > 0 Then
                If str.Length > 0 Then
                    str.Append(",")
                End If

                If IsNumberType Then
                    Dim numText As String = CStr(aryVal(iPos)).Trim()
                    Dim numValue As Decimal
                    ' Validation uses the invariant culture with Float style, so signs, a period
                    ' decimal point and exponents pass, but thousands separators do not. The
                    ' trimmed original text is appended, not the parsed Decimal, and the first bad
                    ' element aborts with ArgumentException.
                    If Not Decimal.TryParse(numText, NumberStyles.Float, CultureInfo.InvariantCulture, numValue) Then
                        Throw New ArgumentException("数値以外の値が含まれています。", "aryVal")
                    End If
                    str.Append(numText)
                Else
                    ' Text mode quotes each element after escaping, so a and b'c give 'a','b''c'.
                    str.Append("'" + SqlCommon.GetEscSQL(CStr(aryVal(iPos))) + "'")
                End If
            End If
        Next

        Return str.ToString()

    End Function

    ''' <summary>
    ''' 数値型の日付から文字変型に変換する。
    ''' </summary>
    ''' <param name="objDate">日付Object(形式:YYYYMM(DD))</param>
    ''' <returns>string 整形文字列(形式:YYYY/MM(/DD))</returns>
    ''' <remarks></remarks>
    Public Shared Function DateNumToDateStr(ByVal objDate As Object) As String
        Dim retStr As String

        retStr = objDate.ToString()

        ' Empty and 0 both mean no date and give an empty string.
        If retStr.Length = 0 OrElse retStr.Equals("0") Then
            Return String.Empty
        End If

        ' Only lengths 6 and 8 are reformatted, so 123456 becomes 1234/56 and 12345678 becomes
        ' 1234/56/78. Any other length is returned unchanged and unchecked.
        If retStr.Length = 6 Then
            retStr = retStr.Substring(0, 4) + "/" + retStr.Substring(4, 2)
        ElseIf retStr.Length = 8 Then
            retStr = retStr.Substring(0, 4) + "/" + retStr.Substring(4, 2) + "/" + retStr.Substring(6, 2)
        End If

        Return retStr

    End Function

    ''' <summary>
    ''' 文字型の日付から数値型に変換する。
    ''' </summary>
    ''' <param name="objDate">日付Object(形式:YYYYMM(DD))</param>
    ''' <returns>string 整形文字列(形式:YYYY/MM(/DD))</returns>
    ''' <remarks></remarks>
    Public Shared Function DateStrToDateNum(ByVal objDate As Object) As String
        Dim retStr As String

        retStr = objDate.ToString()

        ' Empty input gives 0, the opposite direction of DateNumToDateStr turning 0 into an empty
        ' string.
        If retStr.Length = 0 OrElse retStr.Equals("0") Then
            Return "0"
        End If

        ' Every slash is removed, so 1234/56/78 becomes 12345678; the result is still a String and
        ' its digits are not checked.
        retStr = retStr.Replace("/", "")

        Return retStr

    End Function

End Class
