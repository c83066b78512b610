' Reads, inserts, updates, deletes and copies rows of the Re見積表紙データ４ table, where rows are
' identified by 見積番号 plus 中分類コード. Each method builds its SQL text in a private Create…SQL function
' and runs it through Helper with named parameters. The select methods return Nothing when no row
' comes back, and the entity-returning ones map only the first row through ConvertDataSetToEntity.
' Insert, Update and Update2 each have an entity-only overload that opens its own connection and
' ReadCommitted transaction and then calls the overload that takes a transaction. Delete, Delete1
' and CopyData take only the caller's transaction, so the caller opens and commits it.
Option Explicit On

Imports SytaVan.Entity
Imports System.Text

Imports MelleRa.DBA
Imports EvmeFen
Namespace DBA
    ''' <summary>
    ''' The class keeps no fields of its own, so calls share no state. Each call builds a fresh
    ''' parameter array and SQL string and gets its own connection, or uses the transaction it is
    ''' given.
    ''' </summary>
    Public Class dbaReMitsumoriHyoshi4
        Inherits DataAccessBase

#Region " SELECT "
        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>1行分のデータセット</returns>
        ''' <remarks>見積番号に一致</remarks>
        Public Overloads Function SelectListData(ByVal strMitsumoriNo As String) As DataTable
            ' A single slot is enough because CreateListDataSQL can refer only to @MitsumoriNo.
            ' The parameter is created even when the number is empty, in which case the SQL never
            ' references it.
            Dim params() As IDataParameter = New IDataParameter(0) {}
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            ' Each select opens its own SQL Server connection through Helper.GetConnection, with
            ' the same fixed arguments used throughout the class, and passes the generated text
            ' plus the parameter array to ExecuteDataset.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo), params)

            ' OrElse short-circuits, so ds.Tables(0) is read only when ds exists and Rows only
            ' when the table exists. An empty result gives Nothing rather than an empty table, so
            ' callers must test for Nothing.
            If (IsNothing(ds) = True) OrElse (IsNothing(ds.Tables(0)) = True) OrElse (ds.Tables(0).Rows.Count = 0) Then
                Return Nothing
            End If

            ' Every matching row is returned, ordered by 見積番号 then 中分類コード. With an empty number,
            ' that means every row whose 見積番号 is not ''.
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得するのSQL T4
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>生成したSQL</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String) As String
            Dim buf As New StringBuilder
            With buf
                .Append("Select " & vbCrLf)
                .Append("	* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	Re見積表紙データ４ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This condition lets the optional filter be appended with a plain And, and it
                ' also excludes rows that have an empty number. Example: "" returns all numbered
                ' rows, while "M001" returns only the M001 rows.
                .Append("	見積番号 <> '' " & vbCrLf)
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                ' The ordering decides which row SelectDataEntity keeps. For a number with codes
                ' 02 and 01, the row with 01 comes first.
                .Append("Order By            " & vbCrLf)
                .Append("	見積番号, 中分類コード     " & vbCrLf)
            End With
            Return buf.ToString
        End Function


        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>1行分のデータセット</returns>
        ''' <remarks>見積番号に一致  T2 TAG1用</remarks>
        Public Overloads Function SelectDataEntity(ByVal strMitsumoriNo As String) As entityMitsumoriHyoshi4
            Dim params() As IDataParameter = New IDataParameter(0) {}
            ' Uses the same single parameter and the same SQL as SelectListData.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo), params)

            ' The same Nothing guard as SelectListData. It also means ConvertDataSetToEntity is
            ' only reached when row 0 exists.
            If (IsNothing(ds) = True) OrElse (IsNothing(ds.Tables(0)) = True) OrElse (ds.Tables(0).Rows.Count = 0) Then
                Return Nothing
            End If

            ' Only the first sorted row becomes the entity. Example: rows with codes 01 and 02
            ' yield the 01 row, and the 02 row is dropped.
            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>1行分のデータセット</returns>
        ''' <remarks>見積番号 中分類コードに一致</remarks>
        Public Overloads Function SelectDataEntity2(ByVal strMitsumoriNo As String, _
                                                    ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim params() As IDataParameter = New IDataParameter(1) {}
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' The parameter is named @strCyubunruiCD to match CreateListDataSQL2. It is added even
            ' when that SQL leaves it unused.
            params(1) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)

            ' CreateListDataSQL2 receives only the number, and it adds the code filter only when
            ' the number is non-empty. With an empty number, the code argument has no effect, and
            ' the result is the first row of the whole table by number and code.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer), CommandType.Text, CreateListDataSQL2(strMitsumoriNo), params)

            If (IsNothing(ds) = True) OrElse (IsNothing(ds.Tables(0)) = True) OrElse (ds.Tables(0).Rows.Count = 0) Then
                Return Nothing
            End If

            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得するのSQL T3
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>生成したSQL</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strMitsumoriNo As String) As String
            Dim buf As New StringBuilder
            With buf
                .Append("Select " & vbCrLf)
                .Append("	* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	Re見積表紙データ４ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	見積番号 <> '' " & vbCrLf)
                ' Both the number filter and the code filter hang on this single test of the
                ' number. A non-empty number with an empty code therefore searches for rows whose
                ' 中分類コード is ''.
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号     = @MitsumoriNo    " & vbCrLf)
                    .Append("And " & vbCrLf)
                    .Append("	中分類コード = @strCyubunruiCD " & vbCrLf)
                End If
                '2018-04-18 add start....見積表紙画面で利用.....
                .Append("Order By            " & vbCrLf)
                ' With both filters applied, at most the rows for one number and code remain. The
                ' sort matters mainly when the filters are skipped.
                .Append("	見積番号, 中分類コード     " & vbCrLf)
                '2018-04-18 add end
            End With
            Return buf.ToString
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo">[In]見積番号</param>
        ''' <returns>1行分のデータセット</returns>
        ''' <remarks>見積番号 中分類コードに一致</remarks>
        Public Overloads Function SelectDataEntity3(ByVal strMitsumoriNo As String, _
                                                    ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim params() As IDataParameter = New IDataParameter(1) {}
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' This name is @CyubunruiCD, matching CreateListDataSQL3, which differs from the
            ' @strCyubunruiCD used by SelectDataEntity2.
            params(1) = Helper.CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)

            ' CreateListDataSQL3 takes no arguments and always filters on both parameters. An
            ' empty number therefore matches only rows whose number is '', which the other selects
            ' exclude.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer), CommandType.Text, CreateListDataSQL3(), params)

            If (IsNothing(ds) = True) OrElse (IsNothing(ds.Tables(0)) = True) OrElse (ds.Tables(0).Rows.Count = 0) Then
                Return Nothing
            End If

            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の１行分のデータを取得するのSQL
        ''' </summary>
        ''' <returns>生成したSQL</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL3() As String
            Dim buf As New StringBuilder
            With buf
                .Append("SELECT       " & vbCrLf)

                .Append("	     *    " & vbCrLf)

                .Append("FROM   " & vbCrLf)
                .Append("	Re見積表紙データ４   " & vbCrLf)
                .Append("WHERE    " & vbCrLf)
                ' The CASE falls back to a row with an empty code. Example: number M001 with code
                ' A01 present gives the A01 row. Code Z99 absent from M001 makes the CASE yield
                ' '', so the row for M001 with 中分類コード '' is returned if one exists, and otherwise
                ' Nothing.
                .Append("	見積番号     = @MitsumoriNo    " & vbCrLf)
                .Append("AND            " & vbCrLf)
                ' The subquery counts matching rows for the same number and code. Any count above
                ' zero keeps the requested code, so duplicates do not change the choice.
                .Append("   (中分類コード = (CASE WHEN    " & vbCrLf)
                .Append("	                  (SELECT COUNT(*) FROM Re見積表紙データ４   " & vbCrLf)
                .Append("	                   WHERE 見積番号 = @MitsumoriNo AND 中分類コード = @CyubunruiCD) > 0 THEN @CyubunruiCD ELSE '' END))    " & vbCrLf)

            End With
            Return buf.ToString
        End Function

        ''' <summary>
        ''' 明細データテーブルの内容をリスト情報エンティティに変換
        ''' </summary>
        ''' <param name="dt">[In]変換元データテーブル</param>
        ''' <returns>変換後エンティティ</returns>
        ''' <remarks>複数行あっても最初の１行のみ処理</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriHyoshi4
            ' The entity is filled field by field from column names. A missing column would raise
            ' an error when its Item is read.
            Dim ret As New entityMitsumoriHyoshi4
            ' Only row 0 is read. Every caller checks Rows.Count first, so the row exists when
            ' this runs.
            With dt.Rows(0)
                ret.MitsumoriNo = Converter.ConvNullToString(.Item("見積番号"), "")
                ' 中分類コード is stored in DaiBunruiCD, and Insert and Update write DaiBunruiCD back to
                ' 中分類コード, so the code survives a round trip under that property name.
                ret.DaiBunruiCD = Converter.ConvNullToString(.Item("中分類コード"), "")
                ' Rate and quantity columns are copied as text. NULL becomes "0", so callers
                ' receive a numeric-looking zero instead of an empty string.
                ret.GenkaRateGenka = Converter.ConvNullToString(.Item("原価率_原価"), "0")
                ret.UrikakeRateGenka = Converter.ConvNullToString(.Item("売掛率_原価"), "0")
                ret.GenkaRateTeika = Converter.ConvNullToString(.Item("原価率_定価"), "0")
                ret.UrikakeRateTeika = Converter.ConvNullToString(.Item("売掛率_定価"), "0")
                ret.JikoSuHokyu = Converter.ConvNullToString(.Item("実行用_数量補給"), "0")
                ret.TeisyutuSuHokyu = Converter.ConvNullToString(.Item("提出用_数量補給"), "0")
                ret.FukakariRate = Converter.ConvNullToString(.Item("歩掛調整率"), "0")
                ret.ZairyoRate = Converter.ConvNullToString(.Item("雑材率"), "0")
                ret.EtcRate = Converter.ConvNullToString(.Item("その他率"), "0")
                ret.RiekiRitsu = Converter.ConvNullToString(.Item("利益率"), "0")
                ' Dates are formatted as yyyy/MM/dd text. When the column is NULL, the assignment
                ' is skipped and the property keeps the entity's own default.
                If Not IsDBNull(.Item("登録日")) Then ret.TorokuBi = Converter.ConvDateToString(CDate(.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                If Not IsDBNull(.Item("更新日")) Then ret.KoshinBi = Converter.ConvDateToString(CDate(.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                ' User columns map NULL to "", unlike the numeric columns, which map NULL to "0".
                ret.TorokuUser = Converter.ConvNullToString(.Item("登録ユーザ"), "")
                ret.KoshinUser = Converter.ConvNullToString(.Item("更新ユーザ"), "")
                ' Mapping of the flag: NULL gives 0, a value matching "False" gives 0, and "True"
                ' or any other value gives 1. An unexpected value is therefore treated as flagged.
                If IsDBNull(.Item("削除フラグ")) Then
                    ret.DelFlg = 0
                Else
                    Select Case .Item("削除フラグ")
                        Case "False"
                            ret.DelFlg = 0
                        Case "True"
                            ret.DelFlg = 1
                        Case Else
                            ret.DelFlg = 1
                    End Select
                End If
            End With
            Return ret
        End Function
#End Region

#Region " INSERT "
        ''' <summary>
        ''' Re見積表紙データ4にデータを格納する（１行）
        ''' </summary>
        ''' <param name="entity">[In]格納する明細データエンティティ</param>
        ''' <returns>格納結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal entity As entityMitsumoriHyoshi4) As Integer
            ' ret is returned only after a successful commit. On failure the exception propagates
            ' instead.
            Dim ret As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer)
            Dim tran As IDbTransaction = Nothing
            Try
                ' The connection must be open before BeginTransaction. If Open throws, tran stays
                ' Nothing.
                Call cn.Open()
                ' ReadCommitted means this insert sees only committed data from other sessions.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                '登録処理実行
                ret = Insert(tran, entity)
                ' Commits only after the insert has returned without an exception.
                tran.Commit()
            Catch ex As Exception
                ' The Nothing check covers failures in Open or BeginTransaction, where there is
                ' nothing to roll back. Throw rethrows the original exception to the caller.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                ' Disposal runs on both success and failure, transaction first and then
                ' connection.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Re見積表紙データ4にデータを格納する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[In]格納する明細データエンティティ</param>
        ''' <returns>格納結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            ' Parameters bind by name. Their positions in the array do not need to match the
            ' column order in CreateInsertSQL.
            Dim params() As IDataParameter = New IDataParameter(23) {}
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
            ' A date equal to DateTime.MinValue is sent as DBNull, so the column is stored as NULL
            ' rather than as that minimum date.
            If entity.TorokuBi = DateTime.MinValue Then
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
            Else
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            ' The same rule applies to the update date.
            If entity.KoshinBi = DateTime.MinValue Then
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
            Else
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(13) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(14) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is passed as the entity holds it. ConvertDataSetToEntity produces 0 or 1.
            params(15) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            params(16) = Helper.CreateHasSettedParameter("@RiekiRitsu", entity.RiekiRitsu)
            ' Runs on the caller's transaction and does not commit. The caller decides whether the
            ' insert persists.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4への格納SQL文を生成する
        ''' </summary>
        ''' <returns>格納用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim buf As New StringBuilder
            With buf
                ' The column list and the VALUES list are in the same order. Adding a column means
                ' adding it at the same position in both lists.
                .Append("INSERT INTO Re見積表紙データ４ " & vbCrLf)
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
                ' @RiekiRitsu sits here to line up with 利益率 in the column list, even though it is
                ' the last parameter in the array.
                .Append("	@RiekiRitsu,       " & vbCrLf)
                .Append("	@TorokuBi,         " & vbCrLf)
                .Append("	@KoshinBi,         " & vbCrLf)
                .Append("	@TorokuUser,       " & vbCrLf)
                .Append("	@KoshinUser,       " & vbCrLf)
                .Append("	@DelFlg            " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return buf.ToString
        End Function
#End Region

#Region " UPDATE1 "
        ''' <summary>
        ''' Re見積表紙データ4の該当データを更新する処理
        ''' </summary>
        ''' <param name="entity">[In]更新するデータ</param>
        ''' <returns>更新結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Update(ByVal entity As entityMitsumoriHyoshi4) As Integer
            ' Same connection and transaction pattern as the single-argument Insert: open,
            ' ReadCommitted, delegate, commit, and roll back and rethrow on error.
            Dim ret As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer)
            Dim tran As IDbTransaction = Nothing
            Try
                Call cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                '更新処理実行
                ret = Update(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Re見積表紙データ4を更新する処理
        ''' </summary>
        ''' <param name="tran">更新トランザクション</param>
        ''' <param name="entity">[In]更新エンティティ</param>
        ''' <returns>更新結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params() As IDataParameter = New IDataParameter(23) {}
            ' @MitsumoriNo and @DaiBunruiCD are used only in the WHERE clause. The other
            ' parameters supply the SET values.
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
            ' A cleared registration date overwrites the stored date with NULL, because every
            ' column in SET is written.
            If entity.TorokuBi = DateTime.MinValue Then
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
            Else
                params(11) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = DateTime.MinValue Then
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
            Else
                params(12) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(13) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(14) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(15) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            params(16) = Helper.CreateHasSettedParameter("@RiekiRitsu", entity.RiekiRitsu)
            ' If no row matches the number and code, the result is 0 and nothing is written.
            ' Update does not insert missing rows.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4への更新用SQL文を生成する
        ''' </summary>
        ''' <returns>更新用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            Dim buf As New StringBuilder
            With buf
                ' SET covers every non-key column, so the entity must be fully populated. Fields
                ' left at their defaults overwrite stored values.
                .Append("UPDATE Re見積表紙データ４ " & vbCrLf)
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
                .Append(" 登録日           = @TorokuBi,         " & vbCrLf)
                .Append(" 更新日           = @KoshinBi,         " & vbCrLf)
                .Append(" 登録ユーザ       = @TorokuUser,       " & vbCrLf)
                .Append(" 更新ユーザ       = @KoshinUser,       " & vbCrLf)
                .Append(" 削除フラグ       = @DelFlg            " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' The row is located by number plus code. Neither key column appears in SET, so
                ' keys cannot be changed through this method.
                .Append(" 見積番号         = @MitsumoriNo       " & vbCrLf)
                .Append(" AND  " & vbCrLf)
                .Append(" 中分類コード     = @DaiBunruiCD       " & vbCrLf)
            End With
            Return buf.ToString
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の該当データを更新する処理
        ''' </summary>
        ''' <param name="entity">[In]更新するデータ</param>
        ''' <returns>更新結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Update2(ByVal entity As entityMitsumoriHyoshi4) As Integer
            ' Same transaction wrapper as Update, but it delegates to the narrower Update2.
            Dim ret As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SQLServer)
            Dim tran As IDbTransaction = Nothing
            Try
                Call cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                '更新処理実行
                ret = Update2(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Re見積表紙データ4を更新する処理
        ''' </summary>
        ''' <param name="tran">更新トランザクション</param>
        ''' <param name="entity">[In]更新エンティティ</param>
        ''' <returns>更新結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            ' Only four values are supplied: the number, update date, update user and delete flag.
            Dim params() As IDataParameter = New IDataParameter(7) {}
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' An update date equal to DateTime.MinValue is written as NULL, as in Update.
            If entity.KoshinBi = DateTime.MinValue Then
                params(1) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
            Else
                params(1) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(2) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(3) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            ' Runs on the caller's transaction without committing.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4への更新用SQL文を生成する
        ''' </summary>
        ''' <returns>更新用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL2() As String
            Dim buf As New StringBuilder
            With buf
                .Append("UPDATE Re見積表紙データ４ " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' Only the audit columns and the delete flag change. All rate columns are left as
                ' stored.
                .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
                .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
                .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' The filter is on the number alone, so every 中分類コード row of that estimate receives
                ' the same flag, date and user. Example: three code rows give an affected count of
                ' 3.
                .Append("	見積番号          =  @MitsumoriNo        " & vbCrLf)
            End With
            Return buf.ToString
        End Function
#End Region

#Region " DELETE "
        ''' <summary>
        ''' Re見積表紙データ4を削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[In]削除エンティティ</param>
        ''' <returns>削除結果[0:失敗, 1:成功]</returns>
        ''' <remarks>削除フラグが'True'のデータを削除する</remarks>
        Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params() As IDataParameter = New IDataParameter(2) {}
            ' Only @MitsumoriNo is needed, because the flag condition is written into the SQL.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' Works only inside the caller's transaction. A rollback there restores the removed
            ' rows.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の削除フラグ'True'のデータを削除するSQL文を生成する
        ''' </summary>
        ''' <returns>削除用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String
            Dim buf As New StringBuilder
            With buf
                .Append("DELETE FROM Re見積表紙データ４ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Only rows of this number are considered.
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' Rows whose flag is False or NULL stay in the table. Example: of codes 01 (True)
                ' and 02 (False), only 01 is removed.
                .Append("	削除フラグ = 'True'       " & vbCrLf)
            End With
            Return buf.ToString
        End Function

        ''' <summary>
        ''' Re見積表紙データ4を削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[In]削除エンティティ</param>
        ''' <returns>削除結果[0:失敗, 1:成功]</returns>
        ''' <remarks></remarks>
        Public Overloads Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi4) As Integer
            Dim params() As IDataParameter = New IDataParameter(2) {}
            ' Same single parameter as Delete, but CreateDeleteSQL1 has no flag condition.
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), params)
        End Function

        ''' <summary>
        ''' Re見積表紙データ4の見積番号に一致するデータを削除するSQL文を生成する
        ''' </summary>
        ''' <returns>削除用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL1() As String
            Dim buf As New StringBuilder
            With buf
                .Append("DELETE FROM Re見積表紙データ４ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Removes every row of the estimate number regardless of 削除フラグ. The count is the
                ' number of code rows deleted.
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
            End With
            Return buf.ToString
        End Function
#End Region

#Region " COPY "
        ''' <summary>
        ''' REの表紙データ4コピー
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="strSMitsumoriNo">コピーもとの見積番号</param>
        ''' <param name="strDMitsumoriNo">コピー先の見積番号</param>
        ''' <param name="strMachine">登録・更新ユーザ</param>
        ''' <returns>コピー件数</returns>
        ''' <remarks></remarks>
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer
            Dim params() As IDataParameter = New IDataParameter(2) {}
            ' The source and destination numbers are separate parameters, so rows can be copied
            ' from one estimate number to another.
            params(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            ' The same value is written as both registration user and update user.
            params(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)
            ' Returns the number of rows inserted, which equals the number of source rows for
            ' @SMitsumoriNo, and 0 when there are none.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), params)
        End Function

        ''' <summary>
        '''  見積表紙データ4にREの表紙データ4をコピーするSQLを返す
        ''' </summary>
        ''' <returns>コピー用SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateCopySQL() As String
            Dim buf As New StringBuilder
            With buf
                ' The target is 見積表紙データ４, not the Re table. The INSERT has no column list, so the
                ' SELECT order must match the target table's column order exactly.
                .Append("INSERT INTO 見積表紙データ４ " & vbCrLf)
                .Append(" SELECT              " & vbCrLf)
                ' The source number is replaced by the destination number. All other key and rate
                ' values are carried over per 中分類コード.
                .Append("	@DMitsumoriNo,    " & vbCrLf)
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
                ' Both dates come from the server clock at copy time rather than from the source
                ' rows.
                .Append("	GETDATE() 登録日,            " & vbCrLf)
                .Append("	GETDATE() 更新日,            " & vbCrLf)
                .Append("	@Machine,       " & vbCrLf)
                .Append("	@Machine,       " & vbCrLf)
                ' The flag is copied unchanged, so source rows marked True arrive marked True.
                .Append("	削除フラグ         " & vbCrLf)
                .Append("  FROM   Re見積表紙データ４ " & vbCrLf)
                ' The table name qualifies 見積番号 here. Only the source parameter filters which rows
                ' are read.
                .Append(" WHERE   Re見積表紙データ４.見積番号 = @SMitsumoriNo " & vbCrLf)
            End With
            Return buf.ToString
        End Function
#End Region

    End Class
End Namespace
