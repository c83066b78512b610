' Reads, adds, changes and deletes rows of the 表紙登録_特記事項203 table through the Helper data-access
' calls. Each Select method builds its SQL in a private Create...SQL function and runs it on a
' connection from Helper.GetConnection. The list and entity reads return Nothing instead of an
' empty table when no row comes back. Insert and Update each have a public overload that opens a
' connection and a ReadCommitted transaction, then calls the overload that takes an
' IDbTransaction; callers can use that overload directly to put several writes under one commit.
' The Delete methods exist only in the transaction-taking form, so the caller must open, commit
' and dispose the transaction. Every value reaches the SQL as a parameter rather than being pasted
' into the text.
Option Explicit On

Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Holds no fields of its own; every method works only from its arguments and the Helper calls,
    ''' so one instance can serve repeated calls.
    ''' </summary>
    Public Class dbaHyoshiToroku_TokkiJikou203
        Inherits DataAccessBase

#Region " Select "

        ''' <summary>
        ''' 全件読み込み
        ''' </summary>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet

            ' Runs the unfiltered query with no parameters, and the rows come back ordered by 位置.
            ds = Helper.ExecuteDataset( _
                            Helper.GetConnection(), _
                            CommandType.Text, _
                            CreateListDataSQL)

            ' Any of three conditions gives Nothing: no DataSet, no first table, or a table with
            ' zero rows. Callers must therefore check for Nothing rather than for an empty
            ' DataTable.
            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' 全件Select文
        ''' </summary>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                ' Selects every column, so the returned table follows whatever columns the table
                ' currently has, unlike the fixed column lists in CreateListDataSQL2 and
                ' CreateUserDataSQL.
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_特記事項203 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

        ''' <summary>
        ''' データ読み込み
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Function SelectListData2( _
                                ByVal strName As String, _
                                ByVal bolDelFlg As Boolean, _
                                ByVal strTorokubiST As String, _
                                ByVal strTorokubiEN As String, _
                                ByVal strKoshinbiST As String, _
                                ByVal strKoshinbiEN As String, _
                                ByVal strTorokuUser As String, _
                                ByVal strKoshinUser As String) As DataTable

            ' aryColumn collects each parameter that CreateListDataSQL2 attaches through clsParam,
            ' in the order the filters are added; ConvArrayToParam then copies them into prmSearch
            ' for the query.
            Dim aryColumn As New ArrayList
            Dim clsParam As New ParamController
            Dim prmSearch(0) As IDataParameter
            Dim ds As DataSet
            Dim sql As String

            ' The SQL text must come from the same call that fills aryColumn, because a filter
            ' appears in the WHERE clause exactly when its parameter is attached.
            sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, aryColumn, clsParam)
            clsParam.ConvArrayToParam(aryColumn, prmSearch)

            ds = Helper.ExecuteDataset( _
                            Helper.GetConnection(), _
                            CommandType.Text, _
                            sql, prmSearch)

            ' Same empty-result rule as SelectListData: zero matching rows returns Nothing, not an
            ' empty table.
            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' データ読み込み
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokubiST">登録日開始</param>
        ''' <param name="strTorokubiEN">登録日終了</param>
        ''' <param name="strKoshinbiST">更新日開始</param>
        ''' <param name="strKoshinbiEN">更新日終了</param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">更新ユーザ</param>
        ''' <param name="ArySearch"></param>
        ''' <param name="clsParam">パラメータコントローラ</param>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2( _
                                    ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String, _
                                    ByRef ArySearch As ArrayList, _
                                    ByRef clsParam As ParamController) As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .Append("Select          " & vbCrLf)
                .Append("	NO,          " & vbCrLf)
                .Append("	位置,          " & vbCrLf)
                .Append("	名称,        " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_特記事項203 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' NO <> '' is the base condition so that every later filter can start with AND,
                ' whichever of them are present. It also leaves out rows whose NO is an empty
                ' string.
                .Append("   (NO <> '')          " & vbCrLf)

                ' In VB, comparing a String with Nothing through <> treats Nothing as an empty
                ' string, so both Nothing and "" skip this filter; the same holds for every
                ' optional string argument below.
                If strName <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    ' The value is wrapped in % on both sides, so a name of "abc" becomes "%abc%"
                    ' and matches any 名称 that contains abc anywhere.
                    clsParam.AttachParameter(ArySearch, "@strName", CType("%" & strName & "%", String))
                End If
                ' The deletion-flag filter is always added, so one call returns either only
                ' flagged rows or only unflagged ones, never both.
                .Append(" AND " & vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", CType(bolDelFlg, Boolean))

                '登録日
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    ' Once either bound is given, exactly one of the three branches below runs:
                    ' start only, end only, or both. Each branch attaches only the parameters its
                    ' own text uses.
                    .Append(" AND " & vbCrLf)

                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT with style 111 renders 登録日 as a yyyy/mm/dd string, and the
                        ' comparison is between strings. strTorokubiST must therefore use the same
                        ' zero-padded yyyy/mm/dd shape. The time of day is dropped, so a bound
                        ' includes the whole of that day.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", CType(strTorokubiST, String))
                    End If

                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", CType(strTorokubiEN, String))
                    End If

                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        ' With both bounds the two comparisons form a closed range; a start later
                        ' than the end simply matches no row.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", CType(strTorokubiST, String))
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", CType(strTorokubiEN, String))
                    End If
                End If

                '更新日
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    ' Same three-way choice as for 登録日, applied to 更新日 with the strKoshinbi bounds
                    ' and the same yyyy/mm/dd string comparison.
                    .Append(" AND " & vbCrLf)

                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", CType(strKoshinbiST, String))
                    End If

                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", CType(strKoshinbiEN, String))
                    End If

                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", CType(strKoshinbiST, String))
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", CType(strKoshinbiEN, String))
                    End If
                End If

                '登録ユーザ
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    ' Partial match, as for 名称: the user name is wrapped in % on both sides, so
                    ' any 登録ユーザ containing it matches.
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", CType("%" & strTorokuUser & "%", String))
                End If

                '更新ユーザ
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    ' Same partial match for 更新ユーザ; with both user filters set, a row must satisfy
                    ' both.
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", CType("%" & strKoshinUser & "%", String))
                End If

                ' The ORDER BY comes after all filters, so the result is ordered by 位置 whichever
                ' conditions were added.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)

            End With

            Return sbSQL.ToString
        End Function

        ''' <summary>
        ''' 名称からエンティティを返す
        ''' </summary>
        ''' <param name="Meisyo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast
            Dim ds As DataSet

            Dim prms(0) As IDataParameter
            ' Exact match on 名称, not the LIKE search used by SelectListData2, so "abc" does not
            ' find "xabc".
            prms(0) = Helper.CreateHasSettedParameter("@Meisyo", CType(Meisyo, String))

            ds = Helper.ExecuteDataset( _
                            Helper.GetConnection(), _
                            CommandType.Text, _
                            CreateUserDataSQL, prms)

            If IsNothing(ds) Then
                Return Nothing
            ElseIf IsNothing(ds.Tables(0)) Then
                Return Nothing
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first row becomes an entity. If several rows share the name, the query has
            ' no ORDER BY, so the database decides which one is returned.
            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        ''' <summary>
        ''' 名称からデータを取り出すためのSQLを返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .Append("Select           " & vbCrLf)
                .Append("	NO,           " & vbCrLf)
                .Append("	位置,           " & vbCrLf)
                .Append("	名称,         " & vbCrLf)
                .Append("	削除フラグ,   " & vbCrLf)
                .Append("	登録日,       " & vbCrLf)
                .Append("	登録ユーザ,   " & vbCrLf)
                .Append("	更新日,       " & vbCrLf)
                .Append("	更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	dbo.表紙登録_特記事項203 " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

        ''' <summary>
        ''' データセットをエンティティへ詰め替える
        ''' </summary>
        ''' <param name="dt">データセット</param>
        ''' <returns>データ取得成功：エンティティ，失敗：nothing</returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
            Dim ent As New entityMast
            Dim dr As DataRow

            With ent
                ' Assumes at least one row exists; SelectUserData only calls this after ruling out
                ' an empty table.
                dr = dt.Rows(0)

                .No = Converter.ConvNullToString(dr.Item("No"))
                .Ichi = Converter.ConvNullToString(dr.Item("位置"))
                .Meisyo = Converter.ConvNullToString(dr.Item("名称"))

                ' A DBNull date leaves TorokuBi at its default instead of being converted.
                ' Otherwise the value goes through Converter.ConvDateToString and back through
                ' CDate, so the stored value is whatever that string form keeps of the original.
                If IsDBNull(dr.Item("登録日")) = False Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日"))))
                End If

                If IsDBNull(dr.Item("更新日")) = False Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日"))))
                End If

                ' A DBNull flag gives 0. Otherwise the value is matched against the strings
                ' "False" and "True": "False" gives 0, while "True" and any other value give 1.
                If IsDBNull(dr.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"))
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"))

            End With

            Return ent
        End Function

#End Region

#Region " Insert "

        ''' <summary>
        ''' 個人データを追加する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>影響を受けたレコードの数</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal entity As entityMast) As Integer
            Dim rtn As Integer = 0
            Dim cn As IDbConnection
            cn = Helper.GetConnection()

            Dim tran As IDbTransaction = Nothing
            Try
                ' The connection is opened here because the transaction overload runs its command
                ' on the connection behind tran and does not open one itself.
                cn.Open()

                'トランザクション開始
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                'INSERT処理
                rtn = Me.Insert(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    ' tran is still Nothing if Open or BeginTransaction failed, so a rollback is
                    ' tried only once a transaction exists. Throw then rethrows the original
                    ' exception with its stack trace.
                    tran.Rollback()
                End If
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to, on both success
                ' and failure.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return rtn
        End Function
        ''' <summary>
        ''' 個人データを追加する(ロジック部)
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>影響を受けたレコードの数</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            ' There are seven parameters, one per placeholder in CreateInsertSQL. NO is not among
            ' the inserted columns, so its value comes from the table definition rather than from
            ' entity.No.
            Dim prms(6) As IDataParameter
            prms(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prms(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prms(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' An unset date, one equal to Nothing (the type's default), is sent as DBNull, so the
            ' column holds NULL instead of a default date value.
            If entity.TorokuBi = Nothing Then
                prms(3) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                prms(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Nothing Then
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            prms(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs on tran's connection, so the new row becomes permanent only when the caller
            ' commits.
            Return Helper.ExecuteNonQuery( _
                            tran, _
                            CommandType.Text, _
                            Me.CreateInsertSQL, _
                            prms)
        End Function
        ''' <summary>
        ''' 個人データを追加するSQLを返す
        ''' </summary>
        ''' <returns>追加文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                ' The column list and the VALUES placeholders must stay in the same order, and the
                ' parameter names built in the Insert overload must match the placeholders.
                .Append("INSERT INTO 表紙登録_特記事項203 " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	位置,               " & vbCrLf)
                .Append("	名称,             " & vbCrLf)
                .Append("	削除フラグ,       " & vbCrLf)
                .Append("	登録日,           " & vbCrLf)
                .Append("	更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Ichi,              " & vbCrLf)
                .Append("	@Name,            " & vbCrLf)
                .Append("	@DelFlg,          " & vbCrLf)
                .Append("	@TorokuBi,        " & vbCrLf)
                .Append("	@KoshinBi,        " & vbCrLf)
                .Append("	@TorokuUser,      " & vbCrLf)
                .Append("	@KoshinUser       " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

#End Region

#Region " Delete "
        ''' <summary>
        ''' 表紙Noから削除
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">表紙Noの入ったエンティティ</param>
        ''' <returns>データ取得成功：行数，失敗：nothing</returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            Dim prms(0) As IDataParameter
            ' Matches on the NO key and removes every row whose NO equals entity.No. The returned
            ' count is the number of rows affected, 0 when none match.
            prms(0) = Helper.CreateHasSettedParameter("@No", CType(entity.No, String))

            Return Helper.ExecuteNonQuery( _
                                tran, _
                                CommandType.Text, _
                                Me.CreateDeleteSQL, _
                                prms)
        End Function

        ''' <summary>
        ''' 表紙Noから削除するSQLを返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .Append("DELETE FROM 表紙登録_特記事項203 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function


        ''' <summary>
        ''' 表紙登録_特記事項203の削除
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">表紙Noの入ったエンティティ</param>
        ''' <returns>データ取得成功：行数，失敗：nothing</returns>
        ''' <remarks></remarks>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            Dim prms(0) As IDataParameter
            ' Unlike Delete, this matches on 位置, so every row sharing entity.Ichi is removed in
            ' one statement, and the return value counts them all.
            prms(0) = Helper.CreateHasSettedParameter("@Ichi", CType(entity.Ichi, String))

            Return Helper.ExecuteNonQuery( _
                                tran, _
                                CommandType.Text, _
                                Me.CreateDeleteSQL2, _
                                prms)
        End Function

        ''' <summary>
        ''' 表紙登録_特記事項203の削除するSQLを返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .Append("DELETE FROM 表紙登録_特記事項203 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

#End Region

#Region " Update "
        ''' <summary>
        ''' 個人データを更新する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>影響を受けたレコードの数</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal entity As entityMast) As Integer
            ' Same pattern as the public Insert: open the connection, begin a ReadCommitted
            ' transaction, delegate to the transaction overload and commit. On any exception it
            ' rolls back and rethrows, and it disposes both objects in Finally.
            Dim rtn As Integer = 0
            Dim cn As IDbConnection
            cn = Helper.GetConnection()

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                'トランザクション開始
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                'UPDATE処理
                rtn = Me.Update(tran, entity)

                'コミット
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return rtn
        End Function

        ''' <summary>
        ''' 個人データを更新する(ロジック部)
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>影響を受けたレコードの数</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As IDbTransaction, _
                               ByVal entity As entityMast) _
                                As Integer

            ' Six parameters cover the five SET columns plus the NO key. 登録日 and 登録ユーザ are left
            ' out, so an update never changes the row's registration date or registering user.
            Dim prms(5) As IDataParameter
            prms(0) = Helper.CreateHasSettedParameter("No", entity.No)
            prms(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            prms(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            prms(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' Same rule as Insert: an unset 更新日 is written as NULL.
            If entity.KoshinBi = Nothing Then
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)


            ' Returns 0 when no row has entity.No, so callers can tell a missing row from a
            ' successful update.
            Return Helper.ExecuteNonQuery( _
                            tran, _
                            CommandType.Text, _
                            Me.CreateUpdateSQL, _
                            prms)
        End Function
        ''' <summary>
        ''' 個人データを更新するSQLを返す
        ''' </summary>
        ''' <returns>更新文字列</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                ' The WHERE clause uses NO alone, and 位置 is one of the SET columns, so an update
                ' can move a row to another position.
                .Append("UPDATE 表紙登録_特記事項203           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

#End Region

#Region " その他 "

        ''' <summary>
        ''' 表紙登録_特記事項203の削除時、その項目が使われていないか調べるための処理
        ''' </summary>
        ''' <param name="No">No</param>
        ''' <returns>名前</returns>
        ''' <remarks></remarks>
        Public Function GetName(ByVal No As String) As String
            ' Looks up the row by NO and returns that row's NO column, not its 名称, so the result
            ' only echoes the argument back when such a row exists.
            Dim prms(0) As IDataParameter
            prms(0) = Helper.CreateHasSettedParameter("@No", CType(No, String))

            ' Runs on its own connection from Helper.GetConnection rather than inside a caller's
            ' transaction, and returns the first column of the first row found.
            GetName = Converter.ConvNullToString(Helper.ExecuteScalar( _
                                                            Helper.GetConnection(), _
                                                            CommandType.Text, _
                                                            Me.CreateGetNameSQL, _
                                                            prms))
        End Function

        ''' <summary>
        ''' 表紙登録_特記事項203を削除時、SQL
        ''' </summary>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .Append("SELECT NO FROM 表紙登録_特記事項203 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return sbSQL.ToString
        End Function

#End Region

    End Class
End Namespace
