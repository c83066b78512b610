' Reads and writes the 見積表紙データ４ table, which holds one row per 見積番号 and 中分類コード with that
' estimate's cost, sales and adjustment rates. Each read builds its SQL text, runs it through
' Helper.ExecuteDataset and, for single-row reads, maps the first row onto an
' entityMitsumoriHyoshi4 with ConvertDataSetToEntity. Each write has a public overload that takes
' an IDbTransaction and runs one statement without committing, so several writes can share one
' transaction. Insert, Update and Update2 also have an overload that opens its own connection and
' ReadCommitted transaction, commits, and rolls back and rethrows on any exception. Deletion is
' either physical for a whole estimate or a single 中分類 row, or conditional on the 削除フラグ column.
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Keeps no instance state, so one instance can serve any number of calls; each public method
    ''' obtains its own connection from Helper.GetConnection with the same fixed arguments, or uses
    ''' the transaction it is handed.
    ''' </summary>
    Public Class dbaMitsumoriHyoshi4
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>削除フラグ</summary>
        Private Enum DELETE_FLAG
            IsNotDeleted = 0
            ''' <summary>
            ''' ConvertDataSetToEntity also falls back to this value for any stored flag other than
            ''' "False" or "True".
            ''' </summary>
            IsDeleted = 1
        End Enum

        ''' <summary>
        ''' 表紙詳細データの取得処理
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>List</returns>
        ''' <remarks>143  1  雑材料・軽作業・運賃・機械損料　見積ごとに取得</remarks>
        Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable

            Dim IDSDS As DataSet
            Dim params(0) As IDataParameter

            ' The parameter is always supplied, even when strMitsumoriNo is empty and the SQL
            ' built below does not reference @MitsumoriNo.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            ' The SQL text and the parameter value are kept separate, so the estimate number is
            ' never spliced into the statement string.
            IDSDS = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo), params)

            '取得データがない場合
            If IsNothing(IDSDS) = True OrElse _
               IsNothing(IDSDS.Tables(0)) = True OrElse _
               IDSDS.Tables(0).Rows.Count = 0 Then

                '処理を終了する
                Return Nothing

            End If

            ' Returns the whole table, one row per 中分類コード, already sorted by CreateListDataSQL;
            ' callers get Nothing rather than an empty table when nothing matches, so they must
            ' check for Nothing before touching Rows.
            Return IDSDS.Tables(0)

        End Function

        ''' <summary>
        ''' List用SQL文作成
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>SQL文</returns>
        ''' <remarks>143  1  一覧表示SQL文作成　見積ごとに取得</remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String) As String
            ' Builds the list query for SelectListData and SelectDataEntity; rows with an empty
            ' 見積番号 are always excluded.
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                .Append("Select " & vbCrLf)
                .Append("	* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積表紙データ４ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	見積番号 <> '' " & vbCrLf)
                ' An empty argument drops the estimate filter, so "" lists every estimate's rows,
                ' while "M001" returns only that estimate's rows.
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                ' Sorting by 見積番号 and then 中分類コード makes the row order stable, which matters to
                ' SelectDataEntity because it keeps only the first row.
                .Append("Order By            " & vbCrLf)
                .Append("	見積番号, 中分類コード     " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' 表紙詳細データの取得処理
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>entityMitsumoriHyoshi4</returns>
        ''' <remarks>143  1  雑材料・軽作業・運賃・機械損料　見積ごとに取得</remarks>
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As entityMitsumoriHyoshi4
            Dim IDSDS As DataSet
            Dim params(0) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            ' Uses the same list query as SelectListData, so the entity returned is the row with
            ' the lowest 中分類コード for that estimate; with an empty argument it is the lowest row
            ' across all estimates.
            IDSDS = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo), params)

            '取得データがない場合
            If IsNothing(IDSDS) = True OrElse _
               IsNothing(IDSDS.Tables(0)) = True OrElse _
               IDSDS.Tables(0).Rows.Count = 0 Then

                '処理を終了する
                Return Nothing

            End If

            '件数がある場合、0の１レコード目を抽出して戻り値に詰める
            Return ConvertDataSetToEntity(IDSDS.Tables(0))

        End Function
        ''' <summary>
        ''' 表紙詳細データの取得処理
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <param name="strCyubunruiCD">中分類コード</param>
        ''' <returns>entityMitsumoriHyoshi4</returns>
        ''' <remarks>143  1  雑材料・軽作業・運賃・機械損料　見積ごとに取得</remarks>
        Public Function SelectDataEntity2(ByVal strMitsumoriNo As String, ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim IDSDS As DataSet
            Dim params(1) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' Both values are bound, but CreateListDataSQL2 only references them when
            ' strMitsumoriNo is not empty.
            params(1) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)

            ' Only strMitsumoriNo decides the shape of the SQL; the 中分類コード value reaches the query
            ' solely through @strCyubunruiCD.
            IDSDS = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2(strMitsumoriNo), params)

            '取得データがない場合
            If IsNothing(IDSDS) = True OrElse _
               IsNothing(IDSDS.Tables(0)) = True OrElse _
               IDSDS.Tables(0).Rows.Count = 0 Then

                '処理を終了する
                Return Nothing

            End If

            Return ConvertDataSetToEntity(IDSDS.Tables(0))

        End Function

        ''' <summary>
        ''' List用SQL文作成
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>SQL文</returns>
        ''' <remarks>143  1  一覧表示SQL文作成　見積ごとに取得</remarks>
        Private Function CreateListDataSQL2(ByVal strMitsumoriNo As String) As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                .Append("Select " & vbCrLf)
                .Append("	* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積表紙データ４ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	見積番号 <> '' " & vbCrLf)
                ' When strMitsumoriNo is empty both filters are skipped together, so the 中分類コード
                ' argument has no effect and the first row of the whole table is returned.
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号     = @MitsumoriNo    " & vbCrLf)
                    .Append("And " & vbCrLf)
                    ' Parameter name @strCyubunruiCD must match the name bound in
                    ' SelectDataEntity2; SelectDataEntity3 uses @CyubunruiCD with its own SQL.
                    .Append("	中分類コード = @strCyubunruiCD " & vbCrLf)
                End If
                .Append("Order By            " & vbCrLf)
                .Append("	見積番号, 中分類コード     " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function
        ''' <summary>
        ''' 表紙詳細データの取得処理
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>entityMitsumoriHyoshi4</returns>
        ''' <remarks>143  1  雑材料・軽作業・運賃・機械損料　見積・中分類ごとに取得</remarks>
        Public Function SelectDataEntity3(ByVal strMitsumoriNo As String, ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim IDSDS As DataSet
            Dim params(1) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' The @CyubunruiCD value appears twice in CreateListDataSQL3, once in the subquery and
            ' once in the CASE result, and one bound parameter serves both.
            params(1) = Helper.CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)

            ' This query has no ORDER BY, so if more than one row matches, which one
            ' ConvertDataSetToEntity keeps depends on the database's return order.
            IDSDS = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL3(), params)

            '取得データがない場合
            If IsNothing(IDSDS) = True OrElse _
               IsNothing(IDSDS.Tables(0)) = True OrElse _
               IDSDS.Tables(0).Rows.Count = 0 Then

                '処理を終了する
                Return Nothing

            End If

            Return ConvertDataSetToEntity(IDSDS.Tables(0))

        End Function
        ''' <summary>
        ''' List用SQL文作成
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks>143  1  一覧表示SQL文作成　見積・中分類ごとに取得</remarks>
        Private Function CreateListDataSQL3() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                .Append("SELECT       " & vbCrLf)
                .Append("	     *    " & vbCrLf)
                .Append("FROM   " & vbCrLf)
                .Append("	見積表紙データ４   " & vbCrLf)
                .Append("WHERE    " & vbCrLf)
                ' Unlike the other list queries, the estimate filter is unconditional, so an empty
                ' strMitsumoriNo matches only rows whose 見積番号 is empty.
                .Append("	見積番号     = @MitsumoriNo    " & vbCrLf)
                .Append("AND            " & vbCrLf)
                ' Chooses the target code with a fallback: if the estimate has a row for the
                ' requested 中分類コード, that row is returned, otherwise the estimate's row whose
                ' 中分類コード is '' is returned.
                .Append("   (中分類コード = (CASE WHEN    " & vbCrLf)
                .Append("	                  (SELECT COUNT(*) FROM 見積表紙データ４   " & vbCrLf)
                ' Example: estimate M001 has rows '' and '02'; asking for '02' gives a count of 1
                ' and returns the '02' row, asking for '05' gives 0 and returns the '' row, and if
                ' there is no '' row either the result is empty and the caller gets Nothing.
                .Append("	                   WHERE 見積番号 = @MitsumoriNo AND 中分類コード = @CyubunruiCD) > 0 THEN @CyubunruiCD ELSE '' END))    " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function
        ''' <summary>
        ''' データのエンティティ変換
        ''' </summary>
        ''' <param name="dt">データテーブル</param>
        ''' <returns>entityMitsumoriHyoshi4</returns>
        ''' <remarks>143  1  雑材料・軽作業・運賃・機械損料　DBのデータをエンティティ変換</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriHyoshi4
            ' Maps only the first row of the table, so callers must pass a table with at least one
            ' row; every public caller checks Rows.Count before calling.
            Dim entity As New SytaVan.Entity.entityMitsumoriHyoshi4
            Dim dr As DataRow
            With entity
                ' Any further rows in dt are ignored.
                dr = dt.Rows(0)

                '見積番号
                .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")

                '中分類コード
                .DaiBunruiCD = Converter.ConvNullToString(dr("中分類コード"), "")

                '原価率_原価
                .GenkaRateGenka = CInt(Converter.ConvNullToString(dr("原価率_原価"), "0"))

                '売掛率_原価
                .UrikakeRateGenka = CInt(Converter.ConvNullToString(dr("売掛率_原価"), "0"))

                '原価率_定価
                .GenkaRateTeika = CInt(Converter.ConvNullToString(dr("原価率_定価"), "0"))

                '売掛率_定価
                .UrikakeRateTeika = CInt(Converter.ConvNullToString(dr("売掛率_定価"), "0"))

                '実行用_数量補給
                .JikoSuHokyu = CInt(Converter.ConvNullToString(dr("実行用_数量補給"), "0"))

                '提出用_数量補給
                .TeisyutuSuHokyu = CInt(Converter.ConvNullToString(dr("提出用_数量補給"), "0"))

                '歩掛調整率
                .FukakariRate = CInt(Converter.ConvNullToString(dr("歩掛調整率"), "0"))
                '雑材率
                .ZairyoRate = CDec(Converter.ConvNullToString(dr("雑材率"), "0"))
                'その他率
                .EtcRate = CDec(Converter.ConvNullToString(dr("その他率"), "0"))
                '利益率
                .RiekiRitsu = CDec(Converter.ConvNullToString(dr("利益率"), "0"))

                '登録日
                If IsDBNull(dr("登録日")) = False Then
                    ' The date is formatted as yyyy/MM/dd and parsed back, which drops the time of
                    ' day, so a stored value of 14:30 on some day reads back as midnight of that
                    ' day; a null leaves TorokuBi at the entity's default.
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If
                '更新日
                If IsDBNull(dr("更新日")) = False Then
                    ' Same date-only round trip as 登録日; because Update writes 更新日 back from the
                    ' entity, a value read here and saved again loses its time of day.
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
                End If

                '登録ユーザ
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")

                '更新ユーザ
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

                '削除フラグ
                If IsDBNull(dr("削除フラグ")) = True Then
                    ' A null flag is read as not deleted.
                    .DelFlg = DELETE_FLAG.IsNotDeleted
                Else
                    ' The column value is compared with the strings "False" and "True", so the
                    ' mapping depends on how the value's text form compares with those spellings.
                    Select Case dr("削除フラグ")
                        ' Only a value equal to "False" yields IsNotDeleted besides the null case
                        ' above.
                        Case "False"
                            .DelFlg = DELETE_FLAG.IsNotDeleted
                        Case "True"
                            .DelFlg = DELETE_FLAG.IsDeleted
                        ' Every unrecognised value is treated as deleted rather than live.
                        Case Else
                            .DelFlg = DELETE_FLAG.IsDeleted
                    End Select
                End If

            End With

            ' Integer columns that are null become 0 and text columns become "", so a missing
            ' value and an explicit zero or empty string cannot be told apart on the entity.
            Return entity

        End Function

        ''' <summary>
        ''' 単価表・追加の登録処理
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns>登録成功件数</returns>
        ''' <remarks>143  1  雑材料・追加の登録処理</remarks>
        Public Function Insert(ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim ret As Integer = 0
            ' This overload owns the connection and transaction; use the IDbTransaction overload
            ' instead when the insert must commit or roll back together with other writes.
            Dim DBCon As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim DBTran As IDbTransaction = Nothing

            Try
                DBCon.Open()
                ' ReadCommitted keeps other sessions from seeing the new row until Commit.
                DBTran = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)
                ' The transaction overload does the work; this wrapper only adds connection
                ' handling, commit and rollback.
                ret = Insert(DBTran, entity)

                '例外が発生しないで終了した場合はコミット
                DBTran.Commit()

            Catch ex As Exception
                ' DBTran is still Nothing if Open or BeginTransaction failed, in which case there
                ' is nothing to roll back.
                If IsNothing(DBTran) = False Then
                    DBTran.Rollback()
                End If

                ' The original exception is rethrown after rollback, so callers see the failure
                ' and ret is never returned.
                Throw

            Finally
                ' Runs on success and on failure; the transaction is disposed before the
                ' connection that created it.
                If IsNothing(DBTran) = False Then
                    DBTran.Dispose()
                End If
                If IsNothing(DBCon) = False Then
                    DBCon.Dispose()
                End If
            End Try

            ' Returned only after a successful commit; the summary describes it as the number of
            ' rows inserted.
            Return ret

        End Function
        ''' <summary>
        ''' 単価表・追加の登録処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>登録成功件数</returns>
        ''' <remarks>143  1  雑材料・追加の登録処理</remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer

            Dim params(23) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DaiBunruiCD", entity.DaiBunruiCD)
            params(2) = Helper.CreateHasSettedParameter("@GenkaRateGenka", entity.GenkaRateGenka)
            params(3) = Helper.CreateHasSettedParameter("@UrikakeRateGenka", entity.UrikakeRateGenka)
            params(4) = Helper.CreateHasSettedParameter("@GenkaRateTeika", entity.GenkaRateTeika)
            params(5) = Helper.CreateHasSettedParameter("@UrikakeRateTeika", entity.UrikakeRateTeika)
            params(6) = Helper.CreateHasSettedParameter("@JikoSuHokyu", entity.JikoSuHokyu)
            params(7) = Helper.CreateHasSettedParameter("@TeisyutuSuHokyu", entity.TeisyutuSuHokyu)
            params(8) = Helper.CreateHasSettedParameter("@FukakariRate", entity.FukakariRate)
            params(9) = Helper.CreateHasSettedParameter("@ZairyoRate", entity.ZairyoRate)
            params(10) = Helper.CreateHasSettedParameter("@EtcRate", entity.EtcRate)
            '登録日
            If entity.TorokuBi = Nothing Then
                ' A date equal to Nothing, the default value the entity holds when no date was
                ' set, is stored as a database null instead of that default date.
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            '更新日
            If entity.KoshinBi = Nothing Then
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            params(13) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(14) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(15) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            params(16) = Helper.CreateHasSettedParameter("@RiekiRitsu", entity.RiekiRitsu)

            ' Runs inside the caller's transaction and does not commit; the caller decides when to
            ' commit or roll back, and an exception from the statement propagates to it.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        ''' <summary>
        ''' 単価表・追加登録：INSERT文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>143  1  雑材料・追加の登録処理</remarks>
        Private Function CreateInsertSQL() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Lists the columns explicitly, so the insert does not depend on the table's
                ' physical column order.
                .Append("INSERT INTO 見積表紙データ４ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	見積番号,          " & vbCrLf)
                .Append("	中分類コード,      " & vbCrLf)
                .Append("	原価率_原価,       " & vbCrLf)
                .Append("	売掛率_原価,       " & vbCrLf)
                .Append("	原価率_定価,       " & vbCrLf)
                .Append("	売掛率_定価,       " & vbCrLf)
                .Append("	実行用_数量補給,   " & vbCrLf)
                .Append("	提出用_数量補給,   " & vbCrLf)
                .Append("	歩掛調整率,        " & vbCrLf)
                .Append("	雑材率,            " & vbCrLf)
                .Append("	その他率,          " & vbCrLf)
                ' 利益率 sits between その他率 and 登録日 in both the column list and the VALUES list, which
                ' must stay aligned position by position.
                .Append("	利益率,            " & vbCrLf)
                .Append("	登録日,            " & vbCrLf)
                .Append("	更新日,            " & vbCrLf)
                .Append("	登録ユーザ,        " & vbCrLf)
                .Append("	更新ユーザ,        " & vbCrLf)
                .Append("	削除フラグ         " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)

                .Append("( " & vbCrLf)
                .Append("	@MitsumoriNo,      " & vbCrLf)
                .Append("	@DaiBunruiCD,      " & vbCrLf)
                .Append("	@GenkaRateGenka,   " & vbCrLf)
                .Append("	@UrikakeRateGenka, " & vbCrLf)
                .Append("	@GenkaRateTeika,   " & vbCrLf)
                .Append("	@UrikakeRateTeika, " & vbCrLf)
                .Append("	@JikoSuHokyu,      " & vbCrLf)
                .Append("	@TeisyutuSuHokyu,  " & vbCrLf)
                .Append("	@FukakariRate,     " & vbCrLf)
                .Append("	@ZairyoRate,       " & vbCrLf)
                .Append("	@EtcRate,          " & vbCrLf)
                ' Bound from entity.RiekiRitsu, which ConvertDataSetToEntity reads as a decimal.
                .Append("	@RiekiRitsu,       " & vbCrLf)
                .Append("	@TorokuBi,         " & vbCrLf)
                .Append("	@KoshinBi,         " & vbCrLf)
                .Append("	@TorokuUser,       " & vbCrLf)
                .Append("	@KoshinUser,       " & vbCrLf)
                .Append("	@DelFlg            " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' 単価表・追加の更新処理
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns>更新成功件数</returns>
        ''' <remarks>143  1  雑材料・追加の更新処理</remarks>
        Public Function Update(ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim ret As Integer = 0
            Dim DBCon As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim DBTran As IDbTransaction = Nothing

            Try
                DBCon.Open()
                DBTran = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)

                ' As with Insert, the transaction overload does the work and this wrapper adds
                ' commit, rollback and disposal.
                ret = Update(DBTran, entity)
                '例外が発生しないで終了した場合はコミット
                DBTran.Commit()

            Catch ex As Exception
                If IsNothing(DBTran) = False Then
                    DBTran.Rollback()
                End If
                Throw

            Finally
                If IsNothing(DBTran) = False Then
                    DBTran.Dispose()
                End If
                If IsNothing(DBCon) = False Then
                    DBCon.Dispose()
                End If
            End Try

            Return ret

        End Function
        ''' <summary>
        ''' 単価表・追加の更新処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>更新成功件数</returns>
        ''' <remarks>143  1  雑材料・追加の更新処理</remarks>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer

            Dim params(23) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DaiBunruiCD", entity.DaiBunruiCD)
            params(2) = Helper.CreateHasSettedParameter("@GenkaRateGenka", entity.GenkaRateGenka)
            params(3) = Helper.CreateHasSettedParameter("@UrikakeRateGenka", entity.UrikakeRateGenka)
            params(4) = Helper.CreateHasSettedParameter("@GenkaRateTeika", entity.GenkaRateTeika)
            params(5) = Helper.CreateHasSettedParameter("@UrikakeRateTeika", entity.UrikakeRateTeika)
            params(6) = Helper.CreateHasSettedParameter("@JikoSuHokyu", entity.JikoSuHokyu)
            params(7) = Helper.CreateHasSettedParameter("@TeisyutuSuHokyu", entity.TeisyutuSuHokyu)
            params(8) = Helper.CreateHasSettedParameter("@FukakariRate", entity.FukakariRate)
            params(9) = Helper.CreateHasSettedParameter("@ZairyoRate", entity.ZairyoRate)
            params(10) = Helper.CreateHasSettedParameter("@EtcRate", entity.EtcRate)
            '登録日
            If entity.TorokuBi = Nothing Then
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            '更新日
            If entity.KoshinBi = Nothing Then
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            params(13) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(14) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(15) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            params(16) = Helper.CreateHasSettedParameter("@RiekiRitsu", entity.RiekiRitsu)

            ' Affects at most the rows matching both 見積番号 and 中分類コード; a count of 0 means no such
            ' row existed and nothing was written.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function

        ''' <summary>
        ''' 単価表・追加更新：Update文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>143  1  雑材料・追加の更新処理　一覧から更新した場合</remarks>
        Private Function CreateUpdateSQL() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Rewrites every data column of one row identified by 見積番号 and 中分類コード; the key
                ' columns themselves are not changed.
                .Append("UPDATE 見積表紙データ４ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 原価率_原価      = @GenkaRateGenka,   " & vbCrLf)
                .Append(" 売掛率_原価      = @UrikakeRateGenka, " & vbCrLf)
                .Append(" 原価率_定価      = @GenkaRateTeika,   " & vbCrLf)
                .Append(" 売掛率_定価      = @UrikakeRateTeika, " & vbCrLf)
                .Append(" 実行用_数量補給  = @JikoSuHokyu,      " & vbCrLf)
                .Append(" 提出用_数量補給  = @TeisyutuSuHokyu,  " & vbCrLf)
                .Append(" 歩掛調整率       = @FukakariRate,     " & vbCrLf)
                .Append(" 雑材率           = @ZairyoRate,       " & vbCrLf)
                .Append(" その他率         = @EtcRate,          " & vbCrLf)
                .Append(" 利益率           = @RiekiRitsu,       " & vbCrLf)
                ' 登録日 and 登録ユーザ are overwritten too, so the entity must carry the values
                ' originally read, or an unset 登録日 turns into a null in the table.
                .Append(" 登録日           = @TorokuBi,         " & vbCrLf)
                .Append(" 更新日           = @KoshinBi,         " & vbCrLf)
                .Append(" 登録ユーザ       = @TorokuUser,       " & vbCrLf)
                .Append(" 更新ユーザ       = @KoshinUser,       " & vbCrLf)
                .Append(" 削除フラグ       = @DelFlg            " & vbCrLf)

                .Append(" WHERE " & vbCrLf)
                ' The key comes from entity.MitsumoriNo and entity.DaiBunruiCD, the property
                ' ConvertDataSetToEntity fills from 中分類コード, so an entity read by this class
                ' updates the same row it came from.
                .Append(" 見積番号         = @MitsumoriNo       " & vbCrLf)
                .Append(" AND  " & vbCrLf)
                .Append(" 中分類コード     = @DaiBunruiCD       " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' 単価表更新処理
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns>更新成功件数</returns>
        ''' <remarks></remarks>
        Public Function Update2(ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim ret As Integer = 0
            Dim DBCon As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim DBTran As IDbTransaction = Nothing

            Try
                DBCon.Open()
                DBTran = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Same transaction handling as Insert and Update, around the narrower
                ' estimate-wide update.
                ret = Update2(DBTran, entity)
                '例外が発生しないで終了した場合はコミット
                DBTran.Commit()

            Catch ex As Exception
                If IsNothing(DBTran) = False Then
                    DBTran.Rollback()
                End If
                Throw

            Finally
                If IsNothing(DBTran) = False Then
                    DBTran.Dispose()
                End If
                If IsNothing(DBCon) = False Then
                    DBCon.Dispose()
                End If
            End Try

            Return ret

        End Function
        ''' <summary>
        ''' 単価表更新処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>更新成功件数</returns>
        ''' <remarks></remarks>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params(7) As IDataParameter
            ' Only the estimate number, update date, update user and flag are bound; all other
            ' entity fields are ignored here.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            '更新日
            If entity.KoshinBi = Nothing Then
                ' As in Insert, a date equal to Nothing is written as a database null.
                params(1) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(1) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(2) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(3) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            ' Returns the number of rows touched, which is every 中分類 row of the estimate.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)
        End Function

        ''' <summary>
        ''' 単価表：Update文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>見積単価データの更新処理</remarks>
        Private Function CreateUpdateSQL2() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Changes only the audit columns and the flag, leaving all rates as they are.
                .Append("UPDATE 見積表紙データ４ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
                .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
                .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)
                ' Filters on 見積番号 alone, so setting DelFlg to IsDeleted marks all of the
                ' estimate's 中分類 rows at once.
                .Append(" WHERE " & vbCrLf)
                .Append("	見積番号          =  @MitsumoriNo        " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' 単価表の削除処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>削除成功件数</returns>
        ''' <remarks>143  1  雑材料・機械損料の削除処理</remarks>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params(2) As IDataParameter

            ' Only the estimate number is bound; the flag condition is fixed in CreateDeleteSQL.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            ' Removes only rows already flagged as deleted, so a row must first have its flag set,
            ' for example by Update2 or Update, within or before the caller's transaction.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
        End Function

        ''' <summary>
        ''' 単価表：DELETE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Physical delete of one estimate's rows, limited by the flag condition below.
                .Append("DELETE FROM 見積表紙データ４ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' Rows whose flag is null or compares as not equal to 'True' survive this delete.
                .Append("	削除フラグ = 'True'       " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function
        ''' <summary>
        ''' 単価表の削除処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>削除成功件数</returns>
        ''' <remarks></remarks>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params(2) As IDataParameter

            ' Unlike Delete, no flag condition applies, so every row of the estimate is removed.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), params)
        End Function

        ''' <summary>
        ''' 単価表：DELETE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL1() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Removes all 中分類 rows for the estimate in one statement; an estimate with no rows
                ' returns 0 without error.
                .Append("DELETE FROM 見積表紙データ４ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        ''' 単価表の削除処理
        ''' </summary>
        ''' <param name="tran">DBトランザクションオブジェクト</param>
        ''' <param name="entity"></param>
        ''' <returns>削除成功件数</returns>
        ''' <remarks>143  1  歩掛調整率・雑材率・その他率・利益率の削除処理</remarks>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params(2) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' Both key parts are bound, so exactly the row that Update would target is removed.
            params(1) = Helper.CreateHasSettedParameter("@DaiBunruiCD", entity.DaiBunruiCD)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDelete2SQL(), params)
        End Function

        ''' <summary>
        ''' 単価表：DELETE文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDelete2SQL() As String
            Dim strSQL As New System.Text.StringBuilder()

            With strSQL
                ' Physical delete of a single 見積番号 and 中分類コード row regardless of its flag.
                .Append("DELETE FROM 見積表紙データ４ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
                .Append(" AND " & vbCrLf)
                .Append("  中分類コード     = @DaiBunruiCD       " & vbCrLf)
            End With

            Return strSQL.ToString()

        End Function

        ''' <summary>
        '''  見積書データをコピーする
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="strSMitsumoriNo"></param>
        ''' <param name="strDMitsumoriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer
            Dim params(2) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            params(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)
            ' Runs in the caller's transaction; rows already present under the destination number
            ' are not removed first, so the returned count is just the number of source rows
            ' copied.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), params)
        End Function

        ''' <summary>
        ''' データコピーSQLを作成する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateCopySQL() As String
            Dim strSQL As New System.Text.StringBuilder()
            With strSQL
                ' No column list is given, so the SELECT below must produce its values in the same
                ' order as the table's columns.
                .Append("INSERT INTO 見積表紙データ４ " & vbCrLf)
                .Append(" SELECT              " & vbCrLf)
                ' Every copied row gets the destination estimate number while keeping its own
                ' 中分類コード, so an estimate with codes '' and '02' yields two new rows with those
                ' codes.
                .Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
                .Append("	中分類コード,      " & vbCrLf)
                .Append("	原価率_原価,       " & vbCrLf)
                .Append("	売掛率_原価,       " & vbCrLf)
                .Append("	原価率_定価,       " & vbCrLf)
                .Append("	売掛率_定価,       " & vbCrLf)
                .Append("	実行用_数量補給,   " & vbCrLf)
                .Append("	提出用_数量補給,   " & vbCrLf)
                .Append("	歩掛調整率,        " & vbCrLf)
                .Append("	雑材率,            " & vbCrLf)
                .Append("	その他率,          " & vbCrLf)
                .Append("	利益率,            " & vbCrLf)
                ' Both dates are stamped with the server's current time instead of being copied,
                ' so the copies record when the copy was made.
                .Append("	GETDATE() 登録日,            " & vbCrLf)
                .Append("	GETDATE() 更新日,            " & vbCrLf)
                ' The registering and updating users are copied unchanged from the source rows.
                .Append("	登録ユーザ,        " & vbCrLf)
                .Append("	更新ユーザ,        " & vbCrLf)
                ' The deletion flag is copied as is, so rows flagged as deleted in the source are
                ' flagged in the copy too.
                .Append("	削除フラグ         " & vbCrLf)
                .Append("  FROM   見積表紙データ４ AS 見積表紙データ " & vbCrLf)
                ' A source number with no rows inserts nothing and returns 0.
                .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)
            End With

            Return strSQL.ToString()
        End Function
    End Class
End Namespace
