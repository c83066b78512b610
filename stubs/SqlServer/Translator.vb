' Stand-in for SQL Server: turns the T-SQL the program sends into SQLite. Only what SQLite can't
' take is rewritten: N'..', 'True'/'False', TOP n, dbo. and
' three-part names, sys.* catalog names, CONVERT's type argument, OBJECT_ID, SCOPE_IDENTITY, + between
' strings, UPDATE ... FROM with the target repeated and qualified SET targets, sp_rename, and
' parameter names written in another case.
Public Enum TokKind
    Space
    Word
    Quoted
    Str
    Num
    Param
    Sym
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String

    Public Sub New(kind As TokKind, text As String)
        Me.Kind = kind
        Me.Text = text
    End Sub

    Public Function [Is](word As String) As Boolean
        Return Kind = TokKind.Word AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function IsSym(symbol As String) As Boolean
        Return Kind = TokKind.Sym AndAlso Text = symbol
    End Function

    Public ReadOnly Property IsName As Boolean
        Get
            Return Kind = TokKind.Word OrElse Kind = TokKind.Quoted
        End Get
    End Property

    ''' <summary>An identifier without its brackets or quotes; a literal's text without quotes.</summary>
    Public ReadOnly Property Name As String
        Get
            Select Case Kind
                Case TokKind.Quoted
                    Dim close = If(Text(0) = "["c, "]", """")
                    Return Text.Substring(1, Text.Length - 2).Replace(close & close, close)
                Case TokKind.Str
                    Dim s = Text.Substring(Text.IndexOf("'"c))
                    Return s.Substring(1, s.Length - 2).Replace("''", "'")
                Case Else
                    Return Text
            End Select
        End Get
    End Property
End Class

Public Class TranslateContext
    Public Database As String
    ''' <summary>Database name to SQLite schema name ("main" for the session's own).</summary>
    Public Schemas As Dictionary(Of String, String)
    Public Parameters As Dictionary(Of String, Object)
    Public TextColumns As Func(Of HashSet(Of String))
    Public BitColumns As Func(Of HashSet(Of String))
End Class

Public Class Translated
    Public Sql As String
    Public CurCmd As Integer
    Public Catalog As Boolean
    Public SchemaChange As Boolean
    Public Parameters As New List(Of String)
End Class

Public Class TranslateException
    Inherits Exception
    Public ReadOnly Number As Integer

    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Public Module Translator

    Private ReadOnly CatalogViews As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "sysindexes", "sysobjects", "syscolumns", "sysprocesses", "sysdatabases", "columns", "objects",
        "types", "default_constraints", "indexes", "index_columns", "databases", "tables"}
    Private ReadOnly BareCatalog As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "sysindexes", "sysobjects", "syscolumns", "sysprocesses", "sysdatabases"}
    Private ReadOnly TextFunctions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "CONVERT", "SUBSTRING", "LTRIM", "RTRIM", "UPPER", "LOWER", "REPLACE", "LEFT", "RIGHT"}

    Public Function Quote(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    ''' <summary>The index just past the closing character of a quoted run from i, a doubled close standing for itself.</summary>
    Private Function PastClose(sql As String, i As Integer, close As Char) As Integer
        While i < sql.Length
            If sql(i) = close Then
                If i + 1 < sql.Length AndAlso sql(i + 1) = close Then
                    i += 2
                    Continue While
                End If
                Return i + 1
            End If
            i += 1
        End While
        Return i
    End Function

    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c OrElse (AscW(c) > 127 AndAlso Not Char.IsWhiteSpace(c))
    End Function

    Public Function Tokenize(sql As String) As List(Of Tok)
        Dim list As New List(Of Tok)
        Dim n = sql.Length
        Dim i = 0
        While i < n
            Dim c = sql(i)
            Dim nx = If(i + 1 < n, sql(i + 1), ChrW(0))
            Dim start = i
            If Char.IsWhiteSpace(c) Then
                While i < n AndAlso Char.IsWhiteSpace(sql(i))
                    i += 1
                End While
                ' SQLite reads a full-width space as part of a name; SQL Server as a space.
                list.Add(New Tok(TokKind.Space, New String(sql.Substring(start, i - start).Select(Function(w) If(AscW(w) > 127, " "c, w)).ToArray())))
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While i < n AndAlso sql(i) <> vbLf
                    i += 1
                End While
                list.Add(New Tok(TokKind.Space, " "))
            ElseIf c = "/"c AndAlso nx = "*"c Then
                Dim close = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(close < 0, n, close + 2)
                list.Add(New Tok(TokKind.Space, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                i = PastClose(sql, i + If(c = "'"c, 1, 2), "'"c)
                list.Add(New Tok(TokKind.Str, sql.Substring(start, i - start)))
            ElseIf c = "["c OrElse c = """"c Then
                i = PastClose(sql, i + 1, If(c = "["c, "]"c, """"c))
                list.Add(New Tok(TokKind.Quoted, sql.Substring(start, i - start)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                    i += 1
                End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) Then
                    i += 1
                    If i < n AndAlso (sql(i) = "+"c OrElse sql(i) = "-"c) Then i += 1
                    While i < n AndAlso Char.IsDigit(sql(i))
                        i += 1
                    End While
                End If
                list.Add(New Tok(TokKind.Num, sql.Substring(start, i - start)))
            ElseIf c = "@"c Then
                i += 1
                While i < n AndAlso (IsWordChar(sql(i)) OrElse sql(i) = "@"c)
                    i += 1
                End While
                list.Add(New Tok(TokKind.Param, sql.Substring(start, i - start)))
            ElseIf IsWordChar(c) Then
                While i < n AndAlso IsWordChar(sql(i))
                    i += 1
                End While
                list.Add(New Tok(TokKind.Word, sql.Substring(start, i - start)))
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                If {"<>", "!=", "<=", ">=", "||", "!<", "!>"}.Contains(two) Then
                    list.Add(New Tok(TokKind.Sym, two))
                    i += 2
                Else
                    list.Add(New Tok(TokKind.Sym, c.ToString()))
                    i += 1
                End If
            End If
        End While
        Return list
    End Function

    ''' <summary>Splits a batch into statements: at ';', at a statement keyword at the outer level,
    ''' and at a SELECT that follows a complete INSERT ... VALUES (...).</summary>
    Public Function Split(sql As String) As List(Of List(Of Tok))
        Dim result As New List(Of List(Of Tok))
        Dim current As New List(Of Tok)
        Dim depth = 0
        Dim flush = Sub()
                        If current.Any(Function(x) x.Kind <> TokKind.Space) Then result.Add(current)
                        current = New List(Of Tok)
                    End Sub
        For Each tok In Tokenize(sql)
            If tok.IsSym("(") Then depth += 1
            If tok.IsSym(")") Then depth -= 1
            If depth = 0 Then
                If tok.IsSym(";") Then
                    flush()
                    Continue For
                End If
                Dim sig = current.Where(Function(x) x.Kind <> TokKind.Space).ToList()
                If sig.Count > 0 Then
                    ' Only these keywords, a semicolon, or a SELECT after INSERT ... VALUES (...)
                    ' start a new statement. So SELECT 1 SELECT 2 stays one statement here, where
                    ' SQL Server runs two. An UPDATE or DELETE at the outer level inside a larger
                    ' statement, such as the actions of a MERGE, splits that statement, where SQL
                    ' Server would not.
                    If tok.Is("INSERT") OrElse tok.Is("UPDATE") OrElse tok.Is("DELETE") OrElse tok.Is("EXEC") OrElse tok.Is("EXECUTE") Then
                        flush()
                    ElseIf tok.Is("SELECT") AndAlso sig(0).Is("INSERT") AndAlso sig.Last().IsSym(")") AndAlso sig.Any(Function(x) x.Is("VALUES")) Then
                        flush()
                    End If
                End If
            End If
            current.Add(tok)
        Next
        flush()
        Return result
    End Function

    Private Function NextSig(t As List(Of Tok), i As Integer) As Integer
        For j = i + 1 To t.Count - 1
            If t(j).Kind <> TokKind.Space Then Return j
        Next
        Return -1
    End Function

    Private Function PrevSig(t As List(Of Tok), i As Integer) As Integer
        For j = i - 1 To 0 Step -1
            If t(j).Kind <> TokKind.Space Then Return j
        Next
        Return -1
    End Function

    Private Function MatchParen(t As List(Of Tok), open As Integer) As Integer
        Dim depth = 0
        For j = open To t.Count - 1
            If t(j).IsSym("(") Then depth += 1
            If t(j).IsSym(")") Then
                depth -= 1
                If depth = 0 Then Return j
            End If
        Next
        Return t.Count - 1
    End Function

    ''' <summary>The first token at the same depth as start, from start on, that is the word.</summary>
    Private Function FindWord(t As List(Of Tok), start As Integer, word As String) As Integer
        Dim depth = 0
        For j = start To t.Count - 1
            If t(j).IsSym("(") Then depth += 1
            If t(j).IsSym(")") Then depth -= 1
            If depth < 0 Then Return -1
            If depth = 0 AndAlso t(j).Is(word) Then Return j
        Next
        Return -1
    End Function

    Private Function Tk(i As Integer, t As List(Of Tok)) As Tok
        Return If(i >= 0 AndAlso i < t.Count, t(i), New Tok(TokKind.Space, ""))
    End Function

    Private Sub Replace(t As List(Of Tok), first As Integer, last As Integer, replacement As Tok)
        t.RemoveRange(first, last - first + 1)
        t.Insert(first, replacement)
    End Sub

    Public Function Translate(tokens As List(Of Tok), ctx As TranslateContext) As Translated
        Dim t = tokens
        Dim result As New Translated
        Dim first = NextSig(t, -1)
        Select Case t(first).Text.ToUpperInvariant()
            Case "SELECT" : result.CurCmd = &HC1
            Case "INSERT" : result.CurCmd = &HC3
            Case "DELETE" : result.CurCmd = &HC4
            Case "UPDATE" : result.CurCmd = &HC5
            Case "EXEC", "EXECUTE" : Return Execute(t, first)
            Case "ALTER", "CREATE", "DROP" : result.SchemaChange = True
        End Select
        If t(first).Is("CREATE") AndAlso Tk(NextSig(t, first), t).Is("TABLE") Then
            result.Sql = Schema.Translate(String.Concat(t.Select(Function(x) x.Text)))
            Return result
        End If

        ' Literals: N'..' is plain text to SQLite; 'True'/'False' are the bit values.
        For Each tok In t
            If tok.Kind = TokKind.Str Then
                If tok.Text(0) <> "'"c Then tok.Text = tok.Text.Substring(1)
                ' Every 'True' or 'False' literal becomes 1 or 0, not only where a bit is
                ' expected, so SELECT 'True' yields 1 here, where SQL Server returns the text.
                If tok.Name.Equals("True", StringComparison.OrdinalIgnoreCase) Then tok.Kind = TokKind.Num : tok.Text = "1"
                If tok.Name.Equals("False", StringComparison.OrdinalIgnoreCase) Then tok.Kind = TokKind.Num : tok.Text = "0"
            End If
        Next

        ' Dotted names: catalog views, db.dbo.table, dbo.table.
        Dim i = 0
        While i < t.Count
            If t(i).IsName AndAlso Not Tk(PrevSig(t, i), t).IsSym(".") Then
                Dim parts As New List(Of Integer) From {i}
                Dim j = i
                Do
                    Dim dot = NextSig(t, j)
                    If Not Tk(dot, t).IsSym(".") Then Exit Do
                    Dim part = NextSig(t, dot)
                    If Tk(part, t).IsSym(".") Then
                        parts.Add(-1)
                        j = dot
                    ElseIf Tk(part, t).IsName Then
                        parts.Add(part)
                        j = part
                    Else
                        Exit Do
                    End If
                Loop
                Dim names = parts.Select(Function(p) If(p < 0, "", t(p).Name)).ToList()
                If names.Count >= 3 AndAlso names(0).Equals("master", StringComparison.OrdinalIgnoreCase) AndAlso names(1).Equals("sys", StringComparison.OrdinalIgnoreCase) AndAlso CatalogViews.Contains(names(2)) Then
                    Replace(t, i, parts(2), New Tok(TokKind.Word, "sys_" & names(2).ToLowerInvariant()))
                    result.Catalog = True
                ElseIf names.Count >= 2 AndAlso names(0).Equals("sys", StringComparison.OrdinalIgnoreCase) AndAlso CatalogViews.Contains(names(1)) Then
                    Replace(t, i, parts(1), New Tok(TokKind.Word, "sys_" & names(1).ToLowerInvariant()))
                    result.Catalog = True
                ElseIf BareCatalog.Contains(names(0)) AndAlso t(i).Kind = TokKind.Word Then
                    t(i) = New Tok(TokKind.Word, "sys_" & names(0).ToLowerInvariant())
                    result.Catalog = True
                ElseIf names.Count >= 3 AndAlso parts(2) >= 0 AndAlso (names(1) = "" OrElse names(1).Equals("dbo", StringComparison.OrdinalIgnoreCase)) Then
                    Dim schema As String = Nothing
                    If Not ctx.Schemas.TryGetValue(names(0), schema) Then schema = names(0)
                    Dim table = t(parts(2))
                    If schema <> "main" Then table = New Tok(TokKind.Word, Quote(schema) & "." & table.Text)
                    Replace(t, i, parts(2), table)
                ElseIf names.Count >= 2 AndAlso parts(1) >= 0 AndAlso names(0).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then
                    Replace(t, i, parts(1), t(parts(1)))
                End If
            End If
            i += 1
        End While

        i = 0
        While i < t.Count
            Dim tok = t(i)
            Dim nx = NextSig(t, i)
            ' TOP is rewritten only straight after SELECT or DISTINCT, so DELETE TOP (n) and
            ' UPDATE TOP (n) reach SQLite untouched. The LIMIT lands at the end of the enclosing
            ' query, so with UNION it caps the whole result, where SQL Server's TOP caps only the
            ' first SELECT.
            If tok.Is("TOP") AndAlso (Tk(PrevSig(t, i), t).Is("SELECT") OrElse Tk(PrevSig(t, i), t).Is("DISTINCT")) Then
                ' TOP n / TOP (n) -> LIMIT n at the end of the same SELECT.
                Dim count As String
                Dim last As Integer
                If Tk(nx, t).IsSym("(") Then
                    last = MatchParen(t, nx)
                    count = String.Concat(t.Skip(nx + 1).Take(last - nx - 1).Select(Function(x) x.Text))
                Else
                    last = nx
                    count = t(nx).Text
                End If
                t.RemoveRange(i, last - i + 1)
                Dim depth = 0
                Dim at = t.Count
                For j = i To t.Count - 1
                    If t(j).IsSym("(") Then depth += 1
                    If t(j).IsSym(")") Then
                        If depth = 0 Then at = j : Exit For
                        depth -= 1
                    End If
                Next
                t.Insert(at, New Tok(TokKind.Word, " LIMIT " & count & " "))
                Continue While
            ElseIf tok.Is("CONVERT") AndAlso Tk(nx, t).IsSym("(") Then
                ' CONVERT(varchar(10), x, 111): the type goes to the CONVERT function as text.
                Dim typeAt = NextSig(t, nx)
                If Tk(typeAt, t).Kind = TokKind.Word Then
                    Dim last = typeAt
                    If Tk(NextSig(t, typeAt), t).IsSym("(") Then last = MatchParen(t, NextSig(t, typeAt))
                    Dim typeText = String.Concat(t.Skip(typeAt).Take(last - typeAt + 1).Select(Function(x) x.Text))
                    Replace(t, typeAt, last, New Tok(TokKind.Str, "'" & typeText & "'"))
                End If
            ElseIf tok.Is("OBJECT_ID") AndAlso Tk(nx, t).IsSym("(") Then
                Dim close = MatchParen(t, nx)
                t(close) = New Tok(TokKind.Sym, ", '" & ctx.Database.Replace("'", "''") & "'))")
                t(i) = New Tok(TokKind.Word, "(SELECT object_id FROM sys_allobjects WHERE objkey = tsql_objkey")
                result.Catalog = True
            ElseIf tok.Is("SCOPE_IDENTITY") OrElse (tok.Kind = TokKind.Param AndAlso tok.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase)) Then
                ' NULL until the session has inserted into an IDENTITY column
                Dim last = If(tok.Kind = TokKind.Param OrElse Not Tk(nx, t).IsSym("("), i, MatchParen(t, nx))
                ' SCOPE_IDENTITY and @@IDENTITY give the same value here, where SQL Server's
                ' @@IDENTITY also sees identity values made by triggers and SCOPE_IDENTITY does
                ' not.
                Replace(t, i, last, New Tok(TokKind.Word, "NULLIF(last_insert_rowid(), 0)"))
            ElseIf tok.IsSym("+") AndAlso (IsText(t, PrevSig(t, i), False, ctx) OrElse IsText(t, nx, True, ctx) OrElse
                                           (IsStringParam(Tk(PrevSig(t, i), t), ctx) AndAlso IsStringParam(Tk(nx, t), ctx))) Then
                ' + becomes || only when IsText finds a text operand or both sides are string
                ' parameters. Otherwise it stays +, so CAST(a AS nvarchar) + CAST(b AS nvarchar)
                ' is added as numbers by SQLite, where SQL Server concatenates.
                t(i) = New Tok(TokKind.Sym, "||")
            ElseIf IsStringParam(tok, ctx) AndAlso IsBitComparison(t, i, ctx) Then
                ' bit column = @p with a text value: SQL Server converts 'True'/'False' to 1/0.
                t.InsertRange(i, {New Tok(TokKind.Word, "(CASE lower("), tok, New Tok(TokKind.Word, ") WHEN 'true' THEN 1 WHEN 'false' THEN 0 ELSE ")})
                t.Insert(i + 4, New Tok(TokKind.Word, " END)"))
                i += 4
            End If
            i += 1
        End While

        If result.CurCmd = &HC5 Then RewriteUpdate(t, first)

        ' Parameters: T-SQL names are case-insensitive, SQLite's are not.
        For i = 0 To t.Count - 1
            If t(i).Kind = TokKind.Param AndAlso Not t(i).Text.StartsWith("@@") Then
                Dim key = ctx.Parameters.Keys.FirstOrDefault(Function(k) String.Equals(k, t(i).Text, StringComparison.OrdinalIgnoreCase))
                If key Is Nothing Then Throw New TranslateException(137, "Must declare the scalar variable """ & t(i).Text & """.")
                t(i) = New Tok(TokKind.Param, key)
                If Not result.Parameters.Contains(key) Then result.Parameters.Add(key)
            End If
        Next

        result.Sql = String.Concat(t.Select(Function(x) x.Text))
        Return result
    End Function

    Private Function IsStringParam(tok As Tok, ctx As TranslateContext) As Boolean
        Dim value As Object = Nothing
        Return tok.Kind = TokKind.Param AndAlso ctx.Parameters.TryGetValue(tok.Text, value) AndAlso TypeOf value Is String
    End Function

    ''' <summary>Whether the parameter at i is compared (= or &lt;&gt;) with a bit column that no table has as text.</summary>
    Private Function IsBitComparison(t As List(Of Tok), i As Integer, ctx As TranslateContext) As Boolean
        Dim other As Tok = Nothing
        If Tk(PrevSig(t, i), t).IsSym("=") OrElse Tk(PrevSig(t, i), t).IsSym("<>") Then other = Tk(PrevSig(t, PrevSig(t, i)), t)
        If Tk(NextSig(t, i), t).IsSym("=") OrElse Tk(NextSig(t, i), t).IsSym("<>") Then other = Tk(NextSig(t, NextSig(t, i)), t)
        Return other IsNot Nothing AndAlso other.IsName AndAlso ctx.BitColumns IsNot Nothing AndAlso
            ctx.BitColumns().Contains(other.Name) AndAlso Not ctx.TextColumns().Contains(other.Name)
    End Function

    ''' <summary>Whether the operand of + that ends (forward = False) or starts at index i is text.</summary>
    Private Function IsText(t As List(Of Tok), i As Integer, forward As Boolean, ctx As TranslateContext) As Boolean
        Dim tok = Tk(i, t)
        If tok.Kind = TokKind.Str Then Return True
        If forward Then
            If tok.Kind = TokKind.Word AndAlso TextFunctions.Contains(tok.Text) AndAlso Tk(NextSig(t, i), t).IsSym("(") Then Return True
            ' the last part of a dotted name
            Dim j = i
            While Tk(NextSig(t, j), t).IsSym(".") AndAlso Tk(NextSig(t, NextSig(t, j)), t).IsName
                j = NextSig(t, NextSig(t, j))
            End While
            tok = Tk(j, t)
            If Tk(NextSig(t, j), t).IsSym("(") Then Return False
        ElseIf tok.IsSym(")") Then
            Dim depth = 0
            For j = i To 0 Step -1
                If t(j).IsSym(")") Then depth += 1
                If t(j).IsSym("(") Then
                    depth -= 1
                    If depth = 0 Then
                        Dim f = Tk(PrevSig(t, j), t)
                        Return f.Kind = TokKind.Word AndAlso TextFunctions.Contains(f.Text)
                    End If
                End If
            Next
            Return False
        End If
        Return tok.IsName AndAlso ctx.TextColumns().Contains(tok.Name)
    End Function

    ''' <summary>UPDATE T SET T.c = .. FROM T, (..) x / FROM T INNER JOIN (..) x ON ..: SQLite names
    ''' the target once and takes no qualified SET target.</summary>
    Private Sub RewriteUpdate(t As List(Of Tok), first As Integer)
        Dim target = NextSig(t, first)
        If target < 0 OrElse Not t(target).IsName Then Return
        Dim targetName = t(target).Name
        Dim setAt = FindWord(t, target, "SET")
        If setAt < 0 Then Return
        Dim depth = 0
        Dim j = setAt + 1
        While j < t.Count
            If t(j).IsSym("(") Then depth += 1
            If t(j).IsSym(")") Then depth -= 1
            If depth = 0 AndAlso (t(j).Is("FROM") OrElse t(j).Is("WHERE")) Then Exit While
            Dim p = Tk(PrevSig(t, j), t)
            If depth = 0 AndAlso t(j).IsName AndAlso (p.Is("SET") OrElse p.IsSym(",")) AndAlso Tk(NextSig(t, j), t).IsSym(".") Then
                t.RemoveRange(j, NextSig(t, j) - j + 1)
                Continue While
            End If
            j += 1
        End While
        Dim fromAt = FindWord(t, setAt, "FROM")
        If fromAt < 0 Then Return
        Dim item = NextSig(t, fromAt)
        ' The FROM item must carry the target's own name, so an aliased form such as UPDATE x SET
        ' ... FROM T x is left as written, where SQL Server accepts it.
        If Not Tk(item, t).IsName OrElse Not String.Equals(t(item).Name, targetName, StringComparison.OrdinalIgnoreCase) Then Return
        Dim after = NextSig(t, item)
        Dim a = Tk(after, t)
        If a.IsSym(",") Then
            t.RemoveRange(item, after - item + 1)
        ElseIf a.Is("INNER") OrElse a.Is("JOIN") Then
            Dim joinEnd = If(a.Is("INNER"), NextSig(t, after), after)
            t.RemoveRange(item, joinEnd - item + 1)
            Dim onAt = FindWord(t, fromAt, "ON")
            If onAt < 0 Then Return
            Dim whereAt = FindWord(t, onAt, "WHERE")
            If whereAt >= 0 Then
                t(onAt) = New Tok(TokKind.Word, "WHERE (")
                t(whereAt) = New Tok(TokKind.Word, ") AND (")
                t.Add(New Tok(TokKind.Sym, ")"))
            Else
                t(onAt) = New Tok(TokKind.Word, "WHERE")
            End If
        ElseIf after < 0 OrElse a.Is("WHERE") Then
            t.RemoveRange(fromAt, item - fromAt + 1)
        End If
    End Sub

    ''' <summary>EXEC sp_rename 'T.c', 'n', 'COLUMN' (or a table: EXEC sp_rename 'T', 'n').</summary>
    Private Function Execute(t As List(Of Tok), first As Integer) As Translated
        Dim proc = Tk(NextSig(t, first), t)
        If Not proc.Name.Equals("sp_rename", StringComparison.OrdinalIgnoreCase) Then
            ' Every procedure other than sp_rename fails with error 2812, including system
            ' procedures that SQL Server provides.
            Throw New TranslateException(2812, "Could not find stored procedure '" & proc.Name & "'.")
        End If
        ' The arguments are the string literals in order, whatever parameter names they are given.
        ' An object type other than COLUMN, such as INDEX, is renamed as a table, where SQL Server
        ' renames the index.
        Dim args = t.Where(Function(x) x.Kind = TokKind.Str).Select(Function(x) x.Name).ToList()
        If args.Count < 2 Then Throw New TranslateException(201, "Procedure or function 'sp_rename' expects parameter '@newname', which was not supplied.")
        Dim names = args(0).Split("."c).Select(Function(x) x.Trim("["c, "]"c, """"c)).ToList()
        Dim result As New Translated With {.SchemaChange = True}
        If args.Count > 2 AndAlso args(2).Equals("COLUMN", StringComparison.OrdinalIgnoreCase) Then
            result.Sql = "ALTER TABLE " & Quote(names(names.Count - 2)) & " RENAME COLUMN " & Quote(names.Last()) & " TO " & Quote(args(1))
        Else
            result.Sql = "ALTER TABLE " & Quote(names.Last()) & " RENAME TO " & Quote(args(1))
        End If
        Return result
    End Function

End Module
