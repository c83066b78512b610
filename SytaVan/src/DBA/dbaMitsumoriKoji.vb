' Reads and writes rows of the 見積工事データ table for one estimate number, and maps rows to and from
' entityMitsumoriKoji. Each public operation has a private builder that assembles the SQL text in
' a StringBuilder; the public method binds named parameters through Helper and runs that text.
' Most writes come in two forms: one takes an open IDbTransaction so a caller can group several
' statements, and a wrapper opens its own connection, runs the transactional form under
' ReadCommitted, commits, and on any exception rolls back and rethrows. Row order within an
' estimate is carried by 行位置, which several updates shift, truncate or renumber.
Imports System.Text
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA

    ''' <summary>
    ''' Declares no fields, so each method gets what it needs per call and nothing carries over
    ''' between calls. Every method requests its connection from Helper.GetConnection with the same
    ''' fixed arguments.
    ''' </summary>
    Public Class dbaMitsumoriKoji
        Inherits DataAccessBase


        '---------------------------------------------------------------------------
        '　機能：一覧データを取得する
        '　引数：strMitsumoriNo --> 見積番号
        '  　　：strGyoichi --> 行位置
        '　戻値：Datatable --> データを設定したデータテーブル
        '---------------------------------------------------------------------------
        Public Function SelectListData(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As DataTable

            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            'SELECT実行
            Dim prm(1) As IDataParameter
            Dim ds As DataSet

            ' Both parameters are bound even when the builder leaves their condition out. An empty
            ' string in either argument removes that filter, so two empty strings return every row
            ' whose 見積番号 is not empty.
            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' Passes an empty 明細コード so CreateListDataSQL adds no 明細コード condition. The placeholder
            ' names in the SQL text and the names bound here must agree, so renaming one means
            ' renaming both.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL(strMitsumoriNo, strGyoichi, ""), prm)

            ' Returns Nothing, never an empty table, when there is no dataset, no first table, or
            ' zero rows. Callers must test for Nothing before reading rows.
            If IsNothing(ds) Then
                Return Nothing
            Else
                If IsNothing(ds.Tables(0)) Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        ' The table is handed back as returned by Helper, with all columns from
                        ' SELECT *, sorted by 見積番号 and then 行位置.
                        Return ds.Tables(0)
                    End If
                End If
            End If

        End Function


        '---------------------------------------------------------------------------
        '　機能：検索SQL文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, _
                                           ByVal strMeisaiCode As String) As String

            '見積工事データ取得SQL
            Dim sbSQL As New System.Text.StringBuilder()

            ' The fixed condition 見積番号 <> '' lets each optional filter below start with And,
            ' whichever of them are present. It also keeps rows with an empty 見積番号 out of every
            ' result.
            With sbSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積工事データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	見積番号 <> '' " & vbCrLf)

                ' Filters are added only for non-empty arguments. For example, ("E1", "", "")
                ' yields only 見積番号 = @MitsumoriNo, while ("E1", "3", "M5") adds both the 行位置 and
                ' the 明細コード conditions.
                If Not strMitsumoriNo = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If

                If Not strGyoichi = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	行位置 = @Gyoichi " & vbCrLf)
                End If

                If Not strMeisaiCode = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	明細コード = @MeisaiCode " & vbCrLf)
                End If

                ' Sorting by 見積番号 and then 行位置 means SelectUserData, which reads only the first
                ' row, gets the lowest 行位置 when several rows match.
                .Append("Order By " & vbCrLf)
                .Append("	見積番号,行位置  " & vbCrLf)

            End With

            ' The text ends in a CRLF after ORDER BY, and every appended piece ends the same way,
            ' so clauses never run together.
            Return sbSQL.ToString()

        End Function


        '---------------------------------------------------------------------------
        '　機能：データを取得する
        '---------------------------------------------------------------------------
        Public Function SelectUserData(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, ByVal strMeisaiCode As String) As entityMitsumoriKoji

            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            'SELECT実行
            Dim prm(2) As IDataParameter
            Dim ds As DataSet

            ' Unlike SelectListData, this passes strMeisaiCode to the builder, so a non-empty
            ' value adds the 明細コード condition. Any argument left empty widens the match instead of
            ' failing.
            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)
            prm(2) = Helper.CreateHasSettedParameter("@MeisaiCode", strMeisaiCode)

            ' The same builder serves both list and single-record reads; only the third argument
            ' differs.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL(strMitsumoriNo, strGyoichi, strMeisaiCode), prm)

            If IsNothing(ds) Then
                Return Nothing
            Else
                If IsNothing(ds.Tables(0)) Then
                    Return Nothing
                Else
                    ' With zero rows the result is Nothing, so callers cannot tell "not found"
                    ' apart from "no dataset" by the return value alone.
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        '配列データを構造体にセット
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

        End Function


        '-----------------------------------------------------------------------------
        '　機能：配列データを構造体にセット
        '-----------------------------------------------------------------------------
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriKoji
            ' Expects a table with at least one row and every column read below; SelectUserData
            ' ensures the row count, and its SELECT * supplies the columns. A new lookup here
            ' needs a matching column in the table.
            Dim theEntity As New entityMitsumoriKoji()
            Dim dr As DataRow

            With theEntity
                ' Only row 0 is read. Any further rows in the table have no effect on the entity.
                dr = dt.Rows(0)
                .MitsumoriNo = Converter.ConvNullToString(dr.Item("見積番号"), "")
                ' Numeric columns pass through ConvNullToString with 0 as the fallback argument
                ' and then through CDec, so positions, amounts, rates and counts end up as
                ' Decimal. A value CDec cannot convert throws rather than defaulting.
                .GyoIchi = CDec(Converter.ConvNullToString(dr.Item("行位置"), 0))
                .KojiCode = Converter.ConvNullToString(dr.Item("工事コード"), "")
                .KojiName = Converter.ConvNullToString(dr.Item("工事名称"), "")
                .MeisaiCode = Converter.ConvNullToString(dr.Item("明細コード"), "")
                .MitsumoriTanka = CDec(Converter.ConvNullToString(dr.Item("見積単価"), 0))
                .MitsumoriKingaku = CDec(Converter.ConvNullToString(dr.Item("見積金額"), 0))
                .GenkaTanka = CDec(Converter.ConvNullToString(dr.Item("原価単価"), 0))
                .GenkaKingaku = CDec(Converter.ConvNullToString(dr.Item("原価金額"), 0))
                .Suryo = CDec(Converter.ConvNullToString(dr.Item("数量"), 0))
                .Tani = Converter.ConvNullToString(dr.Item("単位"), "")
                .KosuKei = CDec(Converter.ConvNullToString(dr.Item("工数合計"), 0))
                .RecordKubun = Converter.ConvNullToString(dr.Item("レコード区分"), "")
                .OyakoKubun = Converter.ConvNullToString(dr.Item("親子区分"), "")
                .MeisaiGyoSu = CDec(Converter.ConvNullToString(dr.Item("明細行数"), 0))
                .Biko = Converter.ConvNullToString(dr.Item("備考"), "")
                .Arari = CDec(Converter.ConvNullToString(dr.Item("粗利"), 0))
                .ArariRitsu = CDec(Converter.ConvNullToString(dr.Item("粗利率"), 0))
                .NetMaker = Converter.ConvNullToString(dr.Item("NETメーカ"), "")
                .NetKakaku = CDec(Converter.ConvNullToString(dr.Item("NET価格"), 0))
                .MitsumoriKeihiCal = Converter.ConvNullToString(dr.Item("見積経費計算式"), "")
                .GenkaKeihiCal = Converter.ConvNullToString(dr.Item("原価経費計算式"), "")
                .MitsumoriKeihiCalRate = CDec(Converter.ConvNullToString(dr.Item("見積経費計算率"), 0))
                .GenkaKeihiCalRate = CDec(Converter.ConvNullToString(dr.Item("原価経費計算率"), 0))
                .KeihiCalKbn = Converter.ConvNullToString(dr.Item("経費計算指定区分"), "")
                .KosyuNo = Converter.ConvNullToString(dr.Item("工種番号"), "")
                .PatternName = Converter.ConvNullToString(dr.Item("パターン名称"), "")
                ' Dates are assigned only when the column is not DBNull; otherwise TorokuBi and
                ' KoshinBi keep the new entity's initial value. The write methods later send
                ' DBNull for any date equal to Date.MinValue.
                If Not IsDBNull(dr.Item("登録日")) Then
                    .TorokuBi = Converter.ConvDateToString(dr.Item("登録日"), "yyyy/MM/dd", Date.MinValue)
                End If
                If Not IsDBNull(dr.Item("更新日")) Then
                    .KoshinBi = Converter.ConvDateToString(dr.Item("更新日"), "yyyy/MM/dd", Date.MinValue)
                End If
                ' A null flag becomes 0, "False" becomes 0, and "True" or any other value becomes
                ' 1. DelFlg is therefore always 0 or 1 after conversion.
                If IsDBNull(dr.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False"    ' データ型のフラグは、"False"or"True"で返されるので注意が必要
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")
            End With

            ' OldIchi is not set here; callers that later run Update must fill it with the row's
            ' current 行位置 themselves.
            Return theEntity
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データにレコードを挿入する
        '---------------------------------------------------------------------------
        Public Function Insert(ByVal entity As entityMitsumoriKoji) As Integer

            ' cnt stays 0 unless the inner Insert finishes. On success it holds whatever
            ' Helper.ExecuteNonQuery returned for the single INSERT.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            ' tran starts as Nothing so the Catch and Finally blocks can tell whether
            ' BeginTransaction was reached. If conn.Open fails, tran stays Nothing and only the
            ' connection is disposed.
            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' Delegates to the transactional overload, so both entry points run exactly the
                ' same parameter binding and SQL.
                cnt = Insert(tran, entity)


                tran.Commit()
            Catch ex As Exception
                ' Rollback undoes the INSERT before Throw rethrows the original exception, keeping
                ' its stack trace for the caller.
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                ' Disposal runs on success and on failure alike, the transaction first and then
                ' the connection.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        ''' <summary>
        ''' Runs inside the caller's transaction and never commits, so it can be combined with
        ''' deletes or updates that must succeed or fail together. The wrapper above depends on
        ''' this.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Indices 0 to 31 give 32 slots, one for each placeholder in CreateInsertSQL. Adding a
            ' column means growing the array, binding a parameter, and adding the column and its
            ' placeholder in matching positions.
            Dim prm(31) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@KojiCode", entity.KojiCode)
            prm(3) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
            prm(4) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)
            prm(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            prm(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            prm(7) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            prm(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            prm(9) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)
            prm(10) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)
            prm(11) = Helper.CreateHasSettedParameter("@KosuKei", entity.KosuKei)
            prm(12) = Helper.CreateHasSettedParameter("@RecordKubun", entity.RecordKubun)
            prm(13) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            ' MeisaiGyoSu is bound under the name @KojiGyoSu, the placeholder the SQL uses for
            ' 明細行数. Every builder uses that same name.
            prm(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", entity.MeisaiGyoSu)
            prm(15) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
            prm(16) = Helper.CreateHasSettedParameter("@Arari", entity.Arari)
            prm(17) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            prm(18) = Helper.CreateHasSettedParameter("@NetMaker", entity.NetMaker)
            prm(19) = Helper.CreateHasSettedParameter("@NetKakaku", entity.NetKakaku)
            prm(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", entity.MitsumoriKeihiCal)
            prm(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", entity.GenkaKeihiCal)
            prm(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", entity.MitsumoriKeihiCalRate)
            prm(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", entity.GenkaKeihiCalRate)
            prm(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", entity.KeihiCalKbn)
            prm(25) = Helper.CreateHasSettedParameter("@KosyuNo", entity.KosyuNo)
            prm(26) = Helper.CreateHasSettedParameter("@PatternName", entity.PatternName)
            prm(27) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            ' Date.MinValue marks an unset date, so it is written as DBNull rather than as that
            ' date. For example, an entity whose TorokuBi was never assigned stores NULL in 登録日.
            If entity.TorokuBi = Date.MinValue Then
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Date.MinValue Then
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            prm(30) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            prm(31) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

            ' Assigning to the function name sets the return value, here the count from
            ' Helper.ExecuteNonQuery.
            Insert = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, prm)

        End Function

        '---------------------------------------------------------------------------
        '　機能：INSERT文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateInsertSQL() As String

            ' The column list and the VALUES list must stay in the same order, because SQL pairs
            ' them by position, not by name. 削除フラグ sits between パターン名称 and 登録日 in both.
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("INSERT INTO 見積工事データ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	見積番号,               " & vbCrLf)
                .Append("	行位置,             " & vbCrLf)
                .Append("	工事コード,             " & vbCrLf)
                .Append("	工事名称,             " & vbCrLf)
                .Append("	明細コード,             " & vbCrLf)
                .Append("	見積単価,             " & vbCrLf)
                .Append("	見積金額,             " & vbCrLf)
                .Append("	原価単価,             " & vbCrLf)
                .Append("	原価金額,             " & vbCrLf)
                .Append("	数量,             " & vbCrLf)
                .Append("	単位,             " & vbCrLf)
                .Append("	工数合計,             " & vbCrLf)
                .Append("	レコード区分,             " & vbCrLf)
                .Append("	親子区分,             " & vbCrLf)
                .Append("	明細行数,             " & vbCrLf)
                .Append("	備考,             " & vbCrLf)
                .Append("	粗利,             " & vbCrLf)
                .Append("	粗利率,             " & vbCrLf)
                .Append("	NETメーカ,             " & vbCrLf)
                .Append("	NET価格,             " & vbCrLf)
                .Append("	見積経費計算式,             " & vbCrLf)
                .Append("	原価経費計算式,             " & vbCrLf)
                .Append("	見積経費計算率,             " & vbCrLf)
                .Append("	原価経費計算率,             " & vbCrLf)
                .Append("	経費計算指定区分,             " & vbCrLf)
                .Append("	工種番号,             " & vbCrLf)
                .Append("	パターン名称,          " & vbCrLf)
                .Append("	削除フラグ,       " & vbCrLf) 'レコード削除フラグの列追加
                .Append("	登録日,           " & vbCrLf)
                .Append("	更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@MitsumoriNo,              " & vbCrLf)
                .Append("	@GyoIchi,            " & vbCrLf)
                .Append("	@KojiCode,            " & vbCrLf)
                .Append("	@KojiName,            " & vbCrLf)
                .Append("	@MeisaiCode,            " & vbCrLf)
                .Append("	@MitsumoriTanka,            " & vbCrLf)
                .Append("	@MitsumoriKingaku,            " & vbCrLf)
                .Append("	@GenkaTanka,            " & vbCrLf)
                .Append("	@GenkaKingaku,            " & vbCrLf)
                .Append("	@Suryo,            " & vbCrLf)
                .Append("	@Tani,            " & vbCrLf)
                .Append("	@KosuKei,            " & vbCrLf)
                .Append("	@RecordKubun,            " & vbCrLf)
                .Append("	@OyakoKubun,            " & vbCrLf)
                .Append("	@KojiGyoSu,            " & vbCrLf)
                .Append("	@Biko,            " & vbCrLf)
                .Append("	@Arari,            " & vbCrLf)
                .Append("	@ArariRitsu,            " & vbCrLf)
                .Append("	@NetMaker,            " & vbCrLf)
                .Append("	@NetKakaku,            " & vbCrLf)
                .Append("	@MitsumoriKeihiCal,            " & vbCrLf)
                .Append("	@GenkaKeihiCal,            " & vbCrLf)
                .Append("	@MitsumoriKeihiCalRate,            " & vbCrLf)
                .Append("	@GenkaKeihiCalRate,            " & vbCrLf)
                .Append("	@KeihiCalKbn,            " & vbCrLf)
                .Append("	@KosyuNo,            " & vbCrLf)
                .Append("	@PatternName,            " & vbCrLf)
                .Append("	@DelFlg,            " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinUser         " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの該当レコードを削除する
        '---------------------------------------------------------------------------
        Public Function Delete0(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Removes every row of the entity's 見積番号, whatever its 行位置 or 明細コード. Only the first
            ' array slot is filled, because the SQL has a single placeholder.
            Dim prm(1) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)


            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL0(), prm)

        End Function

        '---------------------------------------------------------------------------
        '　機能：DELETE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateDeleteSQL0() As String

            ' Produces the same text as CreateDeleteSQL; the two public callers differ only in
            ' whether the estimate number comes from an entity or a string.
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("DELETE FROM 見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function


        '---------------------------------------------------------------------------
        '　機能：見積工事データの該当レコードを削除する
        '---------------------------------------------------------------------------
        Public Function Delete(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String) As Integer

            ' Takes the estimate number directly, so a caller can clear an estimate's rows within
            ' its transaction without building an entity.
            Dim prm(1) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：DELETE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateDeleteSQL() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("DELETE FROM 見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの該当レコードを削除する
        '---------------------------------------------------------------------------
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Deletes the row at the entity's 行位置 within its estimate. The WHERE clause matches on
            ' 見積番号 and 行位置 only, so 明細コード plays no part in choosing the row.
            Dim prm(2) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, prm)

        End Function

        '---------------------------------------------------------------------------
        '　機能：DELETE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateDeleteSQL2() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("DELETE FROM 見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Since the match is exact on 行位置, a fractional position such as 2.5 must be
                ' passed exactly to hit that row.
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	行位置 = @GyoIchi " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの該当レコードを削除する
        '---------------------------------------------------------------------------
        Public Function Delete3(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal decGyoichi As Decimal) As Integer

            ' Deletes the row at decGyoichi and every row after it. For example, with rows at 1,
            ' 2, 3.5 and 4 and decGyoichi = 3, rows 3.5 and 4 are removed and rows 1 and 2 remain.
            Dim prm(1) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", decGyoichi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL3, prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：DELETE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateDeleteSQL3() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("DELETE FROM 見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                ' The >= comparison makes the cut inclusive of the starting position and
                ' open-ended toward the last row.
                .Append("	行位置 >= @GyoIchi " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する
        '---------------------------------------------------------------------------
        Public Function Update(ByVal entity As entityMitsumoriKoji, ByVal upKosu As Boolean) As Integer

            ' Uses the same open, begin, commit, and rollback-and-rethrow pattern as Insert, and
            ' forwards upKosu so the caller decides whether 工数合計 is overwritten.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' All work goes through the transactional overload, so a change to the UPDATE
                ' affects both entry points.
                cnt = Update(tran, entity, upKosu)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する
        '---------------------------------------------------------------------------
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji, ByVal upKosu As Boolean) As Integer

            ' Slot 32 carries OldIchi, the row's current 行位置, which finds the row; GyoIchi is the
            ' position the row will have afterwards. For example, OldIchi = 3 and GyoIchi = 5
            ' moves the row at 3 to 5 in one statement.
            Dim prm(32) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@KojiCode", entity.KojiCode)
            prm(3) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
            prm(4) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)
            prm(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            prm(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            prm(7) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            prm(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            prm(9) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)
            prm(10) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)
            prm(11) = Helper.CreateHasSettedParameter("@KosuKei", entity.KosuKei)
            prm(12) = Helper.CreateHasSettedParameter("@RecordKubun", entity.RecordKubun)
            prm(13) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            prm(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", entity.MeisaiGyoSu)
            prm(15) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
            prm(16) = Helper.CreateHasSettedParameter("@Arari", entity.Arari)
            prm(17) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            prm(18) = Helper.CreateHasSettedParameter("@NetMaker", entity.NetMaker)
            prm(19) = Helper.CreateHasSettedParameter("@NetKakaku", entity.NetKakaku)
            prm(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", entity.MitsumoriKeihiCal)
            prm(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", entity.GenkaKeihiCal)
            prm(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", entity.MitsumoriKeihiCalRate)
            prm(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", entity.GenkaKeihiCalRate)
            prm(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", entity.KeihiCalKbn)
            prm(25) = Helper.CreateHasSettedParameter("@KosyuNo", entity.KosyuNo)
            prm(26) = Helper.CreateHasSettedParameter("@PatternName", entity.PatternName)
            prm(27) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            If entity.TorokuBi = Date.MinValue Then
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Date.MinValue Then
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            prm(30) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            prm(31) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            prm(32) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)

            ' The @KosuKei parameter is bound even when upKosu is False and the SQL leaves 工数合計
            ' untouched.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(upKosu), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL(ByVal upKosu As Boolean) As String

            ' 登録日, 登録ユーザ and 削除フラグ are never in the SET list, so the registration details and the
            ' flag survive an update even though their parameters are bound. 見積番号 is the key and
            ' stays fixed.
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("UPDATE 見積工事データ        " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	行位置              = @GyoIchi,                   " & vbCrLf)
                .Append("	工事コード          = @KojiCode,            " & vbCrLf)
                .Append("	工事名称            = @KojiName,          " & vbCrLf)
                .Append("	明細コード          = @MeisaiCode,          " & vbCrLf)
                .Append("	見積単価            = @MitsumoriTanka,          " & vbCrLf)
                .Append("	見積金額            = @MitsumoriKingaku,          " & vbCrLf)
                .Append("	原価単価            = @GenkaTanka,          " & vbCrLf)
                .Append("	原価金額            = @GenkaKingaku,          " & vbCrLf)
                .Append("	数量                = @Suryo,          " & vbCrLf)
                .Append("	単位                = @Tani,          " & vbCrLf)
                ' With upKosu False this line is skipped and the stored 工数合計 keeps its value.
                ' Every SET line before the last keeps its trailing comma, so the list stays valid
                ' either way.
                If upKosu = True Then
                    .Append("	工数合計            = @KosuKei,          " & vbCrLf)
                End If
                .Append("	レコード区分        = @RecordKubun,          " & vbCrLf)
                .Append("	親子区分            = @OyakoKubun,          " & vbCrLf)
                .Append("	明細行数            = @KojiGyoSu,          " & vbCrLf)
                .Append("	備考                = @Biko,          " & vbCrLf)
                .Append("	粗利                = @Arari,          " & vbCrLf)
                .Append("	粗利率              = @ArariRitsu,          " & vbCrLf)
                .Append("	NETメーカ           = @NetMaker,          " & vbCrLf)
                .Append("	NET価格             = @NetKakaku,          " & vbCrLf)
                .Append("	見積経費計算式      = @MitsumoriKeihiCal,          " & vbCrLf)
                .Append("	原価経費計算式      = @GenkaKeihiCal,          " & vbCrLf)
                .Append("	見積経費計算率      = @MitsumoriKeihiCalRate,          " & vbCrLf)
                .Append("	原価経費計算率      = @GenkaKeihiCalRate,          " & vbCrLf)
                .Append("	経費計算指定区分    = @KeihiCalKbn,          " & vbCrLf)
                .Append("	工種番号            = @KosyuNo,          " & vbCrLf)
                .Append("	パターン名称        = @PatternName,      " & vbCrLf)
                .Append("	更新日              = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ          = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号            = @MitsumoriNo                   " & vbCrLf)
                .Append("AND  " & vbCrLf)
                ' Matching on @OldIchi rather than @GyoIchi lets the row change position. If no
                ' row sits at OldIchi, nothing is updated and the count is zero.
                .Append("	行位置              = @OldIchi                   " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する(表示切り替え)
        '---------------------------------------------------------------------------
        Public Function Update2(ByVal entity As entityMitsumoriKoji) As Integer

            ' Wraps the flag-only update in its own connection and ReadCommitted transaction, with
            ' rollback and rethrow on failure.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update2(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する(表示切り替え)
        '---------------------------------------------------------------------------
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            Dim prm(3) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' KoshinBi follows the same Date.MinValue-to-DBNull rule as the full update.
            If entity.KoshinBi = Date.MinValue Then
                prm(2) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prm(2) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prm(3) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Four values are bound because the statement touches only the flag and the update
            ' stamp.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成(表示切り替え)
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL2() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("UPDATE 見積工事データ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' The WHERE clause has only 見積番号, so 削除フラグ, 更新日 and 更新ユーザ change on every row of
                ' the estimate at once. For example, DelFlg = 1 marks all of its lines, and DelFlg
                ' = 0 clears them all.
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	見積番号     = @MitsumoriNo                   " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function


        '見積明細コード更新用

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する
        '---------------------------------------------------------------------------
        Public Function Update3(ByVal entity As entityMitsumoriKoji) As Integer

            ' Runs the 明細コード-keyed update in its own connection and transaction, with the same
            ' rollback and rethrow on failure.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update3(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する
        '---------------------------------------------------------------------------
        Public Function Update3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Binds the same 33 values as Update, but CreateUpdateSQL3 finds rows by 見積番号 and
            ' 明細コード instead of by position.
            Dim prm(32) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@KojiCode", entity.KojiCode)
            prm(3) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
            prm(4) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)
            prm(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            prm(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            prm(7) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            prm(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            prm(9) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)
            prm(10) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)
            prm(11) = Helper.CreateHasSettedParameter("@KosuKei", entity.KosuKei)
            prm(12) = Helper.CreateHasSettedParameter("@RecordKubun", entity.RecordKubun)
            prm(13) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            prm(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", entity.MeisaiGyoSu)
            prm(15) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
            prm(16) = Helper.CreateHasSettedParameter("@Arari", entity.Arari)
            prm(17) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            prm(18) = Helper.CreateHasSettedParameter("@NetMaker", entity.NetMaker)
            prm(19) = Helper.CreateHasSettedParameter("@NetKakaku", entity.NetKakaku)
            prm(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", entity.MitsumoriKeihiCal)
            prm(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", entity.GenkaKeihiCal)
            prm(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", entity.MitsumoriKeihiCalRate)
            prm(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", entity.GenkaKeihiCalRate)
            prm(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", entity.KeihiCalKbn)
            prm(25) = Helper.CreateHasSettedParameter("@KosyuNo", entity.KosyuNo)
            prm(26) = Helper.CreateHasSettedParameter("@PatternName", entity.PatternName)
            prm(27) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            If entity.TorokuBi = Date.MinValue Then
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Date.MinValue Then
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            prm(30) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            prm(31) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            prm(32) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)

            ' Returns the number of rows Helper.ExecuteNonQuery reports, which can exceed one when
            ' a 明細コード repeats within the estimate.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL3() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                ' 明細コード is the key here and is not in the SET list, and neither are パターン名称, 削除フラグ
                ' or the registration fields. 工数合計 is always overwritten, unlike Update with
                ' upKosu False.
                .Append("UPDATE 見積工事データ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	行位置              = @GyoIchi,                   " & vbCrLf)
                .Append("	工事コード          = @KojiCode,            " & vbCrLf)
                .Append("	工事名称            = @KojiName,          " & vbCrLf)
                .Append("	見積単価            = @MitsumoriTanka,          " & vbCrLf)
                .Append("	見積金額            = @MitsumoriKingaku,          " & vbCrLf)
                .Append("	原価単価            = @GenkaTanka,          " & vbCrLf)
                .Append("	原価金額            = @GenkaKingaku,          " & vbCrLf)
                .Append("	数量                = @Suryo,          " & vbCrLf)
                .Append("	単位                = @Tani,          " & vbCrLf)
                .Append("	工数合計            = @KosuKei,          " & vbCrLf)
                .Append("	レコード区分        = @RecordKubun,          " & vbCrLf)
                .Append("	親子区分            = @OyakoKubun,          " & vbCrLf)
                .Append("	明細行数            = @KojiGyoSu,          " & vbCrLf)
                .Append("	備考                = @Biko,          " & vbCrLf)
                .Append("	粗利                = @Arari,          " & vbCrLf)
                .Append("	粗利率              = @ArariRitsu,          " & vbCrLf)
                .Append("	NETメーカ           = @NetMaker,          " & vbCrLf)
                .Append("	NET価格             = @NetKakaku,          " & vbCrLf)
                .Append("	見積経費計算式      = @MitsumoriKeihiCal,          " & vbCrLf)
                .Append("	原価経費計算式      = @GenkaKeihiCal,          " & vbCrLf)
                .Append("	見積経費計算率      = @MitsumoriKeihiCalRate,          " & vbCrLf)
                .Append("	原価経費計算率      = @GenkaKeihiCalRate,          " & vbCrLf)
                .Append("	経費計算指定区分    = @KeihiCalKbn,          " & vbCrLf)
                .Append("	工種番号            = @KosyuNo,          " & vbCrLf)
                .Append("	更新日              = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ          = @KoshinUser     " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' Every row in the estimate that shares the 明細コード gets the same values, including
                ' the same 行位置. If none match, the count is zero.
                .Append(" 	見積番号     = @MitsumoriNo                   " & vbCrLf)
                .Append("  AND " & vbCrLf)
                .Append(" 	明細コード   = @MeisaiCode                   " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function


        '---------------------------------------------------------------------------
        '　機能：一覧データを取得する
        '　引数：strMitsumoriNo --> 見積番号
        '  　　：strGyoichi --> 行位置
        '　戻値：Datatable --> データを設定したデータテーブル
        '---------------------------------------------------------------------------
        Public Function SelectListData2(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As DataTable

            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            'SELECT実行
            Dim prm(1) As IDataParameter
            Dim ds As DataSet

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' Applies the same optional 見積番号 and 行位置 filters as SelectListData, but returns a
            ' fixed column list that includes the split name columns.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL2(strMitsumoriNo, strGyoichi), prm)

            If IsNothing(ds) Then
                Return Nothing
            Else
                If IsNothing(ds.Tables(0)) Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        Return ds.Tables(0)
                    End If
                End If
            End If

        End Function


        '---------------------------------------------------------------------------
        '　機能：検索SQL文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateListDataSQL2(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As String

            '見積工事データ取得SQL
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("Select " & vbCrLf)
                .Append("	見積番号,               " & vbCrLf)
                .Append("	行位置,             " & vbCrLf)
                .Append("	工事コード,             " & vbCrLf)
                ' The second character of 親子区分 picks which of nine name columns gets 工事名称, and the
                ' other eight are blank; for example, 親子区分 '13' puts the name in 工事名称4. SQL
                ' Server's SUBSTRING returns an empty string for a one-character 親子区分, sending
                ' those rows to 工事名称1. A NULL 親子区分 fails every test, so all nine columns are
                ' blank.
                .Append("	CASE WHEN (SUBSTRING(親子区分,2,1) = '0' OR SUBSTRING(親子区分,2,1) = '')  THEN 工事名称 ELSE '' END AS 工事名称1,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '1' THEN 工事名称 ELSE '' END AS 工事名称2,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '2' THEN 工事名称 ELSE '' END AS 工事名称3,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '3' THEN 工事名称 ELSE '' END AS 工事名称4,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '4' THEN 工事名称 ELSE '' END AS 工事名称5,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '5' THEN 工事名称 ELSE '' END AS 工事名称6,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '6' THEN 工事名称 ELSE '' END AS 工事名称7,       " & vbCrLf)
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '7' THEN 工事名称 ELSE '' END AS 工事名称8,       " & vbCrLf)
                ' A second character outside '0' to '8' matches no case and leaves all nine
                ' columns blank. The raw 工事名称 column is not selected, so the name appears only
                ' through these nine columns.
                .Append("	CASE WHEN SUBSTRING(親子区分,2,1) = '8' THEN 工事名称 ELSE '' END AS 工事名称9,       " & vbCrLf)
                .Append("	明細コード,             " & vbCrLf)
                .Append("	見積単価,             " & vbCrLf)
                .Append("	見積金額,             " & vbCrLf)
                .Append("	原価単価,             " & vbCrLf)
                .Append("	原価金額,             " & vbCrLf)
                .Append("	数量,             " & vbCrLf)
                .Append("	単位,             " & vbCrLf)
                .Append("	工数合計,             " & vbCrLf)
                .Append("	レコード区分,             " & vbCrLf)
                .Append("	親子区分,             " & vbCrLf)
                .Append("	明細行数,             " & vbCrLf)
                .Append("	備考,             " & vbCrLf)
                .Append("	粗利,             " & vbCrLf)
                .Append("	粗利率,             " & vbCrLf)
                .Append("	NETメーカ,             " & vbCrLf)
                .Append("	NET価格,             " & vbCrLf)
                .Append("	見積経費計算式,             " & vbCrLf)
                .Append("	原価経費計算式,             " & vbCrLf)
                .Append("	見積経費計算率,             " & vbCrLf)
                .Append("	原価経費計算率,             " & vbCrLf)
                .Append("	経費計算指定区分,             " & vbCrLf)
                .Append("	工種番号,             " & vbCrLf)
                .Append("	パターン名称,             " & vbCrLf)
                .Append("	削除フラグ,       " & vbCrLf)
                .Append("	登録日,           " & vbCrLf)
                .Append("	更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ        " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積工事データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	見積番号 <> '' " & vbCrLf)

                ' As in CreateListDataSQL, each filter is added only for a non-empty argument and
                ' follows the fixed 見積番号 <> '' condition.
                If Not strMitsumoriNo = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If

                If Not strGyoichi = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	行位置 = @Gyoichi " & vbCrLf)
                End If

                .Append("Order By " & vbCrLf)
                .Append("	見積番号,行位置  " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事明細データの該当レコードを更新する(ｺｰﾋﾟｰ)
        '---------------------------------------------------------------------------
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, _
                                 ByVal strMachine As String) As Integer

            Dim prm(2) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            prm(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)

            ' Copies every row of strSMitsumoriNo into strDMitsumoriNo within the caller's
            ' transaction and returns the count from Helper.ExecuteNonQuery. An empty source
            ' inserts nothing.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL, prm)

        End Function

        '---------------------------------------------------------------------------
        '　機能：COPY文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateCopySQL() As String

            Dim sbSQL As New System.Text.StringBuilder()

            ' An INSERT without a column list fills the table's columns in their defined order.
            ' The SELECT list must therefore follow the table's physical column order, not the
            ' order CreateInsertSQL uses.
            With sbSQL
                .Append("INSERT INTO 見積工事データ " & vbCrLf)
                .Append(" SELECT              " & vbCrLf)
                ' Only 見積番号 is replaced. Every other value, including 行位置 and the user columns,
                ' comes from the source row, so the copy keeps the same line positions.
                .Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
                .Append("	行位置,             " & vbCrLf)
                .Append("	工事コード,             " & vbCrLf)
                .Append("	工事名称,             " & vbCrLf)
                .Append("	明細コード,             " & vbCrLf)
                .Append("	見積単価,             " & vbCrLf)
                .Append("	見積金額,             " & vbCrLf)
                .Append("	原価単価,             " & vbCrLf)
                .Append("	原価金額,             " & vbCrLf)
                .Append("	数量,             " & vbCrLf)
                .Append("	単位,             " & vbCrLf)
                .Append("	工数合計,             " & vbCrLf)
                .Append("	レコード区分,             " & vbCrLf)
                .Append("	親子区分,             " & vbCrLf)
                .Append("	明細行数,             " & vbCrLf)
                .Append("	備考,             " & vbCrLf)
                .Append("	粗利,             " & vbCrLf)
                .Append("	粗利率,             " & vbCrLf)
                .Append("	NETメーカ,             " & vbCrLf)
                .Append("	NET価格,             " & vbCrLf)
                .Append("	見積経費計算式,             " & vbCrLf)
                .Append("	原価経費計算式,             " & vbCrLf)
                .Append("	見積経費計算率,             " & vbCrLf)
                .Append("	原価経費計算率,             " & vbCrLf)
                .Append("	経費計算指定区分,             " & vbCrLf)
                .Append("	工種番号,             " & vbCrLf)
                .Append("	パターン名称,          " & vbCrLf)
                ' Both dates are set to the server's current time, so the copy records when it was
                ' made rather than when its source rows were.
                .Append("	GETDATE() 登録日,           " & vbCrLf)
                .Append("	GETDATE() 更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ,       " & vbCrLf)
                .Append("	削除フラグ       " & vbCrLf)
                ' The alias 見積表紙データ only names the source reference; rows are still read from
                ' 見積工事データ.
                .Append("  FROM   見積工事データ AS 見積表紙データ " & vbCrLf)
                .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を丸める
        '---------------------------------------------------------------------------
        Public Function Update4(ByVal strMitsumoriNo As String) As Integer

            ' Runs the truncation in its own connection and transaction, with rollback and rethrow
            ' on failure.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update4(tran, strMitsumoriNo)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を丸める
        '---------------------------------------------------------------------------
        Public Function Update4(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String) As Integer

            ' One slot is enough because the statement has a single placeholder.
            Dim prm(0) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL4(), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL4() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("UPDATE 見積工事データ           " & vbCrLf)
                .Append("SET     " & vbCrLf)
                ' ROUND with a nonzero third argument truncates instead of rounding, so 3.7
                ' becomes 3 and 3.2 also becomes 3. Rows whose positions share an integer part end
                ' up with the same 行位置; whole-number positions stay as they are.
                .Append("	行位置      = ROUND(行位置,0,1)   " & vbCrLf)

                .Append("WHERE                              " & vbCrLf)
                .Append("	見積番号    = @MitsumoriNo     " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を加算する
        '---------------------------------------------------------------------------
        Public Function Update5(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, _
                                ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

            ' Runs the range shift in its own connection and transaction, forwarding the estimate
            ' number, the increment and both bounds.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update5(tran, strMitsumoriNo, intAddValue, strGyoNoS, strGyoNoE)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を加算する
        '---------------------------------------------------------------------------
        Public Function Update5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal intAddValue As Integer, _
                                ByVal strGyoNoS As String, ByVal strGyoNoE As String) As Integer

            ' All four values are bound even when a bound is empty and its condition is left out.
            ' AddValue is an Integer and may be negative, moving rows toward the start.
            Dim prm(4) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("AddValue", intAddValue)
            prm(2) = Helper.CreateHasSettedParameter("GyoNoS", strGyoNoS)
            prm(3) = Helper.CreateHasSettedParameter("GyoNoE", strGyoNoE)

            ' The bounds go to the builder as well, because its text depends on which of them are
            ' non-empty.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL5(strGyoNoS, strGyoNoE), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL5(ByVal strGyoNoS As String, ByVal strGyoNoE As String) As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("UPDATE 見積工事データ           " & vbCrLf)
                .Append("SET     " & vbCrLf)
                ' For example, AddValue = 10 with GyoNoS '3' and GyoNoE '5' moves the rows at 3, 4
                ' and 5 to 13, 14 and 15. Both bounds are inclusive.
                .Append("	行位置    = 行位置 + @AddValue  " & vbCrLf)

                .Append("WHERE                              " & vbCrLf)
                .Append("	見積番号    = @MitsumoriNo     " & vbCrLf)

                ' An empty GyoNoS drops the lower bound and an empty GyoNoE drops the upper one,
                ' so two empty bounds shift every row of the estimate.
                If Not strGyoNoS = "" Then
                    .Append("AND                            " & vbCrLf)
                    .Append("	行位置  >= @GyoNoS  " & vbCrLf)
                End If

                If Not strGyoNoE = "" Then
                    .Append("AND                       " & vbCrLf)
                    .Append("	行位置  <= @GyoNoE  " & vbCrLf)
                End If

            End With

            Return sbSQL.ToString()

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を振りなおす
        '---------------------------------------------------------------------------
        Public Function Update6(ByVal strMitsumoriNo As String) As Integer

            ' Runs the renumbering in its own connection and transaction, with rollback and
            ' rethrow on failure.
            Dim cnt As Integer = 0
            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                'トランザクション開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update6(tran, strMitsumoriNo)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then   'トランザクション中にエラーが発生した場合
                    tran.Rollback()
                Else
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            Return cnt
        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データの行位置を振りなおす
        '---------------------------------------------------------------------------
        Public Function Update6(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String) As Integer

            Dim prm(1) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)

            ' The single placeholder appears twice in the SQL, inside the derived table and in the
            ' outer WHERE, and both uses take this one value.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL6(), prm)

        End Function


        '---------------------------------------------------------------------------
        '　機能：UPDATE文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateUpdateSQL6() As String

            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("UPDATE 見積工事データ   " & vbCrLf)
                ' ROW_NUMBER numbers the estimate's rows 1, 2, 3 and so on in current 行位置 order,
                ' and the join writes each number back. For example, positions 1.5, 2 and 7 become
                ' 1, 2 and 3, which closes gaps and removes fractional positions.
                .Append("SET    行位置 = 新行位置   " & vbCrLf)
                .Append("FROM   見積工事データ,   " & vbCrLf)
                .Append(" ( SELECT    " & vbCrLf)
                .Append("      ROW_NUMBER() OVER (ORDER BY 行位置 ) AS 新行位置 ,行位置   " & vbCrLf)
                .Append("      FROM 見積工事データ   " & vbCrLf)
                .Append("      WHERE  見積番号 =  @MitsumoriNo    " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                ' The join matches on 行位置. The derived table 更新用 exposes only 新行位置 and 行位置, so the
                ' unqualified 見積番号 refers to 見積工事データ and keeps other estimates' rows out.
                .Append("WHERE 見積工事データ.行位置 = 更新用.行位置 AND   " & vbCrLf)
                .Append("   見積番号 = @MitsumoriNo  " & vbCrLf)
            End With

            Return sbSQL.ToString()

        End Function


        '---------------------------------------------------------------------------
        '　機能：一覧データを取得する(工種明一括検索)
        '　引数：strMitsumoriNo --> 見積番号
        '    　：strKosyuMei --> 工種名
        '    　：strJoken --> 条件(含む、含まない、空白、完全一致)
        '　戻値：Datatable --> データを設定したデータテーブル
        '---------------------------------------------------------------------------
        Public Function SelectListData3(ByVal strMitsumoriNo As String, ByVal strKosyuMei As String, ByVal strJoken As String) As DataTable

            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            'SELECT実行
            Dim prm(1) As IDataParameter
            Dim ds As DataSet

            ' For 含む and 含まない the name is wrapped in % so LIKE matches it anywhere; for example,
            ' 'abc' is bound as '%abc%'. For 完全一致, 空白 or any other condition it is bound
            ' unchanged.
            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            Select Case strJoken
                Case "含む", "含まない"
                    prm(1) = Helper.CreateHasSettedParameter("@KosyuMei", "%" & strKosyuMei & "%")
                Case Else
                    prm(1) = Helper.CreateHasSettedParameter("@KosyuMei", strKosyuMei)
            End Select

            ' The builder gets the raw name and condition; the wrapped value exists only in the
            ' bound parameter.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL3(strMitsumoriNo, strKosyuMei, strJoken), prm)

            If IsNothing(ds) Then
                Return Nothing
            Else
                If IsNothing(ds.Tables(0)) Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        Return ds.Tables(0)
                    End If
                End If
            End If

        End Function


        '---------------------------------------------------------------------------
        '　機能：検索SQL文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateListDataSQL3(ByVal strMitsumoriNo As String, ByVal strKosyuMei As String, ByVal strJoken As String) As String

            '見積工事データ取得SQL
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("SELECT " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Unlike the other list queries, 見積番号 is always required here, so an empty
                ' estimate number matches only rows whose number is empty.
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                '2016/11/18 不具合対応 一括検索の「工事名説」に「空文」を指定した場合に"　"状態の工事名称が検索対象とならない不具合を対応 Start
                If (strKosyuMei <> "" Or strJoken = "空白") Then
                    '2016/11/18 不具合対応 End

                    Select Case strJoken
                        ' A filter is added only when a name is given or the condition is 空白,
                        ' which needs no name. An unrecognised strJoken adds nothing and returns
                        ' the whole estimate.
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	工事名称 LIKE @KosyuMei  " & vbCrLf)
                        Case "含まない"
                            '2015/12/05 伝１１１７２　一括検索:工事名称データなにも入っていないと検索できないため
                            .Append(" AND " & vbCrLf)
                            ' NOT LIKE on a NULL name yields unknown rather than true. The
                            ' explicit Is Null branch is what counts unnamed rows as not
                            ' containing the text.
                            .Append(" ((工事名称 NOT LIKE @KosyuMei)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (工事名称 Is Null))   " & vbCrLf)
                        Case "空白"
                            .Append(" AND " & vbCrLf)
                            ' SQL Server ignores trailing spaces in = comparisons, so = ' ' also
                            ' matches an empty string or a run of half-width spaces. NULL names
                            ' are added separately.
                            .Append("	(工事名称 = ' ' OR 工事名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            ' Exact match still follows the column's collation, so case and width
                            ' sensitivity depend on how the database defines 工事名称.
                            .Append("	工事名称 = @KosyuMei  " & vbCrLf)

                    End Select
                End If
                ' Sorting by 行位置 alone is enough, because every returned row shares one 見積番号.
                .Append("Order By " & vbCrLf)
                .Append("	行位置  " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function

        '20130222 直下・多層対応
        '---------------------------------------------------------------------------
        '　機能：一覧データを取得する(直下・多層用：明細データを含まない工事データのみ)
        '　引数：strMitsumoriNo --> 見積番号
        '　戻値：Datatable --> データを設定したデータテーブル
        '---------------------------------------------------------------------------
        Public Function SelectListData4(ByVal strMitsumoriNo As String) As DataTable

            '接続文字列取得
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            'SELECT実行
            Dim prm(1) As IDataParameter
            Dim ds As DataSet

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            ' The builder takes no arguments; the estimate number reaches the SQL only through the
            ' bound parameter.
            ds = Helper.ExecuteDataset(conn, CommandType.Text, CreateListDataSQL4(), prm)

            If IsNothing(ds) Then
                Return Nothing
            Else
                If IsNothing(ds.Tables(0)) Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count = 0 Then
                        Return Nothing
                    Else
                        Return ds.Tables(0)
                    End If
                End If
            End If

        End Function


        '---------------------------------------------------------------------------
        '　機能：検索SQL文字列の生成
        '---------------------------------------------------------------------------
        Private Function CreateListDataSQL4() As String

            '見積工事データ取得SQL
            Dim sbSQL As New System.Text.StringBuilder()

            With sbSQL
                .Append("SELECT " & vbCrLf)
                .Append("   *               " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	  見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	  見積番号 = @MitsumoriNo " & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' 明細行数 > 0 keeps only rows that report detail lines. Rows where it is NULL drop
                ' out too, because the comparison is unknown.
                .Append("	  明細行数 > 0  " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	  行位置  " & vbCrLf)

            End With

            Return sbSQL.ToString()

        End Function
        '20130222 直下・多層対応

        '---------------------------------------------------------------------------
        '　機能：見積工事データを更新する
        '---------------------------------------------------------------------------
        Public Function Update7(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Uses the same binding as Update but always passes True to CreateUpdateSQL, so 工数合計
            ' is overwritten. It runs only inside a caller-supplied transaction.
            Dim prm(32) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@KojiCode", entity.KojiCode)
            prm(3) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
            prm(4) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)
            prm(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            prm(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            prm(7) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            prm(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            prm(9) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)
            prm(10) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)
            prm(11) = Helper.CreateHasSettedParameter("@KosuKei", entity.KosuKei)
            prm(12) = Helper.CreateHasSettedParameter("@RecordKubun", entity.RecordKubun)
            prm(13) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            prm(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", entity.MeisaiGyoSu)
            prm(15) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
            prm(16) = Helper.CreateHasSettedParameter("@Arari", entity.Arari)
            prm(17) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            prm(18) = Helper.CreateHasSettedParameter("@NetMaker", entity.NetMaker)
            prm(19) = Helper.CreateHasSettedParameter("@NetKakaku", entity.NetKakaku)
            prm(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", entity.MitsumoriKeihiCal)
            prm(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", entity.GenkaKeihiCal)
            prm(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", entity.MitsumoriKeihiCalRate)
            prm(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", entity.GenkaKeihiCalRate)
            prm(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", entity.KeihiCalKbn)
            prm(25) = Helper.CreateHasSettedParameter("@KosyuNo", entity.KosyuNo)
            prm(26) = Helper.CreateHasSettedParameter("@PatternName", entity.PatternName)
            prm(27) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            If entity.TorokuBi = Date.MinValue Then
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Date.MinValue Then
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            prm(30) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            prm(31) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            prm(32) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)

            ' Like Update, the row is found by @OldIchi, so OldIchi must hold the row's current
            ' position before the call.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(True), prm)

        End Function

        '---------------------------------------------------------------------------
        '　機能：見積工事データにレコードを挿入する
        '---------------------------------------------------------------------------
        Public Function Insert7(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Uses the same binding and SQL as the transactional Insert, including the
            ' Date.MinValue-to-DBNull rule for both dates.
            Dim prm(31) As IDataParameter

            prm(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            prm(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            prm(2) = Helper.CreateHasSettedParameter("@KojiCode", entity.KojiCode)
            prm(3) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
            prm(4) = Helper.CreateHasSettedParameter("@MeisaiCode", entity.MeisaiCode)
            prm(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            prm(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            prm(7) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            prm(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            prm(9) = Helper.CreateHasSettedParameter("@Suryo", entity.Suryo)
            prm(10) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)
            prm(11) = Helper.CreateHasSettedParameter("@KosuKei", entity.KosuKei)
            prm(12) = Helper.CreateHasSettedParameter("@RecordKubun", entity.RecordKubun)
            prm(13) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            prm(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", entity.MeisaiGyoSu)
            prm(15) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
            prm(16) = Helper.CreateHasSettedParameter("@Arari", entity.Arari)
            prm(17) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            prm(18) = Helper.CreateHasSettedParameter("@NetMaker", entity.NetMaker)
            prm(19) = Helper.CreateHasSettedParameter("@NetKakaku", entity.NetKakaku)
            prm(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", entity.MitsumoriKeihiCal)
            prm(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", entity.GenkaKeihiCal)
            prm(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", entity.MitsumoriKeihiCalRate)
            prm(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", entity.GenkaKeihiCalRate)
            prm(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", entity.KeihiCalKbn)
            prm(25) = Helper.CreateHasSettedParameter("@KosyuNo", entity.KosyuNo)
            prm(26) = Helper.CreateHasSettedParameter("@PatternName", entity.PatternName)
            prm(27) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            If entity.TorokuBi = Date.MinValue Then
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                prm(28) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Date.MinValue Then
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                prm(29) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            prm(30) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            prm(31) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

            ' The count from Helper.ExecuteNonQuery is returned through the function name, and
            ' nothing is committed here.
            Insert7 = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, prm)

        End Function


    End Class


End Namespace
