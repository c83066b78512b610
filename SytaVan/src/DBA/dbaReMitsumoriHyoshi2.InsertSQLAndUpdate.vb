' Builds the parameterised INSERT statement for the Re見積表紙データ２ table and runs an update of an
' entityMitsumoriHyoshi2 inside a database transaction. CreateInsertSQL only assembles and returns
' SQL text, so whoever executes it must bind a value to every @name it contains. The public Update
' gets a SQL Server connection from Helper, opens it, and starts a ReadCommitted transaction. It
' passes that transaction and the entity to the Update overload that takes a transaction, then
' commits. On any exception it rolls back and rethrows, and it disposes the transaction and
' connection on every path. Option Strict Off lets code in this file use implicit narrowing
' conversions and late binding.
Option Strict Off
Imports System
Imports System.Data
Imports System.Text
Imports SytaVan.Entity
Imports MelleRa.DBA


Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits DataAccessBase

#Region "Insert文作成"

    ''' <summary>
    ''' Returns the full INSERT text with no values filled in, so the statement is the same on every
    ''' call. Each column in the first list is matched by position to the placeholder at the same
    ''' position in the VALUES list, and both lists hold 135 entries. Adding, removing or reordering
    ''' a column means making the same change at the same spot in the other list, or values land in
    ''' the wrong columns or the statement fails.
    ''' </summary>
    Private Function CreateInsertSQL() As String

        Const METHOD_NAME As String = "CreateInsertSQL"

        ' A StringBuilder avoids creating a new string for each of the roughly 275 appended
        ' fragments.
        Dim sbSQL As New System.Text.StringBuilder

        With sbSQL
            ' Each fragment ends with vbCrLf and most carry padding spaces, so the returned SQL is
            ' readable when logged; the database ignores the extra whitespace.
            .Append("INSERT INTO Re見積表紙データ２ " & vbCrLf)
            .Append("( " & vbCrLf)
            ' The first three columns pair with @MitsumoriNo, @MitsumoriKanriNo and
            ' @MitsumoriDate, in the same order as the VALUES list.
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
            ' 特記事項101 to 特記事項110 pair with @Toki01 to @Toki10, so the parameter numbers drop the
            ' leading 1 of the column numbers (for example, 特記事項105 takes @Toki05).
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
            ' 特記事項201 to 特記事項210 pair with @Toki201 to @Toki210, and here the parameter numbers
            ' match the column numbers exactly.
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
            ' メモ01 to メモ10 pair with @Memo1 to @Memo10, so the parameter names have no leading
            ' zero (メモ03 takes @Memo3), while the 見積仕様 columns that follow keep two digits
            ' (@MitsumoriShiyo03).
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
            .Append("	チェック0,         " & vbCrLf)
            .Append("	チェック1,         " & vbCrLf)
            .Append("	チェック2,         " & vbCrLf)
            .Append("	チェック3,         " & vbCrLf)
            ' 工事データ有無 through 代表見積 pair with @KojiDataUmu, @KojiNo, @KojiDaicyoDate, @JyokyoCode,
            ' @jyokyo and @DaihyoMitsumori; @jyokyo is the one lower-case name, and the binding
            ' side must use it as written.
            .Append("	工事データ有無,    " & vbCrLf)
            .Append("	工事番号,          " & vbCrLf)
            .Append("	工事台帳登録日,    " & vbCrLf)
            .Append("	状況コード,        " & vbCrLf)
            .Append("	状況,              " & vbCrLf)
            .Append("	代表見積,          " & vbCrLf)
            ' The approval group is two blocks of four columns each (requester code, date, setting
            ' code and state code), one block for the estimate and one for the order. Each block
            ' pairs with the matching …TantoCD, …Hizuke, …SetteiCD and …JotaiCD parameters.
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
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ,       " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	物件登録日,       " & vbCrLf)
            .Append("	物件更新日,       " & vbCrLf)
            .Append("	物件登録ユーザ,         " & vbCrLf)
            ' The last column has no trailing comma because a comma before the closing parenthesis
            ' would be a syntax error; a column added after it needs a comma here.
            .Append("	物件更新ユーザ          " & vbCrLf)
            .Append(") " & vbCrLf)
            ' The VALUES list holds only named placeholders, so this method puts no user data into
            ' the SQL text.
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Placeholders use the @name form that SQL Server expects for named parameters, and
            ' each one must have a bound value or execution fails.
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
            .Append("	@TorokuBi,         " & vbCrLf)
            .Append("	@KoshinBi,         " & vbCrLf)
            .Append("	@TorokuUser,         " & vbCrLf)
            .Append("	@KoshinUser,         " & vbCrLf)
            .Append("	@DelFlg,             " & vbCrLf)
            .Append("	@BukkenTorokuBi,     " & vbCrLf)
            .Append("	@BukkenKoshinBi,     " & vbCrLf)
            .Append("	@BukkenTorokuUser,   " & vbCrLf)
            ' Like the last column, the last placeholder has no trailing comma; a new placeholder
            ' added after it needs a comma here.
            .Append("	@BukkenKoshinUser    " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        ' Returns the assembled text; no connection or command is touched here.
        Return sbSQL.ToString

    End Function

#End Region

    ''' <summary>
    ''' Returns the integer produced by the transaction-taking Update overload, and does so only if
    ''' the commit succeeds; on failure the exception reaches the caller, so the initial 0 is never
    ''' returned from an error.
    ''' </summary>
    Public Function Update(ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim _ret As Integer = 0
        ' The connection comes back unopened and is opened inside the Try, so a failure in Open
        ' still passes through the Finally that disposes it.
        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim tn As IDbTransaction = Nothing

        Try
            'トランザクション開始
            cn.Open()
            ' The transaction is created only after Open succeeds. If Open throws, tn stays
            ' Nothing and the Catch skips Rollback.
            tn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' All statements of the work run in this one transaction, so either they all commit
            ' together or the rollback below undoes them all.
            _ret = Me.Update(tn, entity)

            ' Commit happens only if the overload returns without throwing; an exception from
            ' Commit itself is also caught below and triggers a rollback.
            tn.Commit()

        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tn) Then
                ' Undoes any changes made before the failure so that no partial update is left in
                ' the table.
                tn.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace, so the caller
            ' sees the real cause rather than a wrapped one.
            Throw

        Finally
            ' Disposal runs after both commit and rollback, and the Nothing checks cover the path
            ' where Open failed before a transaction existed.
            If Not IsNothing(tn) Then
                tn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        ' Reached only when the commit succeeded, so the value reflects work that has been
        ' committed.
        Return _ret

    End Function


End Class
End Namespace
