' Stand-in for SQL Server: turns the db/<name>.sql scripts (CREATE TABLE statements in T-SQL) into
' SQLite DDL. Each column keeps its SQL Server type as "tsql_<type>" (see TypeInfo), text columns
' compare through the TSQLCI collation, an IDENTITY column becomes INTEGER PRIMARY KEY AUTOINCREMENT.
Public Module Schema

    Public Function Translate(script As String) As String
        Dim output As New List(Of String)
        For Each statement In Translator.Split(script)
            Dim t = statement.Where(Function(x) x.Kind <> TokKind.Space).ToList()
            ' Only CREATE TABLE statements are kept; indexes, views, procedures and any other
            ' statements in the script are dropped, whereas SQL Server would run each of them.
            If t.Count < 3 OrElse Not t(0).Is("CREATE") OrElse Not t(1).Is("TABLE") Then Continue For
            Dim open = t.FindIndex(Function(x) x.IsSym("("))
            Dim name = t(open - 1).Name
            Dim close = t.FindLastIndex(Function(x) x.IsSym(")"))
            ' column definitions: split at the commas of the outer level
            Dim defs As New List(Of List(Of Tok))
            Dim current As New List(Of Tok)
            Dim depth = 0
            For i = open + 1 To close - 1
                If t(i).IsSym("(") Then depth += 1
                If t(i).IsSym(")") Then depth -= 1
                If depth = 0 AndAlso t(i).IsSym(",") Then
                    defs.Add(current)
                    current = New List(Of Tok)
                Else
                    current.Add(t(i))
                End If
            Next
            If current.Count > 0 Then defs.Add(current)

            Dim columns As New List(Of String)
            Dim constraints As New List(Of String)
            Dim keys As New List(Of String)
            Dim identity = False
            Dim normalized As New List(Of String)
            For Each d In defs
                If d(0).Is("CONSTRAINT") OrElse d(0).Is("PRIMARY") OrElse d(0).Is("UNIQUE") OrElse d(0).Is("FOREIGN") OrElse d(0).Is("CHECK") Then
                    ' CLUSTERED and NONCLUSTERED are removed because SQLite has no such option, so
                    ' the physical ordering SQL Server would give the key is lost.
                    constraints.Add(String.Join(" ", d.Where(Function(x) Not x.Is("CLUSTERED") AndAlso Not x.Is("NONCLUSTERED")).Select(Function(x) x.Text)))
                    Continue For
                End If
                Dim column = Translator.Quote(d(0).Name)
                Dim k = 1
                Dim type = d(k).Name
                k += 1
                If k < d.Count AndAlso d(k).IsSym("(") Then
                    Dim typeArgs As New StringBuilder
                    While k < d.Count AndAlso Not d(k).IsSym(")")
                        typeArgs.Append(d(k).Text)
                        k += 1
                    End While
                    ' SQLite takes only numbers in a type's parentheses: nvarchar(max) is kept as nvarchar_max.
                    type &= If(typeArgs.ToString().Equals("(max", StringComparison.OrdinalIgnoreCase), "_max", typeArgs.ToString() & ")")
                    k += 1
                End If
                Dim notNull = False, isKey = False, isIdentity = False
                Dim defaultValue As String = Nothing
                While k < d.Count
                    If d(k).Is("IDENTITY") Then
                        isIdentity = True
                        ' The seed and increment inside IDENTITY(...) are skipped, so
                        ' AUTOINCREMENT numbers from 1 in steps of 1, unlike SQL Server, which
                        ' uses the given seed and increment.
                        If k + 1 < d.Count AndAlso d(k + 1).IsSym("(") Then k = d.FindIndex(k, Function(x) x.IsSym(")"))
                    ElseIf d(k).Is("NOT") Then
                        notNull = True
                        k += 1
                    ElseIf d(k).Is("PRIMARY") Then
                        isKey = True
                        k += 1
                    ElseIf d(k).Is("DEFAULT") Then
                        Dim start = k + 1
                        k = start
                        If d(k).IsSym("(") Then
                            Dim level = 0
                            Do
                                If d(k).IsSym("(") Then level += 1
                                If d(k).IsSym(")") Then level -= 1
                                k += 1
                            Loop While level > 0 AndAlso k < d.Count
                            k -= 1
                        ElseIf d(k).IsSym("-") Then
                            k += 1
                        End If
                        Dim expr = String.Concat(d.Skip(start).Take(k - start + 1).Select(Function(x) If(x.Kind = TokKind.Str AndAlso x.Text(0) <> "'"c, x.Text.Substring(1), x.Text)))
                        If Not expr.StartsWith("(") AndAlso d(start).Kind = TokKind.Word AndAlso Not d(start).Is("NULL") Then expr = "(" & expr & ")"
                        defaultValue = expr
                    ElseIf d(k).Is("COLLATE") Then
                        ' The collation name after COLLATE is skipped and never applied, unlike
                        ' SQL Server, which compares the column by the named collation.
                        k += 1
                    End If
                    k += 1
                End While
                If isIdentity Then
                    identity = True
                    columns.Add(column & " INTEGER PRIMARY KEY AUTOINCREMENT")
                    Continue For
                End If
                If isKey Then keys.Add(column)
                Dim info = TypeInfo.Parse(TypeInfo.Prefix & type)
                Dim text = column & " " & TypeInfo.Prefix & type
                If info IsNot Nothing AndAlso info.Kind = "nvarchar" Then text &= " COLLATE TSQLCI"
                If info IsNot Nothing AndAlso info.Kind <> "nvarchar" AndAlso info.Kind <> "decimal" Then
                    normalized.Add(column & " = tsql_norm('" & info.Kind & "', " & column & ")")
                End If
                If notNull Then text &= " NOT NULL"
                If defaultValue IsNot Nothing Then text &= " DEFAULT " & defaultValue
                columns.Add(text)
            Next
            If keys.Count > 0 Then constraints.Insert(0, If(identity, "UNIQUE", "PRIMARY KEY") & " (" & String.Join(", ", keys) & ")")
            output.Add("CREATE TABLE " & Translator.Quote(name) & " (" & String.Join(", ", columns.Concat(constraints)) & ")")
            ' SQL Server converts what is written to a column's type; these triggers store a
            ' datetime as "yyyy-MM-dd HH:mm:ss.fff", a bit as 0/1 and an empty text in a number as 0.
            If normalized.Count > 0 Then
                Dim table = Translator.Quote(name)
                Dim body = " BEGIN UPDATE " & table & " SET " & String.Join(", ", normalized) & " WHERE rowid = NEW.rowid; END"
                output.Add("CREATE TRIGGER " & Translator.Quote(name & "_insert") & " AFTER INSERT ON " & table & body)
                output.Add("CREATE TRIGGER " & Translator.Quote(name & "_update") & " AFTER UPDATE ON " & table & body)
            End If
        Next
        Return String.Join(";" & vbLf, output)
    End Function

End Module
