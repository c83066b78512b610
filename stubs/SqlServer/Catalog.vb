' Stand-in for SQL Server: the catalog views the program reads (sys.objects, sys.columns, sys.types,
' sys.default_constraints, sys.indexes, sys.index_columns, sysobjects, syscolumns, sysindexes,
' sys.databases, master.sys.sysdatabases, master.sys.sysprocesses), filled as temporary tables
' from the SQLite schema of the session's database and from the server's live sessions before a
' statement that names them runs. OBJECT_ID looks names up in sys_allobjects.
Public Module Catalog

    Private ReadOnly Tables As String() = {
        "sys_objects(object_id tsql_int, name tsql_nvarchar(128), type tsql_nvarchar(2), type_desc tsql_nvarchar(60), schema_id tsql_int, parent_object_id tsql_int, create_date tsql_datetime)",
        "sys_tables(object_id tsql_int, name tsql_nvarchar(128), type tsql_nvarchar(2), schema_id tsql_int, create_date tsql_datetime)",
        "sys_columns(object_id tsql_int, name tsql_nvarchar(128), column_id tsql_int, system_type_id tsql_int, user_type_id tsql_int, max_length tsql_int, precision tsql_int, scale tsql_int, is_nullable tsql_bit, is_identity tsql_bit, default_object_id tsql_int)",
        "sys_types(name tsql_nvarchar(128), system_type_id tsql_int, user_type_id tsql_int, max_length tsql_int, precision tsql_int, scale tsql_int)",
        "sys_default_constraints(object_id tsql_int, name tsql_nvarchar(128), parent_object_id tsql_int, parent_column_id tsql_int, definition tsql_nvarchar_max, type tsql_nvarchar(2))",
        "sys_indexes(object_id tsql_int, name tsql_nvarchar(128), index_id tsql_int, type tsql_int, type_desc tsql_nvarchar(60), is_unique tsql_bit, is_primary_key tsql_bit)",
        "sys_index_columns(object_id tsql_int, index_id tsql_int, index_column_id tsql_int, column_id tsql_int, key_ordinal tsql_int)",
        "sys_sysobjects(id tsql_int, name tsql_nvarchar(128), xtype tsql_nvarchar(2), type tsql_nvarchar(2), uid tsql_int, parent_obj tsql_int, crdate tsql_datetime)",
        "sys_syscolumns(id tsql_int, name tsql_nvarchar(128), colid tsql_int, colorder tsql_int, xtype tsql_int, length tsql_int, prec tsql_int, scale tsql_int, isnullable tsql_int)",
        "sys_sysindexes(id tsql_int, indid tsql_int, name tsql_nvarchar(128), rows tsql_int, rowcnt tsql_bigint)",
        "sys_databases(name tsql_nvarchar(128), database_id tsql_int, create_date tsql_datetime, state_desc tsql_nvarchar(60))",
        "sys_sysdatabases(name tsql_nvarchar(128), dbid tsql_int, crdate tsql_datetime, filename tsql_nvarchar(260))",
        "sys_sysprocesses(spid tsql_int, dbid tsql_int, hostname tsql_nvarchar(128), program_name tsql_nvarchar(128), loginame tsql_nvarchar(128), status tsql_nvarchar(30), login_time tsql_datetime, cmd tsql_nvarchar(16))",
        "sys_allobjects(objkey tsql_nvarchar(300), object_id tsql_int)"}

    Private ReadOnly TypeRows As Object()() = {
        New Object() {"int", 56, 4, 10, 0}, New Object() {"bigint", 127, 8, 19, 0}, New Object() {"smallint", 52, 2, 5, 0},
        New Object() {"tinyint", 48, 1, 3, 0}, New Object() {"bit", 104, 1, 1, 0}, New Object() {"decimal", 106, 17, 38, 38},
        New Object() {"numeric", 108, 17, 38, 38}, New Object() {"money", 60, 8, 19, 4}, New Object() {"float", 62, 8, 53, 0},
        New Object() {"real", 59, 4, 24, 0}, New Object() {"datetime", 61, 8, 23, 3}, New Object() {"smalldatetime", 58, 4, 16, 0},
        New Object() {"date", 40, 3, 10, 0}, New Object() {"datetime2", 42, 8, 27, 7}, New Object() {"char", 175, 8000, 0, 0},
        New Object() {"varchar", 167, 8000, 0, 0}, New Object() {"nchar", 239, 8000, 0, 0}, New Object() {"nvarchar", 231, 8000, 0, 0},
        New Object() {"text", 35, 16, 0, 0}, New Object() {"ntext", 99, 16, 0, 0}, New Object() {"sysname", 231, 256, 0, 0}}

    ''' <summary>A stable object_id for a table (or constraint) of a database.</summary>
    Public Function ObjectId(database As String, name As String) As Integer
        ' SQL Server assigns object_id values itself. This stub derives them from a 32-bit FNV-1a
        ' hash of the lowercased "database|name", keeps 30 bits and adds 1000, so ids fall between
        ' 1000 and 1073742823 and depend only on the name.
        Dim hash As UInteger = 2166136261UI
        For Each c In (database & "|" & name).ToLowerInvariant()
            hash = CUInt(((hash Xor AscW(c)) * 16777619UL) And &HFFFFFFFFUL)
        Next
        Return CInt(hash And &H3FFFFFFFUI) + 1000
    End Function

    Public Sub Refresh(conn As SqliteConnection, server As Server, database As String, schemas As Dictionary(Of String, String))
        Dim rows As New Dictionary(Of String, List(Of Object()))
        For Each definition In Tables
            rows(definition.Substring(0, definition.IndexOf("("c))) = New List(Of Object())
        Next
        Dim created = server.CreateDate(database)
        For Each type In TypeRows
            rows("sys_types").Add({type(0), type(1), If(CStr(type(0)) = "sysname", 256, type(1)), type(2), type(3), type(4)})
        Next

        ' every table of every attached database, for OBJECT_ID('db.dbo.table')
        For Each pair In schemas
            For Each table In TableNames(conn, pair.Value)
                rows("sys_allobjects").Add({pair.Key.ToLowerInvariant() & "|" & table.ToLowerInvariant(), ObjectId(pair.Key, table)})
            Next
        Next

        For Each table In TableNames(conn, "main")
            Dim id = ObjectId(database, table)
            rows("sys_objects").Add({id, table, "U", "USER_TABLE", 1, 0, created})
            rows("sys_tables").Add({id, table, "U", 1, created})
            rows("sys_sysobjects").Add({id, table, "U", "U", 1, 0, created})
            Dim keyColumns As New List(Of Object())
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "SELECT cid, name, type, ""notnull"", dflt_value, pk FROM pragma_table_info(@t, 'main') ORDER BY cid"
                cmd.Parameters.AddWithValue("@t", table)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim columnId = CInt(r.GetValue(0)) + 1
                        Dim columnName = CStr(r.GetValue(1))
                        Dim info = TypeInfo.Parse(Convert.ToString(r.GetValue(2)))
                        If info Is Nothing Then info = TypeInfo.Parse("tsql_nvarchar_max")
                        Dim pk = CInt(r.GetValue(5))
                        Dim nullable = CInt(r.GetValue(3)) = 0 AndAlso pk = 0
                        Dim defaultId = 0
                        If Not TypeOf r.GetValue(4) Is DBNull Then
                            ' Every column default is listed under the fixed name DF_table_column,
                            ' not under the name SQL Server stored or generated when the
                            ' constraint was created.
                            Dim constraintName = "DF_" & table & "_" & columnName
                            defaultId = ObjectId(database, constraintName)
                            Dim definition = CStr(r.GetValue(4))
                            If Not definition.StartsWith("(") Then definition = "(" & definition & ")"
                            If IsNumeric(definition.Trim("("c, ")"c)) Then definition = "(" & definition & ")"
                            rows("sys_default_constraints").Add({defaultId, constraintName, id, columnId, definition, "D"})
                            rows("sys_objects").Add({defaultId, constraintName, "D", "DEFAULT_CONSTRAINT", 1, id, created})
                        End If
                        rows("sys_columns").Add({id, columnName, columnId, info.SystemTypeId(), info.SystemTypeId(), info.MaxLength(),
                                                 info.CatalogPrecision(), info.Scale, If(nullable, 1, 0), If(info.IsIdentity, 1, 0), defaultId})
                        rows("sys_syscolumns").Add({id, columnName, columnId, columnId, info.SystemTypeId(), info.MaxLength(),
                                                    info.CatalogPrecision(), info.Scale, If(nullable, 1, 0)})
                        If pk > 0 Then keyColumns.Add({id, 1, pk, columnId, pk})
                    End While
                End Using
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT COUNT(*) FROM main." & Translator.Quote(table)
                Dim count = CLng(cmd.ExecuteScalar())
                rows("sys_sysindexes").Add({id, If(keyColumns.Count > 0, 1, 0), If(keyColumns.Count > 0, "PK_" & table, Nothing), CInt(Math.Min(count, Integer.MaxValue)), count})
            End Using
            ' Only a primary key is listed, and always as clustered index 1. Other SQLite indexes
            ' never appear, while SQL Server lists every index and allows nonclustered keys.
            If keyColumns.Count > 0 Then
                rows("sys_indexes").Add({id, "PK_" & table, 1, 1, "CLUSTERED", 1, 1})
                rows("sys_index_columns").AddRange(keyColumns)
                rows("sys_objects").Add({ObjectId(database, "PK_" & table), "PK_" & table, "PK", "PRIMARY_KEY_CONSTRAINT", 1, id, created})
            Else
                rows("sys_indexes").Add({id, Nothing, 0, 0, "HEAP", 0, 0})
            End If
        Next

        Dim databases = server.DatabaseNames()
        ' Of the system databases only master is listed, dated from this process's start. SQL
        ' Server also lists tempdb, model and msdb.
        rows("sys_databases").Add({"master", 1, Process.GetCurrentProcess().StartTime, "ONLINE"})
        rows("sys_sysdatabases").Add({"master", 1, Process.GetCurrentProcess().StartTime, "master.mdf"})
        For Each name In databases
            rows("sys_databases").Add({name, server.DatabaseId(name), server.CreateDate(name), "ONLINE"})
            rows("sys_sysdatabases").Add({name, server.DatabaseId(name), server.CreateDate(name), Path.Combine(server.DataFolder, name & ".sqlite")})
        Next
        For Each s In server.LiveSessions()
            ' Every session reports sleeping and AWAITING COMMAND, including the one running this
            ' query, which SQL Server would show as runnable.
            rows("sys_sysprocesses").Add({s.Spid, server.DatabaseId(s.Database), s.HostName, s.ProgramName, s.LoginName, "sleeping", s.LoginTime, "AWAITING COMMAND"})
        Next

        ' one savepoint around the whole refresh: inside or outside the caller's transaction
        Using cmd = conn.CreateCommand()
            cmd.CommandText = "SAVEPOINT tsql_catalog"
            cmd.ExecuteNonQuery()
            For Each definition In Tables
                Dim name = definition.Substring(0, definition.IndexOf("("c))
                cmd.Parameters.Clear()
                cmd.CommandText = "DROP TABLE IF EXISTS temp." & name & "; CREATE TEMP TABLE " & definition
                cmd.ExecuteNonQuery()
                If rows(name).Count = 0 Then Continue For
                Dim width = rows(name)(0).Length
                cmd.CommandText = "INSERT INTO temp." & name & " VALUES (" & String.Join(", ", Enumerable.Range(0, width).Select(Function(k) "@p" & k)) & ")"
                For k = 0 To width - 1
                    cmd.Parameters.Add(New SqliteParameter("@p" & k))
                Next
                For Each row In rows(name)
                    For k = 0 To width - 1
                        Dim v = row(k)
                        If TypeOf v Is Date Then v = CDate(v).ToString(SqlFunctions.DateFormat)
                        cmd.Parameters(k).Value = If(v, DBNull.Value)
                    Next
                    cmd.ExecuteNonQuery()
                Next
            Next
            cmd.Parameters.Clear()
            cmd.CommandText = "RELEASE tsql_catalog"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function TableNames(conn As SqliteConnection, schema As String) As List(Of String)
        Dim names As New List(Of String)
        Using cmd = conn.CreateCommand()
            cmd.CommandText = "SELECT name FROM " & Translator.Quote(schema) & ".sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' ORDER BY name"
            Using r = cmd.ExecuteReader()
                While r.Read()
                    names.Add(CStr(r.GetValue(0)))
                End While
            End Using
        End Using
        Return names
    End Function

End Module
