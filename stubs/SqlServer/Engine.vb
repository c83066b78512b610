' Stand-in for SQL Server: runs a session's T-SQL on SQLite. The session's database is the main
' SQLite file, the others are ATTACHed under their names; each statement is rewritten by
' Translator, run, and its result sent back with the columns' declared SQL Server types.
Imports System.Globalization

Public Class Engine
    Implements IDisposable

    Private Shared ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly StoredDate As New Text.RegularExpressions.Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$")
    Private ReadOnly _server As Server
    Private ReadOnly _session As Session
    Private ReadOnly _conn As SqliteConnection
    Private ReadOnly _schemas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private _columns As Dictionary(Of String, HashSet(Of String))

    Public Sub New(server As Server, session As Session, file As String)
        _server = server
        _session = session
        _conn = New SqliteConnection("Data Source=" & If(file, ":memory:") & ";Version=3;Pooling=False;Journal Mode=WAL;Default Timeout=10")
        _conn.Open()
        Run("PRAGMA busy_timeout=10000")
        _schemas(session.Database) = "main"
        For Each name In server.DatabaseNames()
            If _schemas.ContainsKey(name) Then Continue For
            Try
                Run("ATTACH DATABASE '" & server.DatabaseFile(name).Replace("'", "''") & "' AS " & Translator.Quote(name))
                _schemas(name) = name
            Catch ex As SqliteException
                Console.Error.WriteLine("cannot attach " & name & ": " & ex.Message)
            End Try
        Next
    End Sub

    Private Sub Run(sql As String)
        Using cmd = _conn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

#Region "Transactions"

    Private _inTransaction As Boolean

    Public Sub Begin()
        ' A second BEGIN throws here, and Commit ends the transaction at once. SQL Server instead
        ' nests BEGIN, raising @@TRANCOUNT, and commits only at the outermost COMMIT.
        If _inTransaction Then Throw New InvalidOperationException("A transaction is already active.")
        Run("BEGIN")
        _inTransaction = True
    End Sub

    Public Sub Commit()
        _inTransaction = False
        Run("COMMIT")
    End Sub

    Public Sub Rollback()
        _inTransaction = False
        ' A failed ROLLBACK, including one with no transaction open, is ignored here. SQL Server
        ' raises error 3903 when no transaction is active.
        Try
            Run("ROLLBACK")
        Catch ex As SqliteException
            ' SQLite has already rolled the transaction back.
        End Try
    End Sub

    Public Sub Save(name As String)
        Run("SAVEPOINT " & Translator.Quote(name))
    End Sub

    Public Sub RollbackTo(name As String)
        Run("ROLLBACK TO " & Translator.Quote(name))
    End Sub

