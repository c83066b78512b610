' Builds the SQL text used to insert a row into the 見積表紙データ２ table and runs an update for one
' entityMitsumoriHyoshi2 inside its own transaction. CreateInsertSQL only assembles a
' parameterized INSERT statement: a column list followed by a matching list of @-named
' placeholders, with values bound by name on whatever command executes it. The public Update opens
' a SQL Server connection, starts a ReadCommitted transaction and hands both the transaction and
' the entity to the Update overload that takes a transaction. It then commits, or rolls back and
' rethrows, and always disposes the transaction and connection.
Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

#Region "Insert"
    ' ************************************************************
    ' SQL文生成(INSERT)
    ' ************************************************************
    Private Function CreateInsertSQL() As String
        ' A StringBuilder keeps the 270-plus appends from creating a new string at each step; the
        ' text is only materialized once at the end.
        Dim sql As New System.Text.StringBuilder

        ' Each Append adds one SQL line ending in vbCrLf, so the statement keeps one column or
        ' placeholder per line when logged or inspected; the padding spaces inside the literals
        ' are ignored by SQL Server.
        With sql
            .Append("INSERT INTO 見積表紙データ２ " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Columns and placeholders are matched by position, not by name: the Nth column
            ' receives the Nth placeholder. Both lists hold 136 entries, so adding, removing or
            ' reordering a column here needs the same change at the same position in the VALUES
            ' list.
            .Append("	見積番号,         " & vbCrLf)
            .Append("	見積管理番号,     " & vbCrLf)
            .Append("	見積日付,         " & vbCrLf)
            .Append("	担当者コード,     " & vbCrLf)
            .Append("	担当者名,         " & vbCrLf)
            .Append("	見積種類,         " & vbCrLf)
            .Append("	更新日付,         " & vbCrLf)
            .Append("	得意先コード,     " & vbCrLf)
            .Append("	得意先名称,       " & vbCrLf)
            .Append("	得意先名称2,      " & vbCrLf)
            .Append("	得意先担当者,     " & vbCrLf)
            .Append("	工事名,           " & vbCrLf)
            .Append("	工事名２,         " & vbCrLf)
            .Append("	施工場所,         " & vbCrLf)
            .Append("	工期,             " & vbCrLf)
            .Append("	工期開始,         " & vbCrLf)
            .Append("	工期終了,         " & vbCrLf)
            .Append("	支払条件,         " & vbCrLf)
            .Append("	有効期限,         " & vbCrLf)
            .Append("	備考１,           " & vbCrLf)
            .Append("	備考２,           " & vbCrLf)
            .Append("	備考３,           " & vbCrLf)
            .Append("	備考４,           " & vbCrLf)
            .Append("	備考５,           " & vbCrLf)
            ' This column is filled from @BikoWork like any other value; nothing here derives it
            ' from the 備考 columns, so whatever the bound parameter carries is stored as is.
            .Append("	備考検索ワーク,   " & vbCrLf)
            .Append("	見積金額,         " & vbCrLf)
            .Append("	原価金額,         " & vbCrLf)
            .Append("	粗利金額,         " & vbCrLf)
            .Append("	粗利率,           " & vbCrLf)
            .Append("	税率,             " & vbCrLf)
            .Append("	消費税,           " & vbCrLf)
            .Append("	見積金額税込,     " & vbCrLf)
            .Append("	NET金額,          " & vbCrLf)
            .Append("	NET粗利金額,      " & vbCrLf)
            .Append("	NET粗利率,        " & vbCrLf)
            .Append("	現在使用端末番号, " & vbCrLf)
            .Append("	部門コード,       " & vbCrLf)
            .Append("	部門名称,         " & vbCrLf)
            .Append("	工事区分１,       " & vbCrLf)
            .Append("	工事区分１名称,   " & vbCrLf)
            .Append("	工事区分２,       " & vbCrLf)
            .Append("	工事区分２名称,   " & vbCrLf)
            .Append("	契約金額,         " & vbCrLf)
            .Append("	契約日,           " & vbCrLf)
            .Append("	構造,             " & vbCrLf)
            .Append("	用途,             " & vbCrLf)
            .Append("	地上階数,         " & vbCrLf)
            .Append("	地下階数,         " & vbCrLf)
            .Append("	高さ,             " & vbCrLf)
            .Append("	棟屋,             " & vbCrLf)
            .Append("	棟数,             " & vbCrLf)
            .Append("	戸数,             " & vbCrLf)
            .Append("	敷地面積,         " & vbCrLf)
            .Append("	建設面積,         " & vbCrLf)
            .Append("	延床面積,         " & vbCrLf)
            .Append("	建蔽率,           " & vbCrLf)
            .Append("	坪原価,           " & vbCrLf)
            .Append("	坪提出,           " & vbCrLf)
            .Append("	入札日,           " & vbCrLf)
            .Append("	入札金額,         " & vbCrLf)
            .Append("	落札日,           " & vbCrLf)
            .Append("	落札金額,         " & vbCrLf)
            .Append("	落札会社,         " & vbCrLf)
            ' The 特記事項101 to 110 columns pair with @Toki01 to @Toki10 (no leading 1 in the
            ' parameter names), while 特記事項201 to 210 pair with @Toki201 to @Toki210; the pairing
            ' rests only on position, so the differing name patterns must be kept when binding.
            .Append("	特記事項101,         " & vbCrLf)
            .Append("	特記事項102,         " & vbCrLf)
            .Append("	特記事項103,         " & vbCrLf)
            .Append("	特記事項104,         " & vbCrLf)
            .Append("	特記事項105,         " & vbCrLf)
            .Append("	特記事項106,         " & vbCrLf)
            .Append("	特記事項107,         " & vbCrLf)
            .Append("	特記事項108,         " & vbCrLf)
            .Append("	特記事項109,         " & vbCrLf)
            .Append("	特記事項110,         " & vbCrLf)
            .Append("	特記事項201,         " & vbCrLf)
            .Append("	特記事項202,         " & vbCrLf)
            .Append("	特記事項203,         " & vbCrLf)
            .Append("	特記事項204,         " & vbCrLf)
            .Append("	特記事項205,         " & vbCrLf)
            .Append("	特記事項206,         " & vbCrLf)
            .Append("	特記事項207,         " & vbCrLf)
            .Append("	特記事項208,         " & vbCrLf)
            .Append("	特記事項209,         " & vbCrLf)
            .Append("	特記事項210,         " & vbCrLf)
            ' メモ01 to メモ10 pair with @Memo1 to @Memo10, with no zero padding on the parameter
            ' side; for example the column メモ05 receives @Memo5.
            .Append("	メモ01,         " & vbCrLf)
            .Append("	メモ02,         " & vbCrLf)
            .Append("	メモ03,         " & vbCrLf)
            .Append("	メモ04,         " & vbCrLf)
            .Append("	メモ05,         " & vbCrLf)
            .Append("	メモ06,         " & vbCrLf)
            .Append("	メモ07,         " & vbCrLf)
            .Append("	メモ08,         " & vbCrLf)
            .Append("	メモ09,         " & vbCrLf)
            .Append("	メモ10,         " & vbCrLf)
            .Append("	見積仕様01,         " & vbCrLf)
            .Append("	見積仕様02,         " & vbCrLf)
            .Append("	見積仕様03,         " & vbCrLf)
            .Append("	見積仕様04,         " & vbCrLf)
            .Append("	見積仕様05,         " & vbCrLf)
            .Append("	見積仕様06,         " & vbCrLf)
            .Append("	見積仕様07,         " & vbCrLf)
            .Append("	見積仕様08,         " & vbCrLf)
            .Append("	見積仕様09,         " & vbCrLf)
            .Append("	見積仕様10,         " & vbCrLf)
            ' The four check columns are bound from @Check0 to @Check3 in the same order.
            .Append("	チェック0,         " & vbCrLf)
            .Append("	チェック1,         " & vbCrLf)
            .Append("	チェック2,         " & vbCrLf)
            .Append("	チェック3,         " & vbCrLf)
            .Append("	工事データ有無,    " & vbCrLf)
            .Append("	工事番号,          " & vbCrLf)
            .Append("	工事台帳登録日,    " & vbCrLf)
            .Append("	状況コード,        " & vbCrLf)
            .Append("	状況,              " & vbCrLf)
            .Append("	代表見積,          " & vbCrLf)
            .Append("	見積承認申請担当者コード,  " & vbCrLf)
            .Append("	見積承認申請日付,          " & vbCrLf)
            .Append("	見積承認設定コード,        " & vbCrLf)
            .Append("	見積承認状態コード,        " & vbCrLf)
            .Append("	受注承認申請担当者コード,  " & vbCrLf)
            .Append("	受注承認申請日付,          " & vbCrLf)
            .Append("	受注承認設定コード,        " & vbCrLf)
            .Append("	受注承認状態コード,        " & vbCrLf)
            .Append("	送信端末番号,      " & vbCrLf)
            .Append("	送信日,           " & vbCrLf)
            .Append("	送信時間,         " & vbCrLf)
            .Append("	建物番号,         " & vbCrLf)
            .Append("	建物名称,         " & vbCrLf)
            .Append("	案件番号,         " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ,       " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	物件登録日,       " & vbCrLf)
            .Append("	物件更新日,       " & vbCrLf)
            .Append("	物件登録ユーザ,         " & vbCrLf)
            ' The last column carries no trailing comma; appending a new column after it means
            ' adding a comma here and a matching last placeholder in the VALUES list.
            .Append("	物件更新ユーザ          " & vbCrLf)
            .Append(") " & vbCrLf)
            ' The VALUES list starts here, in the same order as the column list above.
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Every @ name is a SQL Server named parameter. Each one must be bound on the
            ' executing command with exactly this spelling; a placeholder left unbound makes the
            ' statement fail at execution because the variable is undeclared.
            .Append("	@MitsumoriNo,       " & vbCrLf)
            .Append("	@MitsumoriKanriNo,  " & vbCrLf)
            .Append("	@MitsumoriDate,     " & vbCrLf)
            .Append("	@TantoCode,         " & vbCrLf)
            .Append("	@TantoName,         " & vbCrLf)
            .Append("	@MitsumoriSyurui,   " & vbCrLf)
            .Append("	@RevDate,           " & vbCrLf)
            .Append("	@TokuisakiCode,         " & vbCrLf)
            .Append("	@TokuisakiName,         " & vbCrLf)
            .Append("	@TokuisakiMei2,         " & vbCrLf)
            .Append("	@TokuisakiTanto,        " & vbCrLf)
            .Append("	@KojiName,          " & vbCrLf)
            .Append("	@KojiName2,         " & vbCrLf)
            .Append("	@SekouBasyo,        " & vbCrLf)
            .Append("	@Kouki,             " & vbCrLf)
            .Append("	@KoukiStart,        " & vbCrLf)
            .Append("	@KoukiEnd,          " & vbCrLf)
            .Append("	@ShiharaiJyoken,    " & vbCrLf)
            .Append("	@YukoKigen,         " & vbCrLf)
            .Append("	@Biko1,         " & vbCrLf)
            .Append("	@Biko2,         " & vbCrLf)
            .Append("	@Biko3,         " & vbCrLf)
            .Append("	@Biko4,         " & vbCrLf)
            .Append("	@Biko5,         " & vbCrLf)
            .Append("	@BikoWork,            " & vbCrLf)
            .Append("	@MitsumoriKin,        " & vbCrLf)
            .Append("	@GenkaKin,            " & vbCrLf)
            .Append("	@ArariKin,            " & vbCrLf)
            .Append("	@ArariRitsu,          " & vbCrLf)
            .Append("	@ZeiRitsu,            " & vbCrLf)
            .Append("	@SyohiZei,            " & vbCrLf)
            .Append("	@MitsumoriKinZeikomi, " & vbCrLf)
            .Append("	@NetKingaku,          " & vbCrLf)
            .Append("	@NetArariKingaku,     " & vbCrLf)
            .Append("	@NetArariRitsu,       " & vbCrLf)
            .Append("	@ShiyoTanmatsu,       " & vbCrLf)
            .Append("	@BumonCode,           " & vbCrLf)
            .Append("	@BumonName,           " & vbCrLf)
            .Append("	@KojiKubun1,          " & vbCrLf)
            .Append("	@KojiKubun1Name,      " & vbCrLf)
            .Append("	@KojiKubun2,          " & vbCrLf)
            .Append("	@KojiKubun2Name,      " & vbCrLf)
            .Append("	@KeiyakuKin,          " & vbCrLf)
            .Append("	@KeiyakuDate,         " & vbCrLf)
            .Append("	@Kouzou,              " & vbCrLf)
            .Append("	@Youto,               " & vbCrLf)
            .Append("	@ChijyouKaisu,        " & vbCrLf)
            .Append("	@ChikaKaisu,          " & vbCrLf)
            .Append("	@Takasa,         " & vbCrLf)
            .Append("	@Muneya,         " & vbCrLf)
            .Append("	@Munesu,         " & vbCrLf)
            .Append("	@Kosu,          " & vbCrLf)
            .Append("	@Shikichi,         " & vbCrLf)
            .Append("	@Kensetsu,         " & vbCrLf)
            .Append("	@Nobetoko,         " & vbCrLf)
            .Append("	@Kenpei,           " & vbCrLf)
            .Append("	@TsuboGenka,       " & vbCrLf)
            .Append("	@TsuboTeisyutu,    " & vbCrLf)
            .Append("	@NyusatsuDate,     " & vbCrLf)
            .Append("	@NyusatsuKin,      " & vbCrLf)
            .Append("	@RakusatsuDate,    " & vbCrLf)
            .Append("	@RakusatsuKin,     " & vbCrLf)
            .Append("	@RakusatsuKaisya,  " & vbCrLf)
            ' @Toki01 lands in 特記事項101 because it is the 64th placeholder and 特記事項101 is the 64th
            ' column.
            .Append("	@Toki01,         " & vbCrLf)
            .Append("	@Toki02,         " & vbCrLf)
            .Append("	@Toki03,         " & vbCrLf)
            .Append("	@Toki04,         " & vbCrLf)
            .Append("	@Toki05,         " & vbCrLf)
            .Append("	@Toki06,         " & vbCrLf)
            .Append("	@Toki07,         " & vbCrLf)
            .Append("	@Toki08,         " & vbCrLf)
            .Append("	@Toki09,         " & vbCrLf)
            .Append("	@Toki10,         " & vbCrLf)
            .Append("	@Toki201,         " & vbCrLf)
            .Append("	@Toki202,         " & vbCrLf)
            .Append("	@Toki203,         " & vbCrLf)
            .Append("	@Toki204,         " & vbCrLf)
            .Append("	@Toki205,         " & vbCrLf)
            .Append("	@Toki206,         " & vbCrLf)
            .Append("	@Toki207,         " & vbCrLf)
            .Append("	@Toki208,         " & vbCrLf)
            .Append("	@Toki209,         " & vbCrLf)
            .Append("	@Toki210,         " & vbCrLf)
            ' @Memo1 lines up with メモ01 by position, as traced in the column list.
            .Append("	@Memo1,         " & vbCrLf)
            .Append("	@Memo2,         " & vbCrLf)
            .Append("	@Memo3,         " & vbCrLf)
            .Append("	@Memo4,         " & vbCrLf)
            .Append("	@Memo5,         " & vbCrLf)
            .Append("	@Memo6,         " & vbCrLf)
            .Append("	@Memo7,         " & vbCrLf)
            .Append("	@Memo8,         " & vbCrLf)
            .Append("	@Memo9,         " & vbCrLf)
            .Append("	@Memo10,        " & vbCrLf)
            .Append("	@MitsumoriShiyo01,         " & vbCrLf)
            .Append("	@MitsumoriShiyo02,         " & vbCrLf)
            .Append("	@MitsumoriShiyo03,         " & vbCrLf)
            .Append("	@MitsumoriShiyo04,         " & vbCrLf)
            .Append("	@MitsumoriShiyo05,         " & vbCrLf)
            .Append("	@MitsumoriShiyo06,         " & vbCrLf)
            .Append("	@MitsumoriShiyo07,         " & vbCrLf)
            .Append("	@MitsumoriShiyo08,         " & vbCrLf)
            .Append("	@MitsumoriShiyo09,         " & vbCrLf)
            .Append("	@MitsumoriShiyo10,         " & vbCrLf)
            .Append("	@Check0,         " & vbCrLf)
            .Append("	@Check1,         " & vbCrLf)
            .Append("	@Check2,         " & vbCrLf)
            .Append("	@Check3,         " & vbCrLf)
            .Append("	@KojiDataUmu,    " & vbCrLf)
            .Append("	@KojiNo,         " & vbCrLf)
            .Append("	@KojiDaicyoDate,     " & vbCrLf)
            .Append("	@JyokyoCode,         " & vbCrLf)
            ' This placeholder is spelled in lower case, unlike its neighbours; binding code
            ' should use the same spelling.
            .Append("	@jyokyo,             " & vbCrLf)
            .Append("	@DaihyoMitsumori,          " & vbCrLf)
            .Append("	@MitsumoriSyoninTantoCD,   " & vbCrLf)
            .Append("	@MitsumoriSyoninHizuke,    " & vbCrLf)
            .Append("	@MitsumoriSyoninSetteiCD,  " & vbCrLf)
            .Append("	@MitsumoriSyoninJotaiCD,   " & vbCrLf)
            .Append("	@JyucyuSyoninTantoCD,      " & vbCrLf)
            .Append("	@JyucyuSyoninHizuke,       " & vbCrLf)
            .Append("	@JyucyuSyoninSetteiCD,     " & vbCrLf)
            .Append("	@JyucyuSyoninJotaiCD,      " & vbCrLf)
            .Append("	@SoshinTanmatsuNo,         " & vbCrLf)
            .Append("	@SoshinBi,         " & vbCrLf)
            .Append("	@SoshinJikan,      " & vbCrLf)
            .Append("	@TatemonoNo,       " & vbCrLf)
            .Append("	@TatemonoMei,      " & vbCrLf)
            .Append("	@AnkenNo,      " & vbCrLf)
            .Append("	@TorokuBi,         " & vbCrLf)
            .Append("	@KoshinBi,         " & vbCrLf)
            .Append("	@TorokuUser,         " & vbCrLf)
            .Append("	@KoshinUser,         " & vbCrLf)
            .Append("	@DelFlg,             " & vbCrLf)
            .Append("	@BukkenTorokuBi,     " & vbCrLf)
            .Append("	@BukkenKoshinBi,     " & vbCrLf)
            .Append("	@BukkenTorokuUser,   " & vbCrLf)
            ' The final placeholder has no trailing comma, matching 物件更新ユーザ as the last column.
            .Append("	@BukkenKoshinUser    " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        ' Only the text is returned; no connection or parameters are touched here.
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Wraps the transactional Update overload in a connection and transaction of its own, so one
    ''' call stores one entity atomically; the result is whatever that overload returns.
    ''' </summary>
    Public Function Update(ByVal entity As SytaVan.Entity.entityMitsumoriHyoshi2) As Integer
        Dim cn As System.Data.IDbConnection
        ' Stays 0 until the overload returns; on failure the method rethrows, so 0 is never handed
        ' back for an error.
        Dim rtn As Integer = 0

        ' The connection is obtained with fixed arguments for SQL Server; this call sits outside
        ' the Try, so if it throws there is nothing yet to roll back or dispose.
        cn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
        ' Starting at Nothing lets Catch and Finally tell whether BeginTransaction actually ran
        ' before they touch the transaction.
        Dim tran As System.Data.IDbTransaction = Nothing

        Try
            ' Opening inside the Try means a failed Open still reaches Finally and disposes the
            ' connection, while the Catch skips Rollback because tran is still Nothing.
            cn.Open()
            ' ReadCommitted means only committed data from other sessions is read during the work
            ' done by the overload.
            tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            ' All database work happens in the overload that receives the open transaction; its
            ' return value becomes this method's result.
            rtn = Update(tran, entity)

            ' Commit runs only if the overload returned without throwing, so a partial write is
            ' never committed.
            tran.Commit()

        Catch ex As Exception
            ' The guard covers failures that happen before BeginTransaction succeeds, when there
            ' is no transaction to roll back.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace intact, so callers
            ' see the real cause and the Return below is never reached.
            Throw
        Finally
            ' Finally runs on both success and failure; the transaction is disposed before the
            ' connection it belongs to.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            ' Disposing the connection closes it, including after a failed Open.
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' Reached only after a successful commit; for example, if the overload returned 1, callers
        ' receive 1.
        Return rtn
    End Function
#End Region

End Class
End Namespace
