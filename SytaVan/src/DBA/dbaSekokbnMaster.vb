' Reads and writes the construction-category master table (施工区分マスタ) on SQL Server, using the
' helpers inherited from DataAccessBase. Each write comes as a pair of overloads. The overload
' that takes a database name opens a connection, starts a ReadCommitted transaction, calls the
' overload that takes an IDbTransaction, and then commits or rolls back. The transaction overload
' binds parameters and runs SQL text built by a private Create...SQL function. Reads run without
' an explicit transaction and return Nothing rather than an empty table when no rows match. The
' delete flag is stored as the text 'True' or 'False', and both the live-list query and the entity
' conversion treat NULL as not deleted.
Imports MelleRa.DBA

Imports MelleRa.DBA.DbCommon

Imports EvmeFen

Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' Data-access class for the construction-category master. Callers can let the database-name
    ''' overloads manage their own transaction, or pass an open IDbTransaction so several writes
    ''' commit together.
    ''' </summary>
    Public Class dbaSekokbnMaster
        Inherits MelleRa.DBA.DataAccessBase

#Region "物理削除"
        ''' <summary>
        ''' 物理削除SQLの実行
        ''' </summary>
        ''' <param name="entity">Entity</param>
        ''' <remarks></remarks>
        Public Overloads Function Delete0( _
                                ByVal entity As entitySekokbnMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = ""
                                ) As Integer

            ' Any failure is rethrown before the Return is reached, so a normal return always
            ' carries the count from the transaction overload; a returned 0 means the DELETE
            ' matched no row.
            Dim reVal As Integer = 0
            Dim con As IDbConnection = Nothing
            ' GetConnection runs outside the Try, so a failure here propagates with nothing to
            ' roll back or dispose. Key "1" is used by every method in this class except Exists.
            con = GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim trans As IDbTransaction = Nothing
            Try
                ' If Open fails, trans is still Nothing, so the Catch skips the rollback and the
                ' Finally disposes only the connection.
                con.Open()

                ' The transaction is begun on this connection and handed to the inner overload, so
                ' its DELETE runs inside it and sees only data that other sessions have committed.
                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' 削除SQL実行
                reVal = Delete0(trans, entity)

                ' コミットする
                trans.Commit()
            Catch ex As Exception
                ' ロールバック
                If Not IsNothing(trans) Then
                    ' Undoes any partial work before the exception leaves the method, so the table
                    ' is left unchanged after a failure between Open and Commit.
                    trans.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack trace intact, so
                ' callers see the real database error instead of a return value.
                Throw
            Finally
                ' Runs on both the success and failure paths; the transaction is disposed before
                ' the connection it belongs to.
                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return reVal

        End Function

        ''' <summary>
        ''' 物理削除SQLの実行
        ''' </summary>
        ''' <param name="tran">SQLトランザクション</param>
        ''' <param name="entity">Entity</param>
        ''' <returns>int</returns>
        ''' <remarks></remarks>
        Public Overloads Function Delete0( _
                            ByVal tran As IDbTransaction, _
                            ByVal entity As entitySekokbnMaster) As Integer

            ' SQLパラメータ生成
            Dim params(1) As IDataParameter
            ' Binds the category code, the only value the DELETE uses. The row is removed whatever
            ' its delete flag, unlike Delete1.
            params(0) = CreateHasSettedParameter("@SekoKbn", entity.SekoKbn)

            ' 削除SQL実行
            Return ExecuteNonQuery( _
                        tran, _
                        CommandType.Text, _
                        CreateDeleteSQL0, _
                        params)

        End Function

        ''' <summary>
        ''' 物理削除用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL0() As String

            ' Physical delete by key alone: a row with code 'A1' is removed whether its flag is
            ' 'True', 'False' or NULL, and the count passed back up is the number of rows that had
            ' that code.
            Dim sql As New Text.StringBuilder
            With sql
                .Append("DELETE FROM 施工区分マスタ       " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	施工区分 = @SekoKbn " & vbCrLf)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 物理削除SQLの実行
        ''' </summary>
        ''' <param name="entity">Entity</param>
        ''' <remarks></remarks>
        Public Overloads Function Delete1( _
                                ByVal entity As entitySekokbnMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = ""
                                ) As Integer

            Dim reVal As Integer = 0
            Dim con As IDbConnection = Nothing
            ' Same connection, transaction, rollback and disposal handling as the Delete0 wrapper;
            ' only the inner call differs.
            con = GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim trans As IDbTransaction = Nothing
            Try
                con.Open()

                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' 削除SQL実行
                reVal = Delete1(trans, entity)

                ' コミットする
                trans.Commit()
            Catch ex As Exception
                ' ロールバック
                If Not IsNothing(trans) Then
                    trans.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return reVal

        End Function

        ''' <summary>
        ''' 物理削除SQLの実行
        ''' </summary>
        ''' <param name="tran">SQLトランザクション</param>
        ''' <param name="entity">Entity</param>
        ''' <returns>int</returns>
        ''' <remarks></remarks>
        Public Overloads Function Delete1( _
                            ByVal tran As IDbTransaction, _
                            ByVal entity As entitySekokbnMaster) As Integer

            ' SQLパラメータ生成
            Dim params(1) As IDataParameter
            ' Binding is identical to Delete0; the whole difference lies in the SQL, which also
            ' requires the delete flag.
            params(0) = CreateHasSettedParameter("@SekoKbn", entity.SekoKbn)

            ' 削除SQL実行
            Return ExecuteNonQuery( _
                        tran, _
                        CommandType.Text, _
                        CreateDeleteSQL1, _
                        params)

        End Function

        ''' <summary>
        ''' 物理削除用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL1() As String

            Dim sql As New Text.StringBuilder
            With sql
                .Append("DELETE FROM 施工区分マスタ       " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	施工区分 = @SekoKbn " & vbCrLf)
                ' The surrounding spaces keep AND apart from the line break before it and the
                ' condition after it, giving "施工区分 = @SekoKbn \r\n AND \t削除フラグ = 'True'".
                .Append(" AND ")
                ' Removes only rows already flagged as deleted. For code 'A1' with flag 'False' or
                ' NULL this returns 0 and keeps the row, because NULL = 'True' is not true in SQL;
                ' Delete0 would return 1 for the same row.
                .Append("	削除フラグ = 'True'           " & vbCrLf)

            End With

            Return sql.ToString

        End Function

#End Region

#Region "存在の確認"
        ''' <summary>
        ''' 存在の確認
        ''' </summary>
        ''' <param name="strMasterDBName">strMasterDBName</param>
        ''' <param name="strServerName">strServerName</param>
        ''' <returns>データ件数</returns>
        ''' <remarks></remarks>
        Public Function Exists( _
                            ByVal strMasterDBName As String, _
                            Optional ByVal strServerName As String = ""
                            ) As String

            ' パラメータは無し
            Dim params(4) As IDataParameter
            ' Uses the connection key "Shizai" rather than "1". It counts every row, including
            ' deleted ones and those with an empty code, and returns the count as text, with ""
            ' given as the conversion fallback.
            Dim cnt As String

            ' データ件数
            cnt = Converter.ConvNullToString( _
            ExecuteScalar( _
                    GetConnection("Shizai", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                    CommandType.Text, _
                    CreateExistsSQL, _
                    params) _
            , "")

            Return cnt
        End Function

        ''' <summary>
        ''' 存在の確認用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateExistsSQL() As String

            ' Has no WHERE clause, so the count answers only whether the table holds any rows at
            ' all, for example "0" when it is empty.
            Dim sql As New Text.StringBuilder
            With sql
                .Append("SELECT COUNT(*) FROM 施工区分マスタ " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region


#Region "一覧用データーの取得"
        ''' <summary>
        ''' 一覧用データーの取得
        ''' </summary>
        ''' <param name="strMasterDBName">strMasterDBName</param>
        ''' <param name="strTableName">strTableName</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData0( _
                                ByVal strMasterDBName As String, _
                                ByVal strTableName As String
                                ) As DataTable

            Dim ds As DataSet
            ' Runs with no parameters and no explicit transaction, and always passes an empty
            ' server name, whatever the caller's environment.
            ds = ExecuteDataset( _
                    GetConnection("1", strMasterDBName, "", ConnectionType.SqlServer), _
                    CommandType.Text, _
                    CreateListDataSQL0)
            ' Returns Nothing instead of an empty DataTable when nothing matches, so callers must
            ' test for Nothing before reading Rows.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function

        ''' <summary>
        ''' 一覧用データー取得用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL0() As String

            Dim sql As New Text.StringBuilder
            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	施工区分マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Drops rows whose code is the empty string. Rows with a NULL code also drop out,
                ' since NULL <> '' does not evaluate to true in SQL.
                .Append("	施工区分 <> '' " & vbCrLf)
                .Append("	and            " & vbCrLf)
                ' A NULL flag counts as live, matching ConvertDataSetToEntity, so any non-NULL
                ' value other than 'False' hides the row from this list.
                .Append("	(削除フラグ = 'False' OR 削除フラグ IS NULL) " & vbCrLf)
                .Append("Order By " & vbCrLf)
                ' Sorting by code gives a stable order for the list.
                .Append("	施工区分  " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "一覧用データーの取得"
        ''' <summary>
        ''' 一覧用データーの取得
        ''' </summary>
        ''' <param name="strMasterDBName">strMasterDBName</param>
        ''' <param name="strSekoKbn">strSekoKbn</param>
        ''' <param name="strTableName">strTableName</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData( _
                                ByVal strSekoKbn As String, _
                                ByVal strMasterDBName As String, _
                                ByVal strTableName As String
                                ) As DataTable
            Dim params(0) As IDataParameter
            ' The parameter is created even when strSekoKbn is empty. In that case the SQL never
            ' references @SekoKbn, and every row with a non-empty code is returned.
            params(0) = CreateHasSettedParameter("@SekoKbn", strSekoKbn)

            Dim ds As DataSet
            ds = ExecuteDataset( _
                    GetConnection("1", strMasterDBName, "", ConnectionType.SqlServer), _
                    CommandType.Text, _
                    CreateListDataSQL(strSekoKbn), _
                    params)
            ' Same Nothing-on-empty rule as SelectListData0, but this query has no delete-flag
            ' condition, so rows flagged 'True' are included.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function

        ''' <summary>
        ''' 一覧用データー取得用SQL文字列の生成
        ''' </summary>
        ''' <param name="strSekoKbn">施工区分</param>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strSekoKbn As String) As String

            Dim sql As New Text.StringBuilder
            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	施工区分マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	施工区分 <> '' " & vbCrLf)
                ' In VB a Nothing string compares equal to "", so both drop the code filter. For
                ' example, "05" yields 施工区分 <> '' And 施工区分 = @SekoKbn, while "" yields only 施工区分
                ' <> ''.
                If (strSekoKbn) <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	施工区分 = @SekoKbn " & vbCrLf)
                End If
                .Append("Order By " & vbCrLf)
                .Append("	施工区分  " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "１件検索"

        ''' <summary>
        ''' 施工区分マスタ情報を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData( _
                                    ByVal strSekoKbn As String, _
                                    ByVal strMasterDBName As String, _
                                    ByVal strServerName As String _
                                    ) As entitySekokbnMaster

            ' パラメータ
            Dim param As IDataParameter = _
            CreateHasSettedParameter("@SekoKbn", strSekoKbn)

            ' 取得処理
            Dim ds As DataSet = ExecuteDataset( _
                                    GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                    CommandType.Text, _
                                    CreateListDataSQL(strSekoKbn), _
                                    New IDataParameter() {param} _
                                    )

            ' Reuses the list SQL and converts only the first row. Because that query sorts by
            ' code and ignores the flag, an empty strSekoKbn gives the lowest non-empty code, and
            ' a deleted row can be returned.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If
        End Function

        ''' <summary>
        ''' DataSetからEntityへの詰め替え
        ''' </summary>
        ''' <param name="dt">取得したデータ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entitySekokbnMaster

            ' A fresh entity; any property not assigned below keeps the entity's own initial
            ' value.
            Dim result As New entitySekokbnMaster

            ' 取得したデータをEntityに設定する
            With result
                ' Requires at least one row; SelectUserData checks Rows.Count before calling.
                Dim row As DataRow = dt.Rows(0)

                '施工区分 
                .SekoKbn = Converter.ConvNullToString(row("施工区分"), "")

                '施工区分名称 
                .Meisyo = Converter.ConvNullToString(row("施工区分名称"), "")

                '登録日 
                If Not IsDBNull(row("登録日")) Then
                    ' Assigned only when the column is non-NULL, so a NULL date leaves the
                    ' property at its initial value. Present dates are formatted as four-digit
                    ' year, two-digit month and two-digit day joined by slashes.
                    .TorokuBi = Converter.ConvDateToString(row("登録日"), "yyyy/MM/dd", DateTime.MinValue)
                End If

                '更新日 
                If Not IsDBNull(row("更新日")) Then
                    ' Same NULL handling and format as the registration date.
                    .KoshinBi = Converter.ConvDateToString(row("更新日"), "yyyy/MM/dd", DateTime.MinValue)
                End If

                '削除フラグ 
                If IsDBNull(row("削除フラグ")) Then
                    ' NULL and 'False' both map to isAlive, mirroring the list query's (削除フラグ =
                    ' 'False' OR 削除フラグ IS NULL) condition.
                    .DelFlg = Entity.entitySekokbnMaster.DelFlgData.isAlive
                Else
                    Select Case row("削除フラグ")
                        Case "False"
                            .DelFlg = Entity.entitySekokbnMaster.DelFlgData.isAlive
                        Case "True"
                            .DelFlg = Entity.entitySekokbnMaster.DelFlgData.isDelete
                        ' Any value other than "False" or "True" is also treated as deleted, which
                        ' matches how the list query hides such rows.
                        Case Else
                            .DelFlg = Entity.entitySekokbnMaster.DelFlgData.isDelete
                    End Select
                End If

                '登録ユーザ 
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"), "")

                '更新ユーザ 
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"), "")

            End With

            Return result

        End Function

#End Region

#Region "登録（INSERT）"
        ''' <summary>
        ''' INSERTの実行
        ''' </summary>
        ''' <param name="entity">Entity</param>
        ''' <remarks></remarks>
        Public Overloads Function Insert1( _
                                ByVal entity As entitySekokbnMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = ""
                                ) As Integer

            ' Same transaction wrapper as Delete0: the inner Insert1 runs inside a ReadCommitted
            ' transaction that is committed only if it returns without throwing.
            Dim reVal As Integer = 0
            Dim con As IDbConnection = Nothing
            con = GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim trans As IDbTransaction = Nothing
            Try
                con.Open()

                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' 登録SQL実行
                reVal = Insert1(trans, entity)

                ' コミットする
                trans.Commit()
            Catch ex As Exception
                ' ロールバック
                If Not IsNothing(trans) Then
                    trans.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return reVal

        End Function

        ''' <summary>
        ''' INSERTの実行
        ''' </summary>
        ''' <param name="tran">SQLトランザクション</param>
        ''' <param name="entity">Entity</param>
        ''' <returns>int</returns>
        ''' <remarks></remarks>
        Public Overloads Function Insert1( _
                            ByVal tran As IDbTransaction, _
                            ByVal entity As entitySekokbnMaster) As Integer

            ' SQLパラメータ生成
            Dim params(9) As IDataParameter
            params(0) = CreateHasSettedParameter("SekoKbn", entity.SekoKbn)
            params(1) = CreateHasSettedParameter("Meisyo", entity.Meisyo)
            ' DateTime.MinValue means "not set": the parameter is sent as DBNull, so the column is
            ' stored as NULL rather than the minimum date.
            If entity.TorokuBi = DateTime.MinValue Then
                params(2) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            ' The list query and Delete1 recognise only the text 'True' and 'False' in this
            ' column, with NULL treated as live.
            params(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' Same MinValue-to-NULL rule for the update date.
            If entity.KoshinBi = DateTime.MinValue Then
                params(5) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' 新規登録SQL実行
            Return ExecuteNonQuery( _
                        tran, _
                        CommandType.Text, _
                        CreateInsertSQL1, _
                        params)

        End Function

        ''' <summary>
        ''' INSERT用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL1() As String

            ' The column list and the VALUES list pair up by position; for example 更新日 and
            ' @KoshinBi are both fifth. Adding a column means inserting it at the same position in
            ' both.
            Dim sql As New Text.StringBuilder
            With sql
                .Append("INSERT INTO 施工区分マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	施工区分,           " & vbCrLf)
                .Append("	施工区分名称,       " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                .Append("	削除フラグ          " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@SekoKbn,           " & vbCrLf)
                .Append("	@Meisyo,            " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "更新（UPDATE）"
        ''' <summary>
        ''' UPDATEの実行
        ''' </summary>
        ''' <param name="entity">Entity</param>
        ''' <remarks></remarks>
        Public Overloads Function Update1( _
                                ByVal entity As entitySekokbnMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = ""
                                ) As Integer

            Dim reVal As Integer = 0
            Dim con As IDbConnection = Nothing
            ' Same transaction wrapper as the other writes; a failure anywhere in the inner
            ' Update1 rolls back and rethrows.
            con = GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim trans As IDbTransaction = Nothing
            Try
                con.Open()

                trans = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' 更新SQL実行
                reVal = Update1(trans, entity)

                ' コミットする
                trans.Commit()
            Catch ex As Exception
                ' ロールバック
                If Not IsNothing(trans) Then
                    trans.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return reVal

        End Function

        ''' <summary>
        ''' UPDATEの実行
        ''' </summary>
        ''' <param name="tran">SQLトランザクション</param>
        ''' <param name="entity">Entity</param>
        ''' <returns>int</returns>
        ''' <remarks></remarks>
        Public Overloads Function Update1( _
                            ByVal tran As IDbTransaction, _
                            ByVal entity As entitySekokbnMaster) As Integer

            ' SQLパラメータ生成
            Dim params(9) As IDataParameter
            ' SekoKbn carries the new code, and SekoKbn2 identifies the row to change.
            params(0) = CreateHasSettedParameter("SekoKbn", entity.SekoKbn)
            params(1) = CreateHasSettedParameter("Meisyo", entity.Meisyo)
            ' TorokuBi and TorokuUser are bound here, but the UPDATE text does not assign 登録日 or
            ' 登録ユーザ, so the registration data keeps its inserted values.
            If entity.TorokuBi = DateTime.MinValue Then
                params(2) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' A KoshinBi of DateTime.MinValue sets 更新日 to NULL.
            If entity.KoshinBi = DateTime.MinValue Then
                params(5) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' One call can rename the key: with SekoKbn2 = "01" and SekoKbn = "02", the row "01"
            ' becomes "02". Passing the same value in both updates the row in place.
            params(7) = CreateHasSettedParameter("SekoKbn2", entity.SekoKbn2)
            ' 更新SQL実行
            Return ExecuteNonQuery( _
                        tran, _
                        CommandType.Text, _
                        CreateUpdateSQL1, _
                        params)

        End Function

        ''' <summary>
        ''' UPDATE用SQL文字列の生成
        ''' </summary>
        ''' <returns>SQL文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL1() As String

            Dim sql As New Text.StringBuilder
            With sql
                .Append("UPDATE 施工区分マスタ             " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' The code itself is reassigned, which is what lets an update change a row's key.
                .Append("	施工区分      = @SekoKbn,      " & vbCrLf)
                .Append("	施工区分名称  = @Meisyo,       " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,       " & vbCrLf)
                .Append("	更新日        = @KoshinBi,     " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser    " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Matches on the previous code. If no row has it, nothing changes and 0 goes back
                ' to the wrapper, which still commits.
                .Append("	(施工区分     = @SekoKbn2)     " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

    End Class

End Namespace
