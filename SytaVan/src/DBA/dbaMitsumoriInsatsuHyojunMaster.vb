' Reads and writes the 見積書印刷標準マスタ table, which holds one row of print settings per 端末番号, using the
' data-access helpers inherited from DataAccessBase. Reads run the statement from
' CreateListDataSQL without a transaction: SelectListData hands back the raw DataTable, while
' SelectUserData turns the first matching row into an entityMitsumoriInsatsuHyojunMaster through
' ConvertDataSetToEntity. Insert and Update each have an entity-only form that opens its own
' connection and ReadCommitted transaction, then delegates to the form that takes a caller's
' IDbTransaction. Delete requires that caller transaction too. Every column appears in four places
' that must stay in step: the entity mapping, the 61-entry parameter arrays, and the INSERT and
' UPDATE texts. The integer 99999999 marks a NULL 自社コード on both the read and the write paths.
Option Explicit On
Option Strict On
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports System.Text
Imports EvmeFen
Imports EvmeFen.Converter
Imports SytaVan.Entity


Namespace DBA
    ''' <summary>
    ''' <para>見積書印刷標準マスタ</para> 
    ''' <para>作成日：2012/08/30</para> 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class dbaMitsumoriInsatsuHyojunMaster

        Inherits MelleRa.DBA.DataAccessBase


        ''' <summary>
        ''' 一覧データ取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strTanmatsuNo As String) As DataTable

            ' Returns the table of rows, or Nothing when no DataSet comes back or it has zero
            ' rows, so callers must test for Nothing rather than for an empty table. An empty or
            ' Nothing strTanmatsuNo lists every row; any other value narrows the result to that
            ' terminal. Both cases are ordered by 端末番号.
            Dim ds As DataSet

            '接続オブジェクトを生成
            '(非トランザクション)

            '引数格納
            Dim prms As IDataParameter() = New IDataParameter(0) {}
            ' The parameter is supplied even when CreateListDataSQL leaves out the WHERE clause;
            ' the statement then simply does not reference @TanmatsuNo. The value reaches the
            ' database only through this parameter, never through the SQL text.
            prms(0) = CreateHasSettedParameter("@TanmatsuNo", strTanmatsuNo)

            '実行
            ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                CommandType.Text, CreateListDataSQL(strTanmatsuNo), prms)

            'DataSet正常判定（１グリッドのみ）
            If IsNothing(ds) = False Then
                ' Only the first table is inspected, because the statement issues a single SELECT.
                If IsNothing(ds.Tables(0)) = False Then
                    ' A zero-row table is treated the same as no result at all.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            ' Reached both for a missing DataSet and for a query with no rows; the caller cannot
            ' tell the two apart.
            Return Nothing

        End Function

        Private Function CreateListDataSQL(ByVal strTanmatsuNo As String) As String
            Dim s As New StringBuilder

            With s

                ' Each fragment ends in vbCrLf so keywords and identifiers stay separated when the
                ' pieces are joined.
                .Append("Select " & vbCrLf)
                ' Select * ties the result columns to the table itself; ConvertDataSetToEntity
                ' reads columns by name, so every column it names must exist in the table.
                .Append(vbTab & "*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "見積書印刷標準マスタ " & vbCrLf)
                ' VB compares Nothing as equal to "", so both an empty and a Nothing argument skip
                ' the filter.
                If strTanmatsuNo <> "" Then
                    .Append("Where " & vbCrLf)
                    .Append(vbTab & "端末番号 = @TanmatsuNo " & vbCrLf)
                End If
                ' The ordering also fixes which row SelectUserData converts when several rows
                ' share a 端末番号, since it uses only the first.
                .Append("Order By " & vbCrLf)
                .Append(vbTab & "端末番号  " & vbCrLf)

            End With

            Return s.ToString

        End Function

        ''' <summary>
        ''' キーに一致するデータを取得する
        ''' </summary>
        ''' <param name="strTanmatsuNo"></param>
        ''' <returns>見積書印刷標準マスタクラス</returns>
        ''' <remarks></remarks>
        Public Function SelectUserData( _
                        ByVal strTanmatsuNo As String) _
                        As entityMitsumoriInsatsuHyojunMaster

            ' Looks up the settings row for one terminal and returns it as an entity rather than
            ' as a table; a missing DataSet or a key with no matching row also yields Nothing.
            Dim ds As DataSet

            '接続オブジェクトを生成
            '(非トランザクション)

            '引数格納
            Dim prm As IDataParameter = CreateHasSettedParameter("@TanmatsuNo", strTanmatsuNo)
            ' Uses the list SQL, which drops the filter for an empty or Nothing strTanmatsuNo, so
            ' that case returns Nothing here without querying.
            If strTanmatsuNo = "" Then
                Return Nothing
            End If
            ' Uses the same connection arguments as the other methods of this class; no
            ' transaction is opened for this read.
            Dim cnt As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim cct As CommandType = CommandType.Text
            ' Reusing the list SQL means the key filter is its WHERE clause on 端末番号, which is
            ' always present here because the key is non-empty by this point.
            Dim sql As String = CreateListDataSQL(strTanmatsuNo)

            ' The parameter created before the empty-key check is wrapped in a one-element array,
            ' the form ExecuteDataset takes in this class.
            Dim prms As IDataParameter() = New IDataParameter(0) {}
            prms(0) = prm

            '実行
            ds = ExecuteDataset(cnt, cct, sql, prms)

            'DataSet正常判定
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' Only row 0 is converted; if duplicate 端末番号 rows exist, the remaining
                        ' ones are ignored.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            ' An empty key and a key with no row both come back as Nothing.
            Return Nothing

        End Function

        ''' <summary>
        '''   DataTableに格納された１レコードを
        '''   EntitiyのCLASSに入れて返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(dt As DataTable) As entityMitsumoriInsatsuHyojunMaster
            ' Copies row 0 of the table into a new entity, reading each column by name, so the
            ' caller must pass a table with at least one row. Each value goes through
            ' ConvNullToString with a default text, and for numeric and flag fields CType then
            ' turns that text into Integer or Boolean. CType from String to Boolean accepts
            ' numeric text such as "0" (False) or "1" (True) as well as "True" and "False"; text
            ' of any other form makes it throw InvalidCastException.
            Dim e As New entityMitsumoriInsatsuHyojunMaster

            Dim dr As DataRow
            With e
                ' dt.Rows(0) throws on an empty table; both callers check Rows.Count before
                ' calling.
                dr = dt.Rows(0)
                ' Column names must match the table exactly, or the DataRow indexer throws
                ' ArgumentException.
                .TanmatsuNo = ConvNullToString(dr("端末番号"), "")
                ' 印刷フラグ is kept as text, unlike the other flag columns, which are converted to
                ' Boolean.
                .InsatsuFlg = ConvNullToString(dr("印刷フラグ"), "")
                ' 部数 falls back to "0", which CType turns into the Integer 0.
                .Busu = CType(ConvNullToString(dr("部数"), "0"), Integer)
                ' 日付設定 and the other text columns fall back to an empty string.
                .HizukeSettei = ConvNullToString(dr("日付設定"), "")
                .TeisyutsusakiKeisyo = ConvNullToString(dr("提出先敬称"), "")
                .JisyameiInji = CType(ConvNullToString(dr("自社名印字"), "0"), Boolean)
                ' The fallback "99999999" becomes the Integer 99999999, which Insert and Update
                ' send back as DBNull. So when this default is used, saving the entity unchanged
                ' writes NULL to 自社コード, not the number.
                .JisyaCode = CType(ConvNullToString(dr("自社コード"), "99999999"), Integer)
                .SyohizeiFuka = CType(ConvNullToString(dr("消費税付加"), "0"), Boolean)
                ' Each page-numbering option is its own flag, and each falls back to False through
                ' "0".
                .PageNo = CType(ConvNullToString(dr("ページ番号"), "0"), Boolean)
                .PageNoHyoshiRenban = CType(ConvNullToString(dr("ページ番号表紙連番"), "0"), Boolean)
                .PageNoUchiwakeRenban = CType(ConvNullToString(dr("ページ番号内訳書連番"), "0"), Boolean)
                .PageNoKosyuMai = CType(ConvNullToString(dr("ページ番号工種毎"), "0"), Boolean)
                .SuryoInji = CType(ConvNullToString(dr("数量印字"), "0"), Boolean)
                .KingakuInji = CType(ConvNullToString(dr("金額印字"), "0"), Boolean)
                .UchiwakeGokeigyoInji = CType(ConvNullToString(dr("内訳合計行印字"), "0"), Boolean)
                .UchiwakeGokeigyoMeisyo = ConvNullToString(dr("内訳合計行名称"), "")
                .UchiwakeGokeigyoInjiIchi = ConvNullToString(dr("内訳合計行印字位置"), "")
                .UchiwakeKaisoKakko = CType(ConvNullToString(dr("内訳階層括弧付け"), "0"), Boolean)
                ' Each of the four 子孫レベル groups holds a start and an end as text plus a
                ' page-change flag; only the level digit in the column and property names differs.
                .ShisonLevel1Start = ConvNullToString(dr("子孫レベル1開始"), "")
                .ShisonLevel1End = ConvNullToString(dr("子孫レベル1終了"), "")
                .ShisonLevel1PageChange = CType(ConvNullToString(dr("子孫レベル1ページ切り替え"), "0"), Boolean)
                .ShisonLevel2Start = ConvNullToString(dr("子孫レベル2開始"), "")
                .ShisonLevel2End = ConvNullToString(dr("子孫レベル2終了"), "")
                .ShisonLevel2PageChange = CType(ConvNullToString(dr("子孫レベル2ページ切り替え"), "0"), Boolean)
                .ShisonLevel3Start = ConvNullToString(dr("子孫レベル3開始"), "")
                .ShisonLevel3End = ConvNullToString(dr("子孫レベル3終了"), "")
                .ShisonLevel3PageChange = CType(ConvNullToString(dr("子孫レベル3ページ切り替え"), "0"), Boolean)
                .ShisonLevel4Start = ConvNullToString(dr("子孫レベル4開始"), "")
                .ShisonLevel4End = ConvNullToString(dr("子孫レベル4終了"), "")
                .ShisonLevel4PageChange = CType(ConvNullToString(dr("子孫レベル4ページ切り替え"), "0"), Boolean)
                .MeisaisyoGokeigyoInji = CType(ConvNullToString(dr("明細書合計行印字"), "0"), Boolean)
                .MeisaisyoGokeigyoMeisyo = ConvNullToString(dr("明細書合計行名称"), "")
                .MeisaisyoGokeigyoInjiIchi = ConvNullToString(dr("明細書合計行印字位置"), "")
                ' The MeisaisyoGokeigyoNo, Kei, Space and SuryoNashi properties hold the 明細書行番号
                ' columns; only this mapping and the parameter names in Insert and Update link the
                ' two.
                .MeisaisyoGokeigyoNo = CType(ConvNullToString(dr("明細書行番号"), "0"), Boolean)
                .MeisaisyoGokeigyoKei = CType(ConvNullToString(dr("明細書行番号計行"), "0"), Boolean)
                .MeisaisyoGokeigyoSpace = CType(ConvNullToString(dr("明細書行番号空白行"), "0"), Boolean)
                .MeisaisyoGokeigyoSuryoNashi = CType(ConvNullToString(dr("明細書行番号数量無し行"), "0"), Boolean)
                .MeisaisyoSuryoKuuhaku = CType(ConvNullToString(dr("明細書数量空白"), "0"), Boolean)
                .MeisaisyoTankaKuuhaku = CType(ConvNullToString(dr("明細書単価空白"), "0"), Boolean)
                .MeisaisyoKingakuKuuhaku = CType(ConvNullToString(dr("明細書金額空白"), "0"), Boolean)
                .MeisaisyoDouitsuSyohinMatome = CType(ConvNullToString(dr("明細書同一商品名まとめ"), "0"), Boolean)
                .MeisaisyoDouitsuKikakuMatome = CType(ConvNullToString(dr("明細書同一規格名まとめ"), "0"), Boolean)
                .MeisaisyoDouitsuBunruiMatome = CType(ConvNullToString(dr("明細書同一分類名まとめ"), "0"), Boolean)
                .MeisaisyoDouitsuSyohinmei = CType(ConvNullToString(dr("明細書同一商品名"), "0"), Boolean)
                .MeisaisyoDouitsuSyohinOkikae = CType(ConvNullToString(dr("明細書同一商品名置き換え"), "0"), Boolean)
                .MeisaisyoDouitsuSyohinSpace = CType(ConvNullToString(dr("明細書同一商品名空白"), "0"), Boolean)
                ' 印刷名称 is free text with an empty-string fallback.
                .InsatsuMeisyo = ConvNullToString(dr("印刷名称"), "")
                .KoukiYusen = CType(ConvNullToString(dr("工期を優先"), "0"), Boolean)
                .MeisaisyoKatabanInsatsu = CType(ConvNullToString(dr("明細書型番印刷"), "0"), Boolean)
                .MeisaisyoTeikaInsatsu = CType(ConvNullToString(dr("明細書定価印刷"), "0"), Boolean)
                .UchiwakeSuryo1TankaInji = CType(ConvNullToString(dr("内訳数量1単価印字"), "0"), Boolean)
                .MeisaiSuryo1TankaInji = CType(ConvNullToString(dr("明細数量1単価印字"), "0"), Boolean)
                .MeisaisyoKoKingakuInjiNashi = CType(ConvNullToString(dr("明細書子金額印字なし"), "0"), Boolean)
                .MeisaisyoKoKakko = CType(ConvNullToString(dr("明細書子括弧付け"), "0"), Boolean)
                ' The opening and closing bracket characters are stored as text, not as flags.
                .MeisaisyoKoKaishiKakkoInji = ConvNullToString(dr("明細書子開始括弧文字"), "")
                .MeisaisyoKoSyuryoKakkoInji = ConvNullToString(dr("明細書子終了括弧文字"), "")
                .TaniKuhakujiSuryo1Injinashi = CType(ConvNullToString(dr("単位空白時数量1印字なし"), "0"), Boolean)
                ' CType(0, String) gives "0", so this default behaves like the literal "0" on the
                ' other flag lines.
                .UchiwakeTaniKuhakujiSuryo1Injinashi = CType(ConvNullToString(dr("内訳書単位空白時数量1印字なし"), CType(0, String)), Boolean)
                .UchiwakeGyoNoInji = CType(ConvNullToString(dr("内訳書行番号印字"), "0"), Boolean)
                .UchiwakeNetKingakuInji = CType(ConvNullToString(dr("内訳書NET金額印字"), "0"), Boolean)
                ' A column added to the table needs a line here, an entry in both parameter
                ' arrays, and an entry in both SQL builders.
                .PageBreakLogo = CType(ConvNullToString(dr("改ページロゴ"), "0"), Boolean)

            End With

            Return e
        End Function

        ''' <summary>
        ''' 挿入処理
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(entity As entityMitsumoriInsatsuHyojunMaster) As Integer

            ' Runs the transactional Insert overload inside a transaction of its own and returns
            ' that overload's ExecuteNonQuery result. The connection is opened here, the
            ' transaction is committed only after the insert succeeds, and both objects are
            ' disposed in every outcome.
            Dim ret As Integer = 0   '戻り値

            'トランザクション開始
            Dim con As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            ' Starts as Nothing so the Catch and Finally blocks can tell whether BeginTransaction
            ' was reached; if con.Open throws, there is nothing to roll back.
            Dim trn As IDbTransaction = Nothing

            ' GetConnection is called before the Try, so an exception from it propagates without
            ' reaching the Finally block.
            Try
                ' トランザクション開始
                con.Open()
                ' ReadCommitted is set explicitly here rather than taken from the connection's
                ' default.
                trn = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' This call resolves to the overload taking an IDbTransaction, so the statement
                ' runs inside trn.
                ret = Insert(trn, entity)

                'コミット 
                trn.Commit()   'ここでコミットします

            Catch ex As Exception

                'ロールバック
                If IsNothing(trn) = False Then
                    ' Undoes the insert when any step after BeginTransaction throws; the bare
                    ' Throw below then rethrows the original exception with its stack trace.
                    trn.Rollback()
                End If
                '上位にエラーを通知
                Throw

            Finally
                ' Disposal runs on success and failure alike; the transaction is released before
                ' the connection it belongs to.
                If IsNothing(trn) = False Then
                    trn.Dispose()
                End If

                If IsNothing(con) = False Then
                    con.Dispose()
                End If

            End Try

            ' Reached only after a successful Commit; on failure the exception has already
            ' propagated.
            Return ret

        End Function

        ''' <summary>
        ''' 挿入処理
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Insert(tran As IDbTransaction, _
                                entity As entityMitsumoriInsatsuHyojunMaster) As Integer


            ' Binds all 61 entity values (indices 0 to 60, as the upper bound 60 gives) and
            ' executes the INSERT inside the caller's transaction, which the caller must commit or
            ' roll back. No existence check is made, so a second row for the same 端末番号 is left to
            ' the table's own constraints.
            Dim prms As IDataParameter() = New IDataParameter(60) {}

            ' Parameters are matched to the SQL by name, so array position need not follow column
            ' order; @HizukeSettei sits at index 59 although 日付設定 is the fourth column.
            With entity

                ' 端末番号 is written from the entity; it is also the key that Update and Delete
                ' filter on.
                prms(00) = CreateHasSettedParameter("@TanmatsuNo", .TanmatsuNo)
                prms(01) = CreateHasSettedParameter("@InsatsuFlg", .InsatsuFlg)
                ' Busu is passed as an Integer, so the 0 fallback from ConvertDataSetToEntity is
                ' written back as 0, not as NULL.
                prms(02) = CreateHasSettedParameter("@Busu", .Busu)
                prms(03) = CreateHasSettedParameter("@TeisyutsusakiKeisyo", .TeisyutsusakiKeisyo)
                prms(04) = CreateHasSettedParameter("@JisyameiInji", .JisyameiInji)
                ' 99999999 marks a missing 自社コード: a JisyaCode of 99999999 is written as DBNull,
                ' while any other value, such as 1001, is written as it is.
                If .JisyaCode = 99999999 Then
                    prms(05) = CreateHasSettedParameter("@JisyaCode", DBNull.Value)
                Else
                    prms(05) = CreateHasSettedParameter("@JisyaCode", .JisyaCode)
                End If
                prms(06) = CreateHasSettedParameter("@SyohizeiFuka", .SyohizeiFuka)
                prms(07) = CreateHasSettedParameter("@PageNo", .PageNo)
                prms(08) = CreateHasSettedParameter("@PageNoHyoshiRenban", .PageNoHyoshiRenban)
                prms(09) = CreateHasSettedParameter("@PageNoUchiwakeRenban", .PageNoUchiwakeRenban)
                prms(10) = CreateHasSettedParameter("@PageNoKosyuMai", .PageNoKosyuMai)
                prms(11) = CreateHasSettedParameter("@SuryoInji", .SuryoInji)
                prms(12) = CreateHasSettedParameter("@KingakuInji", .KingakuInji)
                prms(13) = CreateHasSettedParameter("@UchiwakeGokeigyoInji", .UchiwakeGokeigyoInji)
                prms(14) = CreateHasSettedParameter("@UchiwakeGokeigyoMeisyo", .UchiwakeGokeigyoMeisyo)
                prms(15) = CreateHasSettedParameter("@UchiwakeGokeigyoInjiIchi", .UchiwakeGokeigyoInjiIchi)
                prms(16) = CreateHasSettedParameter("@UchiwakeKaisoKakko", .UchiwakeKaisoKakko)
                prms(17) = CreateHasSettedParameter("@ShisonLevel1Start", .ShisonLevel1Start)
                prms(18) = CreateHasSettedParameter("@ShisonLevel1End", .ShisonLevel1End)
                prms(19) = CreateHasSettedParameter("@ShisonLevel1PageChange", .ShisonLevel1PageChange)
                prms(20) = CreateHasSettedParameter("@ShisonLevel2Start", .ShisonLevel2Start)
                prms(21) = CreateHasSettedParameter("@ShisonLevel2End", .ShisonLevel2End)
                prms(22) = CreateHasSettedParameter("@ShisonLevel2PageChange", .ShisonLevel2PageChange)
                prms(23) = CreateHasSettedParameter("@ShisonLevel3Start", .ShisonLevel3Start)
                prms(24) = CreateHasSettedParameter("@ShisonLevel3End", .ShisonLevel3End)
                prms(25) = CreateHasSettedParameter("@ShisonLevel3PageChange", .ShisonLevel3PageChange)
                prms(26) = CreateHasSettedParameter("@ShisonLevel4Start", .ShisonLevel4Start)
                prms(27) = CreateHasSettedParameter("@ShisonLevel4End", .ShisonLevel4End)
                prms(28) = CreateHasSettedParameter("@ShisonLevel4PageChange", .ShisonLevel4PageChange)
                prms(29) = CreateHasSettedParameter("@MeisaisyoGokeigyoInji", .MeisaisyoGokeigyoInji)
                prms(30) = CreateHasSettedParameter("@MeisaisyoGokeigyoMeisyo", .MeisaisyoGokeigyoMeisyo)
                prms(31) = CreateHasSettedParameter("@MeisaisyoGokeigyoInjiIchi", .MeisaisyoGokeigyoInjiIchi)
                prms(32) = CreateHasSettedParameter("@MeisaisyoGokeigyoNo", .MeisaisyoGokeigyoNo)
                prms(33) = CreateHasSettedParameter("@MeisaisyoGokeigyoKei", .MeisaisyoGokeigyoKei)
                prms(34) = CreateHasSettedParameter("@MeisaisyoGokeigyoSpace", .MeisaisyoGokeigyoSpace)
                prms(35) = CreateHasSettedParameter("@MeisaisyoGokeigyoSuryoNashi", .MeisaisyoGokeigyoSuryoNashi)
                prms(36) = CreateHasSettedParameter("@MeisaisyoSuryoKuuhaku", .MeisaisyoSuryoKuuhaku)
                prms(37) = CreateHasSettedParameter("@MeisaisyoTankaKuuhaku", .MeisaisyoTankaKuuhaku)
                prms(38) = CreateHasSettedParameter("@MeisaisyoKingakuKuuhaku", .MeisaisyoKingakuKuuhaku)
                prms(39) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinMatome", .MeisaisyoDouitsuSyohinMatome)
                prms(40) = CreateHasSettedParameter("@MeisaisyoDouitsuKikakuMatome", .MeisaisyoDouitsuKikakuMatome)
                prms(41) = CreateHasSettedParameter("@MeisaisyoDouitsuBunruiMatome", .MeisaisyoDouitsuBunruiMatome)
                prms(42) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinmei", .MeisaisyoDouitsuSyohinmei)
                prms(43) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinOkikae", .MeisaisyoDouitsuSyohinOkikae)
                prms(44) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinSpace", .MeisaisyoDouitsuSyohinSpace)
                prms(45) = CreateHasSettedParameter("@InsatsuMeisyo", .InsatsuMeisyo)
                prms(46) = CreateHasSettedParameter("@KoukiYusen", .KoukiYusen)
                prms(47) = CreateHasSettedParameter("@MeisaisyoKatabanInsatsu", .MeisaisyoKatabanInsatsu)
                prms(48) = CreateHasSettedParameter("@MeisaisyoTeikaInsatsu", .MeisaisyoTeikaInsatsu)
                prms(49) = CreateHasSettedParameter("@UchiwakeSuryo1TankaInji", .UchiwakeSuryo1TankaInji)
                prms(50) = CreateHasSettedParameter("@MeisaiSuryo1TankaInji", .MeisaiSuryo1TankaInji)
                prms(51) = CreateHasSettedParameter("@MeisaisyoKoKingakuInjiNashi", .MeisaisyoKoKingakuInjiNashi)
                prms(52) = CreateHasSettedParameter("@MeisaisyoKoKakko", .MeisaisyoKoKakko)
                prms(53) = CreateHasSettedParameter("@MeisaisyoKoKaishiKakkoInji", .MeisaisyoKoKaishiKakkoInji)
                prms(54) = CreateHasSettedParameter("@MeisaisyoKoSyuryoKakkoInji", .MeisaisyoKoSyuryoKakkoInji)
                prms(55) = CreateHasSettedParameter("@TaniKuhakujiSuryo1Injinashi", .TaniKuhakujiSuryo1Injinashi)
                prms(56) = CreateHasSettedParameter("@UchiwakeTaniKuhakujiSuryo1Injinashi", .UchiwakeTaniKuhakujiSuryo1Injinashi)
                prms(57) = CreateHasSettedParameter("@UchiwakeGyoNoInji", .UchiwakeGyoNoInji)
                prms(58) = CreateHasSettedParameter("@UchiwakeNetKingakuInji", .UchiwakeNetKingakuInji)
                prms(59) = CreateHasSettedParameter("@HizukeSettei", .HizukeSettei)
                ' Index 60 is the last slot; adding a column means raising the array bound here
                ' and in Update.
                prms(60) = CreateHasSettedParameter("@PageBreakLogo", .PageBreakLogo)

            End With

            ' The result of ExecuteNonQuery for the single INSERT statement is returned unchanged.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), prms)

        End Function

        ''' <summary>
        ''' Lists the 61 columns and the matching @ names in the same order. The two lists pair by
        ''' position, while the values reach the @ names by parameter name, so a new column needs an
        ''' entry in both lists and a parameter of exactly that name.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim s As New StringBuilder

            With s
                .Append("INSERT INTO 見積書印刷標準マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("  端末番号,             " & vbCrLf)
                .Append("  印刷フラグ,             " & vbCrLf)
                .Append("  部数,             " & vbCrLf)
                .Append("  日付設定,             " & vbCrLf)
                .Append("  提出先敬称,             " & vbCrLf)
                .Append("  自社名印字,             " & vbCrLf)
                .Append("  自社コード,             " & vbCrLf)
                .Append("  消費税付加,             " & vbCrLf)
                .Append("  ページ番号,             " & vbCrLf)
                .Append("  ページ番号表紙連番,             " & vbCrLf)
                .Append("  ページ番号内訳書連番,             " & vbCrLf)
                .Append("  ページ番号工種毎,             " & vbCrLf)
                .Append("  数量印字,             " & vbCrLf)
                .Append("  金額印字,             " & vbCrLf)
                .Append("  内訳合計行印字,             " & vbCrLf)
                .Append("  内訳合計行名称,             " & vbCrLf)
                .Append("  内訳合計行印字位置,             " & vbCrLf)
                .Append("  内訳階層括弧付け,             " & vbCrLf)
                .Append("  子孫レベル1開始,             " & vbCrLf)
                .Append("  子孫レベル1終了,             " & vbCrLf)
                .Append("  子孫レベル1ページ切り替え,             " & vbCrLf)
                .Append("  子孫レベル2開始,             " & vbCrLf)
                .Append("  子孫レベル2終了,             " & vbCrLf)
                .Append("  子孫レベル2ページ切り替え,             " & vbCrLf)
                .Append("  子孫レベル3開始,             " & vbCrLf)
                .Append("  子孫レベル3終了,             " & vbCrLf)
                .Append("  子孫レベル3ページ切り替え,             " & vbCrLf)
                .Append("  子孫レベル4開始,             " & vbCrLf)
                .Append("  子孫レベル4終了,             " & vbCrLf)
                .Append("  子孫レベル4ページ切り替え,             " & vbCrLf)
                .Append("  明細書合計行印字,             " & vbCrLf)
                .Append("  明細書合計行名称,             " & vbCrLf)
                .Append("  明細書合計行印字位置,             " & vbCrLf)
                .Append("  明細書行番号,             " & vbCrLf)
                .Append("  明細書行番号計行,             " & vbCrLf)
                .Append("  明細書行番号空白行,             " & vbCrLf)
                .Append("  明細書行番号数量無し行,             " & vbCrLf)
                .Append("  明細書数量空白,             " & vbCrLf)
                .Append("  明細書単価空白,             " & vbCrLf)
                .Append("  明細書金額空白,             " & vbCrLf)
                .Append("  明細書同一商品名まとめ,             " & vbCrLf)
                .Append("  明細書同一規格名まとめ,             " & vbCrLf)
                .Append("  明細書同一分類名まとめ,             " & vbCrLf)
                .Append("  明細書同一商品名,             " & vbCrLf)
                .Append("  明細書同一商品名置き換え,             " & vbCrLf)
                .Append("  明細書同一商品名空白,             " & vbCrLf)
                .Append("  印刷名称,             " & vbCrLf)
                .Append("  工期を優先,             " & vbCrLf)
                .Append("  明細書型番印刷,             " & vbCrLf)
                .Append("  明細書定価印刷,             " & vbCrLf)
                .Append("  内訳数量1単価印字,             " & vbCrLf)
                .Append("  明細数量1単価印字,             " & vbCrLf)
                .Append("  明細書子金額印字なし,             " & vbCrLf)
                .Append("  明細書子括弧付け,             " & vbCrLf)
                .Append("  明細書子開始括弧文字,             " & vbCrLf)
                .Append("  明細書子終了括弧文字,             " & vbCrLf)
                .Append("  単位空白時数量1印字なし,             " & vbCrLf)
                .Append("  内訳書単位空白時数量1印字なし,       " & vbCrLf)
                .Append("  内訳書行番号印字,             " & vbCrLf)
                .Append("  内訳書NET金額印字,             " & vbCrLf)
                ' The last column has no trailing comma; a column added after it must move the
                ' comma.
                .Append("  改ページロゴ             " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("  @TanmatsuNo,             " & vbCrLf)
                .Append("  @InsatsuFlg,             " & vbCrLf)
                .Append("  @Busu,             " & vbCrLf)
                ' @HizukeSettei is fourth here to pair with 日付設定, even though its array slot in
                ' Insert is 59.
                .Append("  @HizukeSettei,             " & vbCrLf)
                .Append("  @TeisyutsusakiKeisyo,             " & vbCrLf)
                .Append("  @JisyameiInji ,             " & vbCrLf)
                .Append("  @JisyaCode ,             " & vbCrLf)
                .Append("  @SyohizeiFuka ,             " & vbCrLf)
                .Append("  @PageNo,             " & vbCrLf)
                .Append("  @PageNoHyoshiRenban,             " & vbCrLf)
                .Append("  @PageNoUchiwakeRenban,             " & vbCrLf)
                .Append("  @PageNoKosyuMai,             " & vbCrLf)
                .Append("  @SuryoInji,             " & vbCrLf)
                .Append("  @KingakuInji,             " & vbCrLf)
                .Append("  @UchiwakeGokeigyoInji ,             " & vbCrLf)
                .Append("  @UchiwakeGokeigyoMeisyo,             " & vbCrLf)
                .Append("  @UchiwakeGokeigyoInjiIchi,             " & vbCrLf)
                .Append("  @UchiwakeKaisoKakko ,             " & vbCrLf)
                .Append("  @ShisonLevel1Start,             " & vbCrLf)
                .Append("  @ShisonLevel1End,             " & vbCrLf)
                .Append("  @ShisonLevel1PageChange ,             " & vbCrLf)
                .Append("  @ShisonLevel2Start,             " & vbCrLf)
                .Append("  @ShisonLevel2End,             " & vbCrLf)
                .Append("  @ShisonLevel2PageChange ,             " & vbCrLf)
                .Append("  @ShisonLevel3Start,             " & vbCrLf)
                .Append("  @ShisonLevel3End,             " & vbCrLf)
                .Append("  @ShisonLevel3PageChange ,             " & vbCrLf)
                .Append("  @ShisonLevel4Start,             " & vbCrLf)
                .Append("  @ShisonLevel4End,             " & vbCrLf)
                .Append("  @ShisonLevel4PageChange ,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoInji ,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoMeisyo,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoInjiIchi,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoNo,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoKei,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoSpace,             " & vbCrLf)
                .Append("  @MeisaisyoGokeigyoSuryoNashi,             " & vbCrLf)
                .Append("  @MeisaisyoSuryoKuuhaku ,             " & vbCrLf)
                .Append("  @MeisaisyoTankaKuuhaku ,             " & vbCrLf)
                .Append("  @MeisaisyoKingakuKuuhaku ,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuSyohinMatome,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuKikakuMatome,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuBunruiMatome,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuSyohinmei,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuSyohinOkikae,             " & vbCrLf)
                .Append("  @MeisaisyoDouitsuSyohinSpace,             " & vbCrLf)
                .Append("  @InsatsuMeisyo,             " & vbCrLf)
                .Append("  @KoukiYusen ,             " & vbCrLf)
                .Append("  @MeisaisyoKatabanInsatsu ,             " & vbCrLf)
                .Append("  @MeisaisyoTeikaInsatsu ,             " & vbCrLf)
                .Append("  @UchiwakeSuryo1TankaInji ,             " & vbCrLf)
                .Append("  @MeisaiSuryo1TankaInji ,             " & vbCrLf)
                .Append("  @MeisaisyoKoKingakuInjiNashi ,             " & vbCrLf)
                .Append("  @MeisaisyoKoKakko ,             " & vbCrLf)
                .Append("  @MeisaisyoKoKaishiKakkoInji,             " & vbCrLf)
                .Append("  @MeisaisyoKoSyuryoKakkoInji,             " & vbCrLf)
                .Append("  @TaniKuhakujiSuryo1Injinashi,             " & vbCrLf)
                .Append("  @UchiwakeTaniKuhakujiSuryo1Injinashi,     " & vbCrLf)
                .Append("  @UchiwakeGyoNoInji,             " & vbCrLf)
                .Append("  @UchiwakeNetKingakuInji,             " & vbCrLf)
                .Append("  @PageBreakLogo             " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return s.ToString

        End Function


        ''' <summary>
        ''' 削除処理
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Delete(tran As IDbTransaction, _
                                entity As entityMitsumoriInsatsuHyojunMaster) As Integer

            '引数格納
            Dim prms As IDataParameter() = New IDataParameter(0) {}

            ' Removes every row whose 端末番号 equals entity.TanmatsuNo and ignores all other entity
            ' fields. Unlike Insert and Update, Delete takes only a transaction, so the caller
            ' opens it, commits it and rolls it back.
            With entity

                prms(0) = CreateHasSettedParameter("@TanmatsuNo", .TanmatsuNo)

            End With

            ' The value ExecuteNonQuery returns is passed straight back; a key that matches no row
            ' raises nothing here.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prms)

        End Function

        Private Function CreateDeleteSQL() As String
            Dim s As New StringBuilder

            With s
                .Append("DELETE FROM 見積書印刷標準マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The key is bound as a parameter, never concatenated; without this WHERE line the
                ' statement would empty the whole table.
                .Append(vbTab & "端末番号 = @TanmatsuNo " & vbCrLf)

            End With

            Return s.ToString
        End Function


        ''' <summary>
        ''' 更新処理
        ''' </summary>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(entity As entityMitsumoriInsatsuHyojunMaster) As Integer
            ' Mirrors Insert(entity): it opens its own connection and ReadCommitted transaction
            ' around the transactional Update, commits on success, rolls back and rethrows on any
            ' failure after BeginTransaction, and disposes both objects in every case.
            Dim ret As Integer = 0   '戻り値

            'トランザクション開始
            Dim con As IDbConnection = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            ' Stays Nothing until BeginTransaction succeeds, which is how the Catch block knows
            ' whether a rollback is possible.
            Dim trn As IDbTransaction = Nothing

            Try
                ' トランザクション開始
                con.Open()
                trn = con.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Calls the overload that takes trn, so the UPDATE joins this transaction.
                ret = Update(trn, entity)

                'コミット
                trn.Commit()   'ここでコミットします

            Catch ex As Exception

                'ロールバック
                If IsNothing(trn) = False Then
                    trn.Rollback()
                End If
                '上位にエラーを通知
                Throw

            Finally
                ' The transaction is released before its connection, whether the update committed
                ' or failed.
                If IsNothing(trn) = False Then
                    trn.Dispose()
                End If

                If IsNothing(con) = False Then
                    con.Dispose()
                End If

            End Try

            ' Returned only after Commit; a failure leaves through the rethrow instead.
            Return ret
        End Function

        ''' <summary>
        ''' 更新処理
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Update(tran As IDbTransaction, _
                                entity As entityMitsumoriInsatsuHyojunMaster) As Integer


            ' Binds the same 61 parameters as Insert. @TanmatsuNo only selects the row in the
            ' WHERE clause, and the other 60 overwrite every settings column, so a partly filled
            ' entity overwrites the stored values with whatever it holds.
            Dim prms As IDataParameter() = New IDataParameter(60) {}

            With entity

                ' The array layout is the same as in Insert, so a column change has to be made in
                ' both places.
                prms(00) = CreateHasSettedParameter("@TanmatsuNo", .TanmatsuNo)
                prms(01) = CreateHasSettedParameter("@InsatsuFlg", .InsatsuFlg)
                prms(02) = CreateHasSettedParameter("@Busu", .Busu)
                prms(03) = CreateHasSettedParameter("@TeisyutsusakiKeisyo", .TeisyutsusakiKeisyo)
                prms(04) = CreateHasSettedParameter("@JisyameiInji", .JisyameiInji)
                ' This is the same marker as in Insert: 99999999 clears 自社コード to NULL.
                If .JisyaCode = 99999999 Then
                    prms(05) = CreateHasSettedParameter("@JisyaCode", DBNull.Value)
                Else
                    prms(05) = CreateHasSettedParameter("@JisyaCode", .JisyaCode)
                End If
                prms(06) = CreateHasSettedParameter("@SyohizeiFuka", .SyohizeiFuka)
                prms(07) = CreateHasSettedParameter("@PageNo", .PageNo)
                prms(08) = CreateHasSettedParameter("@PageNoHyoshiRenban", .PageNoHyoshiRenban)
                prms(09) = CreateHasSettedParameter("@PageNoUchiwakeRenban", .PageNoUchiwakeRenban)
                prms(10) = CreateHasSettedParameter("@PageNoKosyuMai", .PageNoKosyuMai)
                prms(11) = CreateHasSettedParameter("@SuryoInji", .SuryoInji)
                prms(12) = CreateHasSettedParameter("@KingakuInji", .KingakuInji)
                prms(13) = CreateHasSettedParameter("@UchiwakeGokeigyoInji", .UchiwakeGokeigyoInji)
                prms(14) = CreateHasSettedParameter("@UchiwakeGokeigyoMeisyo", .UchiwakeGokeigyoMeisyo)
                prms(15) = CreateHasSettedParameter("@UchiwakeGokeigyoInjiIchi", .UchiwakeGokeigyoInjiIchi)
                prms(16) = CreateHasSettedParameter("@UchiwakeKaisoKakko", .UchiwakeKaisoKakko)
                prms(17) = CreateHasSettedParameter("@ShisonLevel1Start", .ShisonLevel1Start)
                prms(18) = CreateHasSettedParameter("@ShisonLevel1End", .ShisonLevel1End)
                prms(19) = CreateHasSettedParameter("@ShisonLevel1PageChange", .ShisonLevel1PageChange)
                prms(20) = CreateHasSettedParameter("@ShisonLevel2Start", .ShisonLevel2Start)
                prms(21) = CreateHasSettedParameter("@ShisonLevel2End", .ShisonLevel2End)
                prms(22) = CreateHasSettedParameter("@ShisonLevel2PageChange", .ShisonLevel2PageChange)
                prms(23) = CreateHasSettedParameter("@ShisonLevel3Start", .ShisonLevel3Start)
                prms(24) = CreateHasSettedParameter("@ShisonLevel3End", .ShisonLevel3End)
                prms(25) = CreateHasSettedParameter("@ShisonLevel3PageChange", .ShisonLevel3PageChange)
                prms(26) = CreateHasSettedParameter("@ShisonLevel4Start", .ShisonLevel4Start)
                prms(27) = CreateHasSettedParameter("@ShisonLevel4End", .ShisonLevel4End)
                prms(28) = CreateHasSettedParameter("@ShisonLevel4PageChange", .ShisonLevel4PageChange)
                prms(29) = CreateHasSettedParameter("@MeisaisyoGokeigyoInji", .MeisaisyoGokeigyoInji)
                prms(30) = CreateHasSettedParameter("@MeisaisyoGokeigyoMeisyo", .MeisaisyoGokeigyoMeisyo)
                prms(31) = CreateHasSettedParameter("@MeisaisyoGokeigyoInjiIchi", .MeisaisyoGokeigyoInjiIchi)
                prms(32) = CreateHasSettedParameter("@MeisaisyoGokeigyoNo", .MeisaisyoGokeigyoNo)
                prms(33) = CreateHasSettedParameter("@MeisaisyoGokeigyoKei", .MeisaisyoGokeigyoKei)
                prms(34) = CreateHasSettedParameter("@MeisaisyoGokeigyoSpace", .MeisaisyoGokeigyoSpace)
                prms(35) = CreateHasSettedParameter("@MeisaisyoGokeigyoSuryoNashi", .MeisaisyoGokeigyoSuryoNashi)
                prms(36) = CreateHasSettedParameter("@MeisaisyoSuryoKuuhaku", .MeisaisyoSuryoKuuhaku)
                prms(37) = CreateHasSettedParameter("@MeisaisyoTankaKuuhaku", .MeisaisyoTankaKuuhaku)
                prms(38) = CreateHasSettedParameter("@MeisaisyoKingakuKuuhaku", .MeisaisyoKingakuKuuhaku)
                prms(39) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinMatome", .MeisaisyoDouitsuSyohinMatome)
                prms(40) = CreateHasSettedParameter("@MeisaisyoDouitsuKikakuMatome", .MeisaisyoDouitsuKikakuMatome)
                prms(41) = CreateHasSettedParameter("@MeisaisyoDouitsuBunruiMatome", .MeisaisyoDouitsuBunruiMatome)
                prms(42) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinmei", .MeisaisyoDouitsuSyohinmei)
                prms(43) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinOkikae", .MeisaisyoDouitsuSyohinOkikae)
                prms(44) = CreateHasSettedParameter("@MeisaisyoDouitsuSyohinSpace", .MeisaisyoDouitsuSyohinSpace)
                prms(45) = CreateHasSettedParameter("@InsatsuMeisyo", .InsatsuMeisyo)
                prms(46) = CreateHasSettedParameter("@KoukiYusen", .KoukiYusen)
                prms(47) = CreateHasSettedParameter("@MeisaisyoKatabanInsatsu", .MeisaisyoKatabanInsatsu)
                prms(48) = CreateHasSettedParameter("@MeisaisyoTeikaInsatsu", .MeisaisyoTeikaInsatsu)
                prms(49) = CreateHasSettedParameter("@UchiwakeSuryo1TankaInji", .UchiwakeSuryo1TankaInji)
                prms(50) = CreateHasSettedParameter("@MeisaiSuryo1TankaInji", .MeisaiSuryo1TankaInji)
                prms(51) = CreateHasSettedParameter("@MeisaisyoKoKingakuInjiNashi", .MeisaisyoKoKingakuInjiNashi)
                prms(52) = CreateHasSettedParameter("@MeisaisyoKoKakko", .MeisaisyoKoKakko)
                prms(53) = CreateHasSettedParameter("@MeisaisyoKoKaishiKakkoInji", .MeisaisyoKoKaishiKakkoInji)
                prms(54) = CreateHasSettedParameter("@MeisaisyoKoSyuryoKakkoInji", .MeisaisyoKoSyuryoKakkoInji)
                prms(55) = CreateHasSettedParameter("@TaniKuhakujiSuryo1Injinashi", .TaniKuhakujiSuryo1Injinashi)
                prms(56) = CreateHasSettedParameter("@UchiwakeTaniKuhakujiSuryo1Injinashi", .UchiwakeTaniKuhakujiSuryo1Injinashi)
                prms(57) = CreateHasSettedParameter("@UchiwakeGyoNoInji", .UchiwakeGyoNoInji)
                prms(58) = CreateHasSettedParameter("@UchiwakeNetKingakuInji", .UchiwakeNetKingakuInji)
                prms(59) = CreateHasSettedParameter("@HizukeSettei", .HizukeSettei)
                prms(60) = CreateHasSettedParameter("@PageBreakLogo", .PageBreakLogo)

            End With

            ' If no row has this 端末番号 the statement changes nothing and no row is inserted; the
            ' value from ExecuteNonQuery is returned unchanged.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), prms)

        End Function

        ''' <summary>
        ''' Sets every column except 端末番号, which serves only as the key; each @ name must match a
        ''' parameter created in Update.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim s As New StringBuilder

            With s
                .Append("UPDATE 見積書印刷標準マスタ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("  印刷フラグ                =  @InsatsuFlg,                   " & vbCrLf)
                .Append("  部数                      =  @Busu,                         " & vbCrLf)
                .Append("  日付設定                  =  @HizukeSettei,                 " & vbCrLf)
                .Append("  提出先敬称                =  @TeisyutsusakiKeisyo,          " & vbCrLf)
                .Append("  自社名印字                =  @JisyameiInji,                 " & vbCrLf)
                .Append("  自社コード                =  @JisyaCode,                    " & vbCrLf)
                .Append("  消費税付加                =  @SyohizeiFuka,                 " & vbCrLf)
                .Append("  ページ番号                =  @PageNo,                       " & vbCrLf)
                .Append("  ページ番号表紙連番        =  @PageNoHyoshiRenban,           " & vbCrLf)
                .Append("  ページ番号内訳書連番      =  @PageNoUchiwakeRenban,         " & vbCrLf)
                .Append("  ページ番号工種毎          =  @PageNoKosyuMai,               " & vbCrLf)
                .Append("  数量印字                  =  @SuryoInji,                    " & vbCrLf)
                .Append("  金額印字                  =  @KingakuInji,                  " & vbCrLf)
                .Append("  内訳合計行印字            =  @UchiwakeGokeigyoInji,         " & vbCrLf)
                .Append("  内訳合計行名称            =  @UchiwakeGokeigyoMeisyo,       " & vbCrLf)
                .Append("  内訳合計行印字位置        =  @UchiwakeGokeigyoInjiIchi,     " & vbCrLf)
                .Append("  内訳階層括弧付け          =  @UchiwakeKaisoKakko,           " & vbCrLf)
                .Append("  子孫レベル1開始           =  @ShisonLevel1Start,            " & vbCrLf)
                .Append("  子孫レベル1終了           =  @ShisonLevel1End,              " & vbCrLf)
                .Append("  子孫レベル1ページ切り替え =  @ShisonLevel1PageChange,       " & vbCrLf)
                .Append("  子孫レベル2開始           =  @ShisonLevel2Start,            " & vbCrLf)
                .Append("  子孫レベル2終了           =  @ShisonLevel2End,              " & vbCrLf)
                .Append("  子孫レベル2ページ切り替え =  @ShisonLevel2PageChange,       " & vbCrLf)
                .Append("  子孫レベル3開始           =  @ShisonLevel3Start,            " & vbCrLf)
                .Append("  子孫レベル3終了           =  @ShisonLevel3End,              " & vbCrLf)
                .Append("  子孫レベル3ページ切り替え =  @ShisonLevel3PageChange,       " & vbCrLf)
                .Append("  子孫レベル4開始           =  @ShisonLevel4Start,            " & vbCrLf)
                .Append("  子孫レベル4終了           =  @ShisonLevel4End,              " & vbCrLf)
                .Append("  子孫レベル4ページ切り替え =  @ShisonLevel4PageChange,       " & vbCrLf)
                .Append("  明細書合計行印字          =  @MeisaisyoGokeigyoInji,        " & vbCrLf)
                .Append("  明細書合計行名称          =  @MeisaisyoGokeigyoMeisyo,      " & vbCrLf)
                .Append("  明細書合計行印字位置      =  @MeisaisyoGokeigyoInjiIchi,    " & vbCrLf)
                .Append("  明細書行番号              =  @MeisaisyoGokeigyoNo,          " & vbCrLf)
                .Append("  明細書行番号計行          =  @MeisaisyoGokeigyoKei,         " & vbCrLf)
                .Append("  明細書行番号空白行        =  @MeisaisyoGokeigyoSpace,       " & vbCrLf)
                .Append("  明細書行番号数量無し行    =  @MeisaisyoGokeigyoSuryoNashi,  " & vbCrLf)
                .Append("  明細書数量空白            =  @MeisaisyoSuryoKuuhaku,        " & vbCrLf)
                .Append("  明細書単価空白            =  @MeisaisyoTankaKuuhaku,        " & vbCrLf)
                .Append("  明細書金額空白            =  @MeisaisyoKingakuKuuhaku,      " & vbCrLf)
                .Append("  明細書同一商品名まとめ    =  @MeisaisyoDouitsuSyohinMatome, " & vbCrLf)
                .Append("  明細書同一規格名まとめ    =  @MeisaisyoDouitsuKikakuMatome, " & vbCrLf)
                .Append("  明細書同一分類名まとめ    =  @MeisaisyoDouitsuBunruiMatome, " & vbCrLf)
                .Append("  明細書同一商品名          =  @MeisaisyoDouitsuSyohinmei,    " & vbCrLf)
                .Append("  明細書同一商品名置き換え  =  @MeisaisyoDouitsuSyohinOkikae, " & vbCrLf)
                .Append("  明細書同一商品名空白      =  @MeisaisyoDouitsuSyohinSpace,  " & vbCrLf)
                .Append("  印刷名称                  =  @InsatsuMeisyo,                " & vbCrLf)
                .Append("  工期を優先                =  @KoukiYusen,                   " & vbCrLf)
                .Append("  明細書型番印刷            =  @MeisaisyoKatabanInsatsu,      " & vbCrLf)
                .Append("  明細書定価印刷            =  @MeisaisyoTeikaInsatsu,        " & vbCrLf)
                .Append("  内訳数量1単価印字         =  @UchiwakeSuryo1TankaInji,      " & vbCrLf)
                .Append("  明細数量1単価印字         =  @MeisaiSuryo1TankaInji,        " & vbCrLf)
                .Append("  明細書子金額印字なし      =  @MeisaisyoKoKingakuInjiNashi,  " & vbCrLf)
                .Append("  明細書子括弧付け          =  @MeisaisyoKoKakko,             " & vbCrLf)
                .Append("  明細書子開始括弧文字      =  @MeisaisyoKoKaishiKakkoInji,   " & vbCrLf)
                .Append("  明細書子終了括弧文字      =  @MeisaisyoKoSyuryoKakkoInji,   " & vbCrLf)
                .Append("  単位空白時数量1印字なし   =  @TaniKuhakujiSuryo1Injinashi,  " & vbCrLf)
                .Append("  内訳書単位空白時数量1印字なし =  @UchiwakeTaniKuhakujiSuryo1Injinashi,  " & vbCrLf)
                .Append("  内訳書行番号印字          =  @UchiwakeGyoNoInji,            " & vbCrLf)
                .Append("  内訳書NET金額印字         =  @UchiwakeNetKingakuInji,        " & vbCrLf)
                ' There is no comma after the last SET item, because the WHERE clause follows
                ' directly.
                .Append("  改ページロゴ              =  @PageBreakLogo        " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Without this WHERE line every row in the table would receive the same settings.
                .Append("  端末番号                  =  @TanmatsuNo                    " & vbCrLf)

            End With

            Return s.ToString

        End Function

    End Class


End Namespace
