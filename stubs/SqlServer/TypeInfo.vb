' Stand-in for SQL Server: the SQL Server type a SQLite column was declared with. Tables are created
' with declared types "tsql_<type>" (for example tsql_nvarchar(50), tsql_decimal(10,2)): SQLite
' takes its affinity from them, Mono.Data.Sqlite leaves their values unconverted, and results and
' catalog views give back the SQL Server type; nvarchar(max) is declared tsql_nvarchar_max. An IDENTITY column is declared INTEGER PRIMARY KEY.
Public Class TypeInfo

    Public Const Prefix As String = "tsql_"

    ''' <summary>The SQL Server type name as declared (nvarchar, decimal, ...).</summary>
    Public Name As String
    ''' <summary>int, bigint, bit, decimal, float, datetime or nvarchar: how results carry it.</summary>
    Public Kind As String
    Public Length As Integer
    Public Precision As Integer
    Public Scale As Integer
    Public IsMax As Boolean
    Public IsIdentity As Boolean

    ''' <summary>Nothing when the column has no declared type (an expression).</summary>
    Public Shared Function Parse(decl As String) As TypeInfo
        If String.IsNullOrEmpty(decl) Then Return Nothing
        Dim t As New TypeInfo
        Dim text = decl.Trim()
        If text.Equals("INTEGER", StringComparison.OrdinalIgnoreCase) Then
            t.Name = "int" : t.Kind = "int" : t.Precision = 10 : t.IsIdentity = True
            Return t
        End If
        If text.StartsWith(Prefix, StringComparison.OrdinalIgnoreCase) Then text = text.Substring(Prefix.Length)
        Dim args = ""
        Dim paren = text.IndexOf("("c)
        If paren >= 0 Then
            args = text.Substring(paren + 1).TrimEnd(")"c, " "c)
            text = text.Substring(0, paren)
        End If
        t.Name = text.Trim().ToLowerInvariant()
        If t.Name.EndsWith("_max") Then t.Name = t.Name.Substring(0, t.Name.Length - 4) : args = "max"
        Dim parts = args.Split(","c).Select(Function(a) a.Trim()).ToArray()
        Select Case t.Name
            Case "int", "smallint", "tinyint", "integer"
                t.Kind = "int" : t.Precision = 10
            Case "bigint"
                t.Kind = "bigint" : t.Precision = 19
            Case "bit"
                t.Kind = "bit" : t.Precision = 1
            Case "decimal", "numeric", "money", "smallmoney"
                t.Kind = "decimal"
                t.Precision = 18
                If t.Name.EndsWith("money") Then t.Precision = 19 : t.Scale = 4
                If parts(0) <> "" Then t.Precision = CInt(parts(0))
                If parts.Length > 1 Then t.Scale = CInt(parts(1))
            Case "float", "real", "double"
                t.Kind = "float" : t.Precision = 53
            Case "datetime", "smalldatetime", "datetime2", "date"
                t.Kind = "datetime" : t.Precision = 23 : t.Scale = 3
            Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "sysname"
                t.Kind = "nvarchar"
                If parts(0).Equals("max", StringComparison.OrdinalIgnoreCase) OrElse t.Name.EndsWith("text") Then
                    t.IsMax = True
                ElseIf parts(0) <> "" Then
                    t.Length = CInt(parts(0))
                Else
                    t.Length = If(t.Name = "sysname", 128, 1)
                End If
            Case Else
                Return Nothing
        End Select
        Return t
    End Function

    ''' <summary>system_type_id, max_length, precision and scale as sys.columns shows them.</summary>
    Public Function SystemTypeId() As Integer
        Select Case Name
            Case "int", "integer" : Return 56
            Case "smallint" : Return 52
            Case "tinyint" : Return 48
            Case "bigint" : Return 127
            Case "bit" : Return 104
            Case "decimal" : Return 106
            Case "numeric" : Return 108
            Case "money" : Return 60
            Case "float", "double" : Return 62
            Case "real" : Return 59
            Case "datetime" : Return 61
            Case "smalldatetime" : Return 58
            Case "datetime2" : Return 42
            Case "date" : Return 40
            Case "varchar" : Return 167
            Case "nchar" : Return 239
            Case "char" : Return 175
            Case "ntext" : Return 99
            Case "text" : Return 35
            Case Else : Return 231
        End Select
    End Function

    Public Function MaxLength() As Integer
        Select Case Kind
            Case "int" : Return If(Name = "smallint", 2, If(Name = "tinyint", 1, 4))
            Case "bigint", "float", "datetime" : Return 8
            Case "bit" : Return 1
            Case "decimal"
                If Precision <= 9 Then Return 5
                If Precision <= 19 Then Return 9
                If Precision <= 28 Then Return 13
                Return 17
            Case Else
                If IsMax Then Return -1
                Return If(Name.StartsWith("n") OrElse Name = "sysname", Length * 2, Length)
        End Select
    End Function

    Public Function CatalogPrecision() As Integer
        Return If(Kind = "nvarchar", 0, Precision)
    End Function

End Class
