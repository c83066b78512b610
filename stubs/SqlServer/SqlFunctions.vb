' Stand-in for SQL Server: the functions and the collation SQLite lacks, registered for every
' connection: GETDATE(), ROUND(x, d, f), CONVERT(type, x[, style]), LIKE that ignores case, width
' and trailing spaces, the TSQLCI collation that does the same for = and ORDER BY on text columns,
' tsql_objkey for OBJECT_ID and tsql_norm for the triggers that store values as SQL Server converts them. Datetimes are stored as text "yyyy-MM-dd HH:mm:ss.fff".
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Module SqlFunctions

    Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly DateFormats As String() = {
        "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy/MM/dd HH:mm:ss.fff",
        "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd HH:mm", "yyyy/MM/dd", "yyyy/M/d H:mm:ss", "yyyy/M/d", "yyyyMMdd",
        "yyyy-MM-ddTHH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyyMMdd HH:mm:ss"}

    Public Sub Register()
        For Each type In {GetType(GetDateFunction), GetType(Round3Function), GetType(Convert2Function),
                          GetType(Convert3Function), GetType(Like2Function), GetType(Like3Function),
                          GetType(CaseInsensitiveCollation), GetType(ObjectKeyFunction), GetType(NormalizeFunction)}
            SqliteFunction.RegisterFunction(type)
        Next
    End Sub

    ''' <summary>A stored or given value as a date (an empty text is 1900-01-01, as in SQL Server).</summary>
    Public Function ToDate(value As Object) As Date?
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
        If TypeOf value Is Date Then Return CDate(value)
        Dim text = Convert.ToString(value, Invariant).Trim()
        If text = "" Then Return New Date(1900, 1, 1)
        Dim d As Date
        If Date.TryParseExact(text, DateFormats, Invariant, DateTimeStyles.None, d) Then Return d
        If Date.TryParse(text, Invariant, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    ''' <summary>Text folded as a case-, width- and kana-insensitive collation compares it.</summary>
    Public Function Fold(value As String) As String
        Dim s = value.Normalize(NormalizationForm.FormKC).ToUpperInvariant().TrimEnd(" "c)
        Dim chars = s.ToCharArray()
        For i = 0 To chars.Length - 1
            If chars(i) >= ChrW(&H3041) AndAlso chars(i) <= ChrW(&H3096) Then chars(i) = ChrW(AscW(chars(i)) + &H60)
        Next
        Return New String(chars)
    End Function

    Private Function ToText(value As Object) As String
        If TypeOf value Is Double Then Return CDbl(value).ToString("R", Invariant)
        Return Convert.ToString(value, Invariant)
    End Function

    Private ReadOnly Patterns As New Dictionary(Of String, Regex)

    Public Function [Like](pattern As Object, value As Object, escape As String) As Object
        If pattern Is Nothing OrElse value Is Nothing OrElse TypeOf pattern Is DBNull OrElse TypeOf value Is DBNull Then Return Nothing
        Dim key = escape & ChrW(0) & Fold(ToText(pattern))
        Dim regex As Regex = Nothing
        SyncLock Patterns
            If Not Patterns.TryGetValue(key, regex) Then
                Dim p = Fold(ToText(pattern))
                Dim sb As New StringBuilder("^")
                Dim i = 0
                While i < p.Length
                    Dim c = p(i)
                    If escape <> "" AndAlso c = escape(0) AndAlso i + 1 < p.Length Then
                        sb.Append(Regex.Escape(p(i + 1).ToString()))
                        i += 1
                    ElseIf c = "%"c Then
                        sb.Append(".*")
                    ElseIf c = "_"c Then
                        sb.Append(".")
                    ElseIf c = "["c AndAlso p.IndexOf("]"c, i + 1) > i Then
                        Dim close = p.IndexOf("]"c, i + 1)
                        Dim inner = p.Substring(i + 1, close - i - 1)
                        Dim negate = inner.StartsWith("^")
                        If negate Then inner = inner.Substring(1)
                        sb.Append("[" & If(negate, "^", "") & inner.Replace("\", "\\").Replace("[", "\[") & "]")
                        i = close
                    Else
                        sb.Append(Regex.Escape(c.ToString()))
                    End If
                    i += 1
                End While
                sb.Append("$")
                regex = New Regex(sb.ToString(), RegexOptions.Singleline Or RegexOptions.CultureInvariant)
                Patterns(key) = regex
            End If
        End SyncLock
        Return If(regex.IsMatch(Fold(ToText(value))), 1L, 0L)
    End Function

    Public Function ConvertTo(type As String, value As Object, style As Integer) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
        Dim t = type.ToLowerInvariant().Replace(" ", "")
        Dim length = Integer.MaxValue
        Dim paren = t.IndexOf("("c)
        If paren >= 0 Then
            Integer.TryParse(t.Substring(paren + 1).TrimEnd(")"c), length)
            If length <= 0 Then length = Integer.MaxValue
            t = t.Substring(0, paren)
        End If
        Select Case t
            Case "varchar", "nvarchar", "char", "nchar"
                If paren < 0 Then length = 30
                Dim text As String
                ' A style applies only to text that looks like a stored datetime.
                Dim d = If(TypeOf value Is String AndAlso Regex.IsMatch(CStr(value), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d"), ToDate(value), Nothing)
                If d.HasValue Then
                    Select Case style
                        Case 111 : text = d.Value.ToString("yyyy/MM/dd", Invariant)
                        Case 112 : text = d.Value.ToString("yyyyMMdd", Invariant)
                        Case 120 : text = d.Value.ToString("yyyy-MM-dd HH:mm:ss", Invariant)
                        Case 121 : text = d.Value.ToString(DateFormat, Invariant)
                        Case 23 : text = d.Value.ToString("yyyy-MM-dd", Invariant)
                        Case 101 : text = d.Value.ToString("MM/dd/yyyy", Invariant)
                        Case 108 : text = d.Value.ToString("HH:mm:ss", Invariant)
                        ' Any other style falls back to the default format, unlike SQL Server,
                        ' where each style has its own format, e.g. 103 gives dd/mm/yyyy, and an
                        ' unknown style is an error.
                        Case Else
                            text = d.Value.ToString("MMM", Invariant) & " " & d.Value.Day.ToString().PadLeft(2) & " " & d.Value.ToString("yyyy h:mmtt", Invariant).PadLeft(7)
                    End Select
                Else
                    text = ToText(value)
                End If
                Return If(text.Length > length, text.Substring(0, length), text)
            Case "int", "bigint", "smallint", "tinyint", "bit"
                ' Every integer type and bit come back as a 64-bit value without the target's
                ' limits: CONVERT(bit, 5) stays 5 here but is 1 in SQL Server, and no overflow is
                ' raised for int, smallint or tinyint.
                Return CLng(Engine.ConvertValue("bigint", value))
            Case "decimal", "numeric", "float", "real", "money"
                ' Decimal, numeric and money become a double, so the declared scale is dropped:
                ' CONVERT(decimal(10,2), 1.235) gives 1.235 here but 1.24 in SQL Server.
                Return CDbl(Engine.ConvertValue("float", value))
            Case "datetime", "date", "smalldatetime", "datetime2"
                Dim d = ToDate(value)
                If Not d.HasValue Then Throw New ArgumentException("Conversion failed when converting date and/or time from character string.")
                ' The time is kept to the millisecond for every type except date; smalldatetime is
                ' not rounded to the minute as SQL Server rounds it.
                Return If(t = "date", d.Value.ToString("yyyy-MM-dd", Invariant), d.Value.ToString(DateFormat, Invariant))
            Case Else
                Return value
        End Select
    End Function

End Module

<SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class GetDateFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        ' The milliseconds are kept as they are, unlike SQL Server's datetime, which rounds them
        ' to steps of .000, .003 and .007.
        Return Date.Now.ToString(SqlFunctions.DateFormat, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class

''' <summary>ROUND(x, digits, function): a non-zero function truncates instead of rounding.</summary>
<SqliteFunction(Name:="ROUND", Arguments:=3, FuncType:=FunctionType.Scalar)>
Public Class Round3Function
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        Dim x = CDec(Engine.ConvertValue("float", args(0)))
        Dim digits = CInt(Engine.ConvertValue("int", args(1)))
        Dim factor = CDec(10 ^ digits)
        Dim result As Decimal
        If CInt(Engine.ConvertValue("int", args(2))) <> 0 Then
            result = Decimal.Truncate(x * factor) / factor
        Else
            result = Math.Round(x * factor, MidpointRounding.AwayFromZero) / factor
        End If
        ' The result is always a double, whereas SQL Server's ROUND returns the type of its first
        ' argument.
        Return CDbl(result)
    End Function
End Class

<SqliteFunction(Name:="CONVERT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class Convert2Function
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return SqlFunctions.ConvertTo(CStr(args(0)), args(1), 0)
    End Function
End Class

<SqliteFunction(Name:="CONVERT", Arguments:=3, FuncType:=FunctionType.Scalar)>
Public Class Convert3Function
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return SqlFunctions.ConvertTo(CStr(args(0)), args(1), CInt(Engine.ConvertValue("int", args(2))))
    End Function
End Class

''' <summary>x LIKE p calls like(p, x).</summary>
<SqliteFunction(Name:="LIKE", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class Like2Function
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return If(SqlFunctions.Like(args(0), args(1), ""), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="LIKE", Arguments:=3, FuncType:=FunctionType.Scalar)>
Public Class Like3Function
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return If(SqlFunctions.Like(args(0), args(1), Convert.ToString(args(2))), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="TSQLCI", FuncType:=FunctionType.Collation)>
Public Class CaseInsensitiveCollation
    Inherits SqliteFunction
    Public Overrides Function Compare(param1 As String, param2 As String) As Integer
        Return String.CompareOrdinal(SqlFunctions.Fold(param1), SqlFunctions.Fold(param2))
    End Function
End Class

''' <summary>tsql_objkey('db.dbo.table', current database) -> "db|table" as sys_allobjects keys it.</summary>
<SqliteFunction(Name:="tsql_objkey", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class ObjectKeyFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        Dim parts = CStr(args(0)).Split("."c).Select(Function(p) p.Trim().Trim("["c, "]"c, """"c)).ToList()
        ' Only the database and the last part are kept, so dbo.t and other.t give the same key,
        ' unlike OBJECT_ID, which resolves the name within its schema.
        Dim database = If(parts.Count >= 3 AndAlso parts(parts.Count - 3) <> "", parts(parts.Count - 3), CStr(args(1)))
        Return (database & "|" & parts.Last()).ToLowerInvariant()
    End Function
End Class

''' <summary>tsql_norm(kind, value): the value as SQL Server would store it in a column of that
''' kind (datetime as "yyyy-MM-dd HH:mm:ss.fff", bit as 0/1, '' in a number as 0).</summary>
<SqliteFunction(Name:="tsql_norm", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class NormalizeFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Dim value = args(1)
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
        Select Case CStr(args(0))
            Case "datetime"
                ' A number, or text that does not parse, is stored unchanged, whereas SQL Server
                ' turns a number into a date and rejects text it cannot convert.
                If TypeOf value Is String Then
                    Dim d = SqlFunctions.ToDate(value)
                    If d.HasValue Then Return d.Value.ToString(SqlFunctions.DateFormat, Globalization.CultureInfo.InvariantCulture)
                End If
            Case "bit"
                Try
                    Return If(CBool(Engine.ConvertValue("bit", value)), 1L, 0L)
                Catch ex As Exception
                End Try
            Case Else
                If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return 0L
        End Select
        Return value
    End Function
End Class