#End Region

    ''' <summary>Runs a batch (or the statement of an sp_executesql call) and writes its tokens.</summary>
    Public Sub Execute(sql As String, parameters As Dictionary(Of String, Object), rpc As Boolean, out As TdsWriter)
        Dim doneToken = If(rpc, &HFF, &HFD)
        Dim statements = Translator.Split(sql)
        For i = 0 To statements.Count - 1
            Dim more = rpc OrElse i < statements.Count - 1
            Dim curCmd = 0
            Try
                Dim t = Translator.Translate(statements(i), New TranslateContext With {
                    .Database = _session.Database, .Schemas = _schemas, .Parameters = parameters,
                    .TextColumns = Function() ColumnsOf("nvarchar"), .BitColumns = Function() ColumnsOf("bit")})
                curCmd = t.CurCmd
                If t.Catalog Then Catalog.Refresh(_conn, _server, _session.Database, _schemas)
                Dim count As Long = 0
                Dim status = If(more, TdsWriter.DoneMore, 0)
                Using cmd = _conn.CreateCommand()
                    cmd.CommandText = t.Sql
                    For Each name In t.Parameters
                        cmd.Parameters.AddWithValue(name, ToSqlite(parameters(name)))
                    Next
                    Using r = cmd.ExecuteReader()
                        If r.FieldCount > 0 Then
                            Dim names = Enumerable.Range(0, r.FieldCount).Select(Function(c) r.GetName(c)).ToList()
                            Dim decls = Enumerable.Range(0, r.FieldCount).Select(Function(c) r.GetDataTypeName(c)).ToList()
                            Dim rows As New List(Of Object())
                            While r.Read()
                                Dim values(r.FieldCount - 1) As Object
                                r.GetValues(values)
                                rows.Add(values)
                            End While
                            Dim columns = Describe(names, decls, rows)
                            out.ColMetadata(columns)
                            For Each row In rows
                                For c = 0 To columns.Count - 1
                                    row(c) = ConvertValue(columns(c).Kind, row(c))
                                Next
                                out.Row(columns, row)
                            Next
                            count = rows.Count
                            status = status Or TdsWriter.DoneCount
                        ElseIf curCmd <> 0 Then
                            count = r.RecordsAffected
                            status = status Or TdsWriter.DoneCount
                        End If
                    End Using
                End Using
                If t.SchemaChange Then _columns = Nothing
                out.Done(doneToken, status, curCmd, count)
            Catch ex As Exception
                Dim number = 50000
                Dim message = ex.Message.Replace("SQLite error", "").Replace(vbCr, " ").Replace(vbLf, " ").Trim()
                Dim name = If(message.Contains(": "), message.Substring(message.LastIndexOf(": ") + 2), message.Substring(message.LastIndexOf(" "c) + 1))
                If TypeOf ex Is TranslateException Then
                    number = DirectCast(ex, TranslateException).Number
                ElseIf message.Contains("no such table") Then
                    number = 208 : message = "Invalid object name '" & name & "'."
                ElseIf message.Contains("no such column") OrElse message.Contains("has no column named") Then
                    number = 207 : message = "Invalid column name '" & name.Split(" "c).Last() & "'."
                ElseIf message.Contains("UNIQUE constraint") Then
                    number = 2627 : message = "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" & name & ")."
                ElseIf message.Contains("NOT NULL constraint") Then
                    number = 515 : message = "Cannot insert the value NULL into column '" & name & "'; column does not allow nulls."
                ElseIf message.Contains("syntax error") Then
                    number = 102 : message = "Incorrect syntax (" & message & ")."
                End If
                ' Every error goes out with severity 16. SQL Server sends some errors at other
                ' levels, such as 15 for syntax error 102.
                out.Error(number, 16, message)
                out.Done(doneToken, TdsWriter.DoneError Or If(rpc, TdsWriter.DoneMore, 0), curCmd, 0)
                If rpc Then out.Done(&HFE, TdsWriter.DoneError, 0, 0)
                ' Any error ends the whole batch here. SQL Server goes on to the next statement
                ' after statement-level errors such as a constraint violation.
                Return
            End Try
        Next
        If rpc Then
            out.ReturnStatus(0)
            out.Done(&HFE, 0, 0, 0)
        ElseIf statements.Count = 0 Then
            out.Done(&HFD, 0, 0, 0)
        End If
    End Sub

    ''' <summary>Names of the columns of one kind (nvarchar, bit) in every attached database.</summary>
    Private Function ColumnsOf(kind As String) As HashSet(Of String)
        If _columns Is Nothing Then
            _columns = New Dictionary(Of String, HashSet(Of String))
            For Each schema In _schemas.Values
                Using cmd = _conn.CreateCommand()
                    cmd.CommandText = "SELECT p.name, p.type FROM " & Translator.Quote(schema) & ".sqlite_master m, pragma_table_info(m.name, '" & schema.Replace("'", "''") & "') p WHERE m.type = 'table'"
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim type = TypeInfo.Parse(CStr(r.GetValue(1)))
                            If type Is Nothing Then Continue While
                            If Not _columns.ContainsKey(type.Kind) Then _columns(type.Kind) = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                            _columns(type.Kind).Add(CStr(r.GetValue(0)))
                        End While
                    End Using
                End Using
            Next
        End If
        Dim names As HashSet(Of String) = Nothing
        If _columns.TryGetValue(kind, names) Then Return names
        Return New HashSet(Of String)
    End Function

    Private Shared Function ToSqlite(value As Object) As Object
        If value Is Nothing Then Return DBNull.Value
        If TypeOf value Is Date Then Return CDate(value).ToString(SqlFunctions.DateFormat, Invariant)
        If TypeOf value Is Decimal Then
            Dim d = CDec(value)
            ' Fractional decimals are passed as Double, so digits past double precision are lost,
            ' where SQL Server keeps decimal parameters exact.
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.0E+18D Then Return CLng(d)
            Return CDbl(d)
        End If
        Return value
    End Function

    Private Shared Function Describe(names As List(Of String), decls As List(Of String), rows As List(Of Object())) As List(Of ResultColumn)
        Dim columns As New List(Of ResultColumn)
        For i = 0 To names.Count - 1
            Dim c As New ResultColumn With {.Name = names(i)}
            Dim type = TypeInfo.Parse(decls(i))
            If type IsNot Nothing Then
                c.Kind = type.Kind
                c.Precision = type.Precision
                c.Scale = type.Scale
                c.IsMax = type.IsMax
            Else
                ' An expression: its type follows its values; SQL Server gives it no name.
                If c.Name.Contains("(") Then c.Name = ""
                Dim text = False, dates = False, reals = False, numbers = False, big = False
                For Each row In rows
                    Dim v = row(i)
                    If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
                    If TypeOf v Is String AndAlso StoredDate.IsMatch(CStr(v)) Then
                        dates = True ' GETDATE(), MAX(a datetime column)
                    ElseIf TypeOf v Is String OrElse TypeOf v Is Byte() Then
                        text = True
                    ElseIf TypeOf v Is Double Then
                        reals = True
                    Else
                        numbers = True
                        big = big OrElse CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue
                    End If
                Next
                ' An expression's type comes from the returned values, not from the expression.
                ' With no rows or only nulls, the column goes out as nvarchar.
                If text OrElse (dates AndAlso (reals OrElse numbers)) OrElse Not (dates OrElse reals OrElse numbers) Then
                    c.Kind = "nvarchar"
                Else
                    c.Kind = If(dates, "datetime", If(reals, "float", If(big, "bigint", "int")))
                End If
            End If
            If c.Kind = "nvarchar" AndAlso Not c.IsMax Then
                c.IsMax = rows.Any(Function(row) TypeOf row(i) Is String AndAlso CStr(row(i)).Length > 4000)
            End If
            columns.Add(c)
        Next
        Return columns
    End Function

    Public Shared Function ConvertValue(kind As String, v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Select Case kind
            Case "int" : Return CInt(ToDouble(v, True))
            Case "bigint" : Return CLng(ToDouble(v, True))
            Case "float" : Return ToDouble(v, False)
            Case "decimal"
                ' An empty string becomes 0 here, where SQL Server fails when converting it to
                ' decimal.
                If TypeOf v Is String Then Return Decimal.Parse(If(CStr(v).Trim() = "", "0", CStr(v)), NumberStyles.Float, Invariant)
                Return CDec(v)
            Case "bit"
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim()
                    If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
                    If s.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse s = "" Then Return False
                End If
                Return ToDouble(v, False) <> 0
            Case "datetime"
                Dim d = SqlFunctions.ToDate(v)
                If d.HasValue Then Return d.Value
                Return DBNull.Value
            Case Else
                If TypeOf v Is Double Then Return CDbl(v).ToString("R", Invariant)
                If TypeOf v Is Byte() Then Return BitConverter.ToString(CType(v, Byte())).Replace("-", "")
                Return Convert.ToString(v, Invariant)
        End Select
    End Function

    Private Shared Function ToDouble(v As Object, truncate As Boolean) As Double
        Dim d As Double
        If TypeOf v Is String Then
            Dim s = CStr(v).Trim()
            If s = "" Then
                d = 0
            ElseIf s.Equals("true", StringComparison.OrdinalIgnoreCase) Then
                d = 1
            ElseIf s.Equals("false", StringComparison.OrdinalIgnoreCase) Then
                d = 0
            ElseIf Not Double.TryParse(s, NumberStyles.Float, Invariant, d) Then
                Throw New TranslateException(245, "Conversion failed when converting the nvarchar value '" & s & "' to a number.")
            End If
        Else
            d = Convert.ToDouble(v, Invariant)
        End If
        Return If(truncate, Math.Truncate(d), d)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _inTransaction Then Rollback()
        _conn.Dispose()
    End Sub

End Class
