' Reads SQL Server catalog data through DataAccessBase: the user tables with their stored row
' counts, a table's column definitions, an object id lookup, column names, connected processes per
' database, and the server's database list. Each public SelectListData method gets a connection,
' runs the SQL text built by its paired private Create…SQL function, and returns the first result
' table. It returns Nothing when there is no result or the table has no rows. Methods that take
' strKbn map "1" to "7" to connections; "7" uses the caller's database and server names. The class
' keeps no fields, so calls are independent and may come in any order.
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper

Namespace DBA
    ''' <summary>
    ''' GetConnection and ExecuteDataset come from DataAccessBase. The constructor adds nothing to
    ''' the base setup.
    ''' </summary>
    Public Class dbaSysobjects
        Inherits DataAccessBase


        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData(ByVal strKbn As String, ByVal strDBname As String, _
                                       ByVal strSVname As String) As DataTable
            ' dsData starts as Nothing, so an strKbn outside "1" to "7" (or Nothing) matches no
            ' Case. No query runs, and the checks below return Nothing.
            Dim dsData As DataSet = Nothing
            Select Case strKbn
                Case "1"
                    ' Every case runs the same SQL and differs only in the GetConnection
                    ' arguments. Case "1" passes "0" as the first argument, while cases "2" to "6"
                    ' pass "1".
                    dsData = ExecuteDataset(GetConnection("0", "内堀"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "2"
                    dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "3"
                    dsData = ExecuteDataset(GetConnection("1", "大手門"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "4"
                    dsData = ExecuteDataset(GetConnection("1", "MPマスタ"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "5"
                    dsData = ExecuteDataset(GetConnection("1", "建設物価マスタ"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "6"
                    dsData = ExecuteDataset(GetConnection("1", "積算資料マスタ"), CommandType.Text, _
                                                      CreateListDataSQL())
                Case "7"
                    ' strDBname and strSVname are read only in this case; the other cases ignore
                    ' them.
                    dsData = ExecuteDataset(GetConnection("Shizai", strDBname, strSVname), _
                                            CommandType.Text, _
                                                      CreateListDataSQL())
            End Select

            ' An empty first table is treated the same as no result, so callers need to test for
            ' Nothing instead of checking Rows.Count.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                ' The vbCrLf breaks only lay the SQL text out over lines; the server reads it as
                ' one statement.
                .Append("SELECT " + vbCrLf)
                .Append("   o.name AS テーブル名, " + vbCrLf)
                .Append("   i.rows AS 件数 " + vbCrLf)
                .Append("FROM " + vbCrLf)
                ' The filter on indid < 2 keeps only index id 0 (heap) or 1 (clustered index), so
                ' each table appears once even when it has nonclustered indexes. i.rows is the
                ' count stored in the catalog, not a COUNT(*) over the table.
                .Append("   sys.sysindexes AS i INNER JOIN " + vbCrLf)
                .Append("   sys.sysobjects AS o ON i.id = o.id " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                ' xtype 'U' limits the list to user tables, so views and system objects are left
                ' out.
                .Append("   (o.xtype = 'U') AND (i.indid < 2)" + vbCrLf)
                .Append("ORDER BY " + vbCrLf)
                ' ORDER BY may use the output alias テーブル名 because SQL Server resolves select-list
                ' aliases in ORDER BY.
                .Append("   テーブル名 " + vbCrLf)
            End With

            Return strSQL.ToString
        End Function

#End Region


        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData2(ByVal strKbn As String, ByVal strTableName As String, _
                                        ByVal strDBname As String, ByVal strSVname As String) As DataTable
            ' The parameter holds the bare table name and is built once for all cases, unlike
            ' SelectListData3, which adds a database prefix per case.
            Dim Params(0) As System.Data.IDataParameter
            Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
            ' The same rule applies here: an unmatched strKbn leaves dsData as Nothing, and the
            ' method returns Nothing.
            Dim dsData As DataSet = Nothing
            Select Case strKbn
                Case "1"
                    dsData = ExecuteDataset(GetConnection("0", "内堀"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "2"
                    dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "3"
                    dsData = ExecuteDataset(GetConnection("1", "大手門"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "4"
                    dsData = ExecuteDataset(GetConnection("1", "MPマスタ"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "5"
                    dsData = ExecuteDataset(GetConnection("1", "建設物価マスタ"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "6"
                    dsData = ExecuteDataset(GetConnection("1", "積算資料マスタ"), CommandType.Text, _
                                                      CreateListDataSQL2(), Params)
                Case "7"
                    dsData = ExecuteDataset(GetConnection("Shizai", strDBname, strSVname), _
                                            CommandType.Text, CreateListDataSQL2(), Params)
            End Select

            ' An empty table and a missing result both give Nothing, as in SelectListData.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListDataSQL2() As String
            Dim strSQL As New StringBuilder

            ' データ長 is max_length in bytes, so nvarchar(50) shows 100 and (max) types show -1.
            ' precision and scale are passed through as the catalog stores them.
            With strSQL


                ' Only the primary key's index is joined from sys.index_columns, so a column in
                ' other indexes as well still gives one row.
                .Append("SELECT DISTINCT b.name AS Table名, a.name AS カラム名, c.name AS データ型, a.column_id AS カラム順, a.max_length AS データ長, a.precision, a.scale,  " + vbCrLf)
                ' The CASE expressions turn the bit flags into display text: is_nullable 0 becomes
                ' 'Null不可', and is_identity 1 becomes '○'.
                .Append("       CASE WHEN a.is_nullable = 0 THEN 'Null不可' ELSE 'NUll可' END AS [NULL], CASE WHEN a.is_identity = 0 THEN '×' ELSE '○' END AS オートナンバー, " + vbCrLf)
                ' A column with no default constraint has default_object_id 0 and shows '×'.
                ' Otherwise the constraint's definition text is shown as stored, for example ((0))
                ' for a default of zero.
                .Append("       CASE WHEN a.default_object_id = 0 THEN '×' ELSE d .definition END AS 'デフォルト値', CASE WHEN f.index_column_id IS NOT NULL AND  " + vbCrLf)
                .Append("       e.is_primary_key = 1 THEN 'PK' ELSE '×' END AS 'PK' " + vbCrLf)
                ' sys.columns is the driving table, and every other join is LEFT OUTER, so a
                ' column with no default or outside the key still gives a row.
                .Append("FROM   sys.columns AS a LEFT OUTER JOIN " + vbCrLf)
                .Append("       sys.objects AS b ON a.object_id = b.object_id LEFT OUTER JOIN " + vbCrLf)
                .Append("       sys.types AS c ON a.user_type_id = c.user_type_id LEFT OUTER JOIN " + vbCrLf)
                .Append("       sys.default_constraints AS d ON a.default_object_id = d.object_id LEFT OUTER JOIN " + vbCrLf)
                ' e matches only the table's primary key index, and f matches only this column's
                ' entry in that index. For a table keyed on Id, the Id row shows 'PK' and every
                ' other row shows '×'.
                .Append("       sys.indexes AS e ON a.object_id = e.object_id AND e.is_primary_key = 1 LEFT OUTER JOIN " + vbCrLf)
                .Append("       sys.index_columns AS f ON a.object_id = f.object_id AND a.column_id = f.column_id AND f.index_id = e.index_id " + vbCrLf)
                ' Several types can share one system_type_id (sysname and nvarchar, for example),
                ' so the join uses user_type_id, which gives exactly one type name per column.
                .Append("WHERE    (b.type = 'U') AND (b.name = @TableName) " + vbCrLf)
                ' Rows are sorted by table name and then by column_id, so columns come out in
                ' definition order.
                .Append("ORDER BY Table名, カラム順 " + vbCrLf)

            End With

            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData3(ByVal strKbn As String, ByVal strTableName As String, _
                                        ByVal strDBname As String, ByVal strSVname As String) As DataTable
            ' Params(0) is filled inside each case because the name it carries depends on which
            ' database the case connects to.
            Dim Params(0) As System.Data.IDataParameter
            Dim dsData As DataSet = Nothing
            Select Case strKbn
                Case "1"
                    ' The name is qualified as database.dbo.table; with strTableName "T" this case
                    ' sends "内堀.dbo.T". The schema is always dbo.
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "内堀.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("0", "内堀"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "2"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "外堀.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "3"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "大手門.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "大手門"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "4"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "MPマスタ.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "MPマスタ"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "5"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "建設物価マスタ.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "建設物価マスタ"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "6"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", "積算資料マスタ.dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "積算資料マスタ"), CommandType.Text, _
                                                      CreateListData3SQL(), Params)
                Case "7"
                    ' Case "7" qualifies the name with the caller's database; strDBname "X" and
                    ' strTableName "T" give "X.dbo.T".
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strDBname & ".dbo." & strTableName)
                    dsData = ExecuteDataset(GetConnection("Shizai", strDBname, strSVname), _
                                            CommandType.Text, CreateListData3SQL(), Params)
            End Select

            ' OBJECT_ID returns NULL for an unknown name, but the SELECT still yields one row. A
            ' missing table therefore comes back as a one-row table holding DBNull, not as
            ' Nothing.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListData3SQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                ' The query returns a single unnamed column holding the object id for the
                ' qualified name in @TableName.
                .Append("SELECT OBJECT_ID(@TableName) " + vbCrLf)
            End With

            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData4() As DataTable
            Dim Params(0) As System.Data.IDataParameter

            Dim dsData As DataSet = Nothing
            ' This method takes no arguments and always uses the "1", "外堀" connection.
            dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                  CreateListData4SQL())

            ' The result is returned only when the first table has at least one row; otherwise
            ' Nothing.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListData4SQL() As String
            Dim strSQL As New StringBuilder

            ' sysprocesses is server-wide, so the rows cover processes on every database of that
            ' server, not only the connected one. The master.sys names resolve from any current
            ' database.
            With strSQL
                .Append("SELECT   " & vbCrLf)
                .Append("   master.sys.sysprocesses.spid AS サーバプロセスID, " & vbCrLf)
                .Append("   master.sys.sysdatabases.name AS データベース名, " & vbCrLf)
                .Append("   master.sys.sysprocesses.hostname AS ホスト名, " & vbCrLf)
                .Append("   master.sys.sysprocesses.program_name AS プログラム名 " & vbCrLf)
                .Append("FROM   " & vbCrLf)
                .Append("   master.sys.sysprocesses INNER JOIN " & vbCrLf)
                .Append("   master.sys.sysdatabases ON master.sys.sysprocesses.dbid = master.sys.sysdatabases.dbid" & vbCrLf)
                .Append("WHERE   " & vbCrLf)
                ' Rows with an empty host name are dropped. A NULL host name also fails the <>
                ' comparison and is excluded.
                .Append("   (master.sys.sysprocesses.hostname <> '') " & vbCrLf)
                .Append("ORDER BY   " & vbCrLf)
                ' Rows are grouped by database name and then by host, so connections to the same
                ' database stay together.
                .Append("   master.sys.sysdatabases.name, " & vbCrLf)
                .Append("   master.sys.sysprocesses.hostname " & vbCrLf)

            End With

            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData5(ByVal strKbn As String, ByVal strTableName As String, ByVal strDBname As String, _
                                        ByVal strSVname As String) As DataTable
            ' Every case sets the same unprefixed table name; only the connection differs between
            ' cases.
            Dim Params(0) As System.Data.IDataParameter

            Dim dsData As DataSet = Nothing
            Select Case strKbn
                Case "1"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("0", "内堀"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "2"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "3"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "大手門"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "4"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "MPマスタ"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "5"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "建設物価マスタ"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "6"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("1", "積算資料マスタ"), CommandType.Text, _
                                                      CreateListData5SQL(), Params)
                Case "7"
                    Params(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)
                    dsData = ExecuteDataset(GetConnection("Shizai", strDBname, strSVname), _
                                            CommandType.Text, CreateListData5SQL(), Params)
            End Select

            ' Nothing is returned when no object has that name, because the query then has no
            ' rows.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListData5SQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                ' Only column names are returned, one row per column.
                .Append(" SELECT              " & vbCrLf)
                .Append("    syscolumns.name  " & vbCrLf)
                .Append(" FROM                " & vbCrLf)
                .Append("    syscolumns       " & vbCrLf)
                .Append(" INNER JOIN sysobjects ON  " & vbCrLf)
                .Append("    sysobjects.id = syscolumns.id  " & vbCrLf)
                .Append(" WHERE       " & vbCrLf)
                ' The match is on name alone, with no type filter, so a view with that name also
                ' matches. Objects with the same name in different schemas have their columns
                ' returned together.
                .Append("    sysobjects.name = @TableName " & vbCrLf)
                ' colorder is the column's position in its table, so names come back in definition
                ' order.
                .Append(" ORDER BY colorder " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData6() As DataTable
            Dim Params(0) As System.Data.IDataParameter

            Dim dsData As DataSet = Nothing
            ' Like SelectListData4, this method always uses the "1", "外堀" connection.
            dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                  CreateListData6SQL())

            ' When no process has a host name, the result has no rows and the method returns
            ' Nothing.
            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListData6SQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("SELECT   " & vbCrLf)
                ' DISTINCT collapses repeated connections: three processes from host H on database
                ' D give a single (D, H) row.
                .Append("  DISTINCT master.sys.sysdatabases.name AS データベース名, " & vbCrLf)
                .Append("           master.sys.sysprocesses.hostname AS ホスト名 " & vbCrLf)
                .Append("FROM   " & vbCrLf)
                .Append("   master.sys.sysprocesses INNER JOIN " & vbCrLf)
                .Append("   master.sys.sysdatabases ON master.sys.sysprocesses.dbid = master.sys.sysdatabases.dbid" & vbCrLf)
                .Append("WHERE   " & vbCrLf)
                ' The same empty-host filter as in CreateListData4SQL applies, so NULL host names
                ' are also excluded.
                .Append("   (master.sys.sysprocesses.hostname <> '') " & vbCrLf)
                .Append("ORDER BY   " & vbCrLf)
                .Append("   master.sys.sysdatabases.name, " & vbCrLf)
                .Append("   master.sys.sysprocesses.hostname " & vbCrLf)

            End With

            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' 一览取得
        ''' </summary>
        ''' <returns>一览</returns>
        Public Function SelectListData7() As DataTable
            Dim Params(0) As System.Data.IDataParameter

            Dim dsData As DataSet = Nothing
            ' This method runs on the "1", "外堀" connection and takes no arguments.
            dsData = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                                                  CreateListData7SQL())

            If Not IsNothing(dsData) Then
                If Not IsNothing(dsData.Tables(0)) Then
                    If dsData.Tables(0).Rows.Count <> 0 Then
                        Return dsData.Tables(0)
                    End If
                End If
            End If

            Return Nothing
        End Function

#Region "一覧の作成"

        ''' <summary>
        ''' 一览怍成するSQL文を返す
        ''' </summary>
        Private Function CreateListData7SQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                ' sys.databases lists every database on the connected server, whatever the current
                ' database is, along with its id and creation time. The rows are sorted by name.
                .Append("SELECT name, database_id, create_date   " & vbCrLf)
                .Append("  FROM sys.databases " & vbCrLf)
                .Append("  ORDER BY name " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function

#End Region
    End Class
End Namespace
