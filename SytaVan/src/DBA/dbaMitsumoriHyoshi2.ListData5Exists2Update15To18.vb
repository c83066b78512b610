' Reads, checks and rewrites rows of 見積表紙データ２ for one partial class, with every statement sent
' over the connection from GetConnection("1", "大手門"). Each public method binds its values as
' parameters and hands them, with SQL text from a matching private builder, to the base class
' helpers ExecuteDataset, ExecuteScalar or ExecuteNonQuery. The list query joins case data from
' 案件情報 and can filter on a start date. The updates either change one quotation by 見積番号 or change
' every row of one customer code. Update15 and Update16 also have overloads that open, commit or
' roll back their own transaction; the other updates run inside a transaction the caller owns.
Option Strict Off
Option Explicit On

Imports System.Text

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen

Namespace DBA

    Partial Public Class dbaMitsumoriHyoshi2
        Inherits DataAccessBase

        ''' <summary>
        ''' 見積表紙データ２Update用SQL文を生成する
        ''' </summary>
        ''' <returns>見積表紙データ２Update用SQL</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Private Function CreateUpdateSQL14() As String
            ' Builds a full-row UPDATE that overwrites every listed column of one quotation. The
            ' caller must bind a parameter for every placeholder used here.
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' @MitsumoriNo is used both here and in the WHERE clause, so the key column is
                ' rewritten with its own value and never changes.
                .Append(" 見積番号                 = @MitsumoriNo,  " & vbCrLf)
                .Append(" 見積管理番号             = @MitsumoriKanriNo,  " & vbCrLf)
                .Append(" 見積日付                 = @MitsumoriDate,  " & vbCrLf)
                .Append(" 担当者コード             = @TantoCode,  " & vbCrLf)
                .Append(" 担当者名                 = @TantoName,  " & vbCrLf)
                .Append(" 見積種類                 = @MitsumoriSyurui,  " & vbCrLf)
                .Append(" 更新日付                 = @RevDate,  " & vbCrLf)
                .Append(" 得意先コード             = @TokuisakiCode,  " & vbCrLf)
                .Append(" 得意先名称               = @TokuisakiName,  " & vbCrLf)
                .Append(" 得意先名称2              = @TokuisakiMei2,  " & vbCrLf)
                .Append(" 得意先担当者             = @TokuisakiTanto,  " & vbCrLf)
                .Append(" 工事名                   = @KojiName,  " & vbCrLf)
                .Append(" 工事名２                 = @KojiName2,  " & vbCrLf)
                .Append(" 施工場所                 = @SekouBasyo,  " & vbCrLf)
                .Append(" 工期                     = @Kouki,  " & vbCrLf)
                .Append(" 工期開始                 = @KoukiStart,  " & vbCrLf)
                .Append(" 工期終了                 = @KoukiEnd,  " & vbCrLf)
                .Append(" 支払条件                 = @ShiharaiJyoken,  " & vbCrLf)
                .Append(" 有効期限                 = @YukoKigen,  " & vbCrLf)
                .Append(" 備考１                   = @Biko1,  " & vbCrLf)
                .Append(" 備考２                   = @Biko2,  " & vbCrLf)
                .Append(" 備考３                   = @Biko3,  " & vbCrLf)
                .Append(" 備考４                   = @Biko4,  " & vbCrLf)
                .Append(" 備考５                   = @Biko5,  " & vbCrLf)
                .Append(" 備考検索ワーク           = @BikoWork,  " & vbCrLf)
                .Append(" 見積金額                 = @MitsumoriKin,  " & vbCrLf)
                .Append(" 原価金額                 = @GenkaKin,  " & vbCrLf)
                .Append(" 粗利金額                 = @ArariKin,  " & vbCrLf)
                .Append(" 粗利率                   = @ArariRitsu,  " & vbCrLf)
                .Append(" 税率                     = @ZeiRitsu,  " & vbCrLf)
                .Append(" 消費税                   = @SyohiZei,  " & vbCrLf)
                .Append(" 見積金額税込             = @MitsumoriKinZeikomi,  " & vbCrLf)
                .Append(" NET金額                  = @NetKingaku,  " & vbCrLf)
                .Append(" NET粗利金額              = @NetArariKingaku,  " & vbCrLf)
                .Append(" NET粗利率                = @NetArariRitsu,  " & vbCrLf)
                .Append(" 現在使用端末番号         = @ShiyoTanmatsu,  " & vbCrLf)
                .Append(" 部門コード               = @BumonCode,  " & vbCrLf)
                .Append(" 部門名称                 = @BumonName,  " & vbCrLf)
                .Append(" 工事区分１               = @KojiKubun1,  " & vbCrLf)
                .Append(" 工事区分１名称           = @KojiKubun1Name,  " & vbCrLf)
                .Append(" 工事区分２               = @KojiKubun2,  " & vbCrLf)
                .Append(" 工事区分２名称           = @KojiKubun2Name,  " & vbCrLf)
                .Append(" 契約金額                 = @KeiyakuKin,  " & vbCrLf)
                .Append(" 契約日                   = @KeiyakuDate,  " & vbCrLf)
                ' From 構造 through 落札会社 the values are written to 見積表紙データ２, while the list query in
                ' CreateListDataSQL5 reads the same column names from 案件情報.
                .Append(" 構造                     = @Kouzou,  " & vbCrLf)
                .Append(" 用途                     = @Youto,  " & vbCrLf)
                .Append(" 地上階数                 = @ChijyouKaisu,  " & vbCrLf)
                .Append(" 地下階数                 = @ChikaKaisu,  " & vbCrLf)
                .Append(" 高さ                     = @Takasa,  " & vbCrLf)
                .Append(" 棟屋                     = @Muneya,  " & vbCrLf)
                .Append(" 棟数                     = @Munesu,  " & vbCrLf)
                .Append(" 戸数                     = @Kosu,  " & vbCrLf)
                .Append(" 敷地面積                 = @Shikichi,  " & vbCrLf)
                .Append(" 建設面積                 = @Kensetsu,  " & vbCrLf)
                .Append(" 延床面積                 = @Nobetoko,  " & vbCrLf)
                .Append(" 建蔽率                   = @Kenpei,  " & vbCrLf)
                .Append(" 坪原価                   = @TsuboGenka,  " & vbCrLf)
                .Append(" 坪提出                   = @TsuboTeisyutu,  " & vbCrLf)
                .Append(" 入札日                   = @NyusatsuDate,  " & vbCrLf)
                .Append(" 入札金額                 = @NyusatsuKin,  " & vbCrLf)
                .Append(" 落札日                   = @RakusatsuDate,  " & vbCrLf)
                .Append(" 落札金額                 = @RakusatsuKin,  " & vbCrLf)
                .Append(" 落札会社                 = @RakusatsuKaisya,  " & vbCrLf)
                .Append(" 特記事項101              = @Toki01,  " & vbCrLf)
                .Append(" 特記事項102              = @Toki02,  " & vbCrLf)
                .Append(" 特記事項103              = @Toki03,  " & vbCrLf)
                .Append(" 特記事項104              = @Toki04,  " & vbCrLf)
                .Append(" 特記事項105              = @Toki05,  " & vbCrLf)
                .Append(" 特記事項106              = @Toki06,  " & vbCrLf)
                .Append(" 特記事項107              = @Toki07,  " & vbCrLf)
                .Append(" 特記事項108              = @Toki08,  " & vbCrLf)
                .Append(" 特記事項109              = @Toki09,  " & vbCrLf)
                .Append(" 特記事項110              = @Toki10,  " & vbCrLf)
                ' These ten columns carry the names that CreateListDataSQL5 gives to
                ' 案件情報.案件特記事項01–10 through aliases, so a row read by that query maps onto these
                ' placeholders by name.
                .Append(" 特記事項201              = @Toki201,  " & vbCrLf)
                .Append(" 特記事項202              = @Toki202,  " & vbCrLf)
                .Append(" 特記事項203              = @Toki203,  " & vbCrLf)
                .Append(" 特記事項204              = @Toki204,  " & vbCrLf)
                .Append(" 特記事項205              = @Toki205,  " & vbCrLf)
                .Append(" 特記事項206              = @Toki206,  " & vbCrLf)
                .Append(" 特記事項207              = @Toki207,  " & vbCrLf)
                .Append(" 特記事項208              = @Toki208,  " & vbCrLf)
                .Append(" 特記事項209              = @Toki209,  " & vbCrLf)
                .Append(" 特記事項210              = @Toki210,  " & vbCrLf)
                .Append(" メモ01                   = @Memo1,  " & vbCrLf)
                .Append(" メモ02                   = @Memo2,  " & vbCrLf)
                .Append(" メモ03                   = @Memo3,  " & vbCrLf)
                .Append(" メモ04                   = @Memo4,  " & vbCrLf)
                .Append(" メモ05                   = @Memo5,  " & vbCrLf)
                .Append(" メモ06                   = @Memo6,  " & vbCrLf)
                .Append(" メモ07                   = @Memo7,  " & vbCrLf)
                .Append(" メモ08                   = @Memo8,  " & vbCrLf)
                .Append(" メモ09                   = @Memo9,  " & vbCrLf)
                .Append(" メモ10                   = @Memo10,  " & vbCrLf)
                .Append(" 見積仕様01               = @MitsumoriShiyo01,  " & vbCrLf)
                .Append(" 見積仕様02               = @MitsumoriShiyo02,  " & vbCrLf)
                .Append(" 見積仕様03               = @MitsumoriShiyo03,  " & vbCrLf)
                .Append(" 見積仕様04               = @MitsumoriShiyo04,  " & vbCrLf)
                .Append(" 見積仕様05               = @MitsumoriShiyo05,  " & vbCrLf)
                .Append(" 見積仕様06               = @MitsumoriShiyo06,  " & vbCrLf)
                .Append(" 見積仕様07               = @MitsumoriShiyo07,  " & vbCrLf)
                .Append(" 見積仕様08               = @MitsumoriShiyo08,  " & vbCrLf)
                .Append(" 見積仕様09               = @MitsumoriShiyo09,  " & vbCrLf)
                .Append(" 見積仕様10               = @MitsumoriShiyo10,  " & vbCrLf)
                .Append(" チェック0                = @Check0,  " & vbCrLf)
                .Append(" チェック1                = @Check1,  " & vbCrLf)
                .Append(" チェック2                = @Check2,  " & vbCrLf)
                .Append(" チェック3                = @Check3,  " & vbCrLf)
                .Append(" 工事データ有無           = @KojiDataUmu,  " & vbCrLf)
                .Append(" 工事番号                 = @KojiNo,  " & vbCrLf)
                .Append(" 工事台帳登録日           = @KojiDaicyoDate,  " & vbCrLf)
                .Append(" 状況コード               = @JyokyoCode,  " & vbCrLf)
                .Append(" 状況                     = @jyokyo,  " & vbCrLf)
                .Append(" 代表見積                 = @DaihyoMitsumori,  " & vbCrLf)
                .Append(" 見積承認申請担当者コード = @MitsumoriSyoninTantoCD,  " & vbCrLf)
                .Append(" 見積承認申請日付         = @MitsumoriSyoninHizuke,  " & vbCrLf)
                .Append(" 見積承認設定コード       = @MitsumoriSyoninSetteiCD,  " & vbCrLf)
                .Append(" 見積承認状態コード       = @MitsumoriSyoninJotaiCD,  " & vbCrLf)
                .Append(" 受注承認申請担当者コード = @JyucyuSyoninTantoCD,  " & vbCrLf)
                .Append(" 受注承認申請日付         = @JyucyuSyoninHizuke,  " & vbCrLf)
                .Append(" 受注承認設定コード       = @JyucyuSyoninSetteiCD,  " & vbCrLf)
                .Append(" 受注承認状態コード       = @JyucyuSyoninJotaiCD,  " & vbCrLf)
                .Append(" 送信端末番号             = @SoshinTanmatsuNo,  " & vbCrLf)
                .Append(" 送信日                   = @SoshinBi,  " & vbCrLf)
                .Append(" 送信時間                 = @SoshinJikan,  " & vbCrLf)
                .Append(" 建物番号                 = @TatemonoNo,  " & vbCrLf)
                .Append(" 建物名称                 = @TatemonoMei,  " & vbCrLf)
                .Append(" 登録日                   = @TorokuBi,  " & vbCrLf)
                ' 更新日 is a separate column from 更新日付, which is set above, so both values have to
                ' be supplied.
                .Append(" 更新日                   = @KoshinBi,  " & vbCrLf)
                .Append(" 登録ユーザ               = @TorokuUser,  " & vbCrLf)
                .Append(" 更新ユーザ               = @KoshinUser,  " & vbCrLf)
                .Append(" 案件番号                 = @AnkenNo,  " & vbCrLf)
                .Append(" 削除フラグ               = @DelFlg,  " & vbCrLf)
                .Append(" 物件登録日               = @BukkenTorokuBi,  " & vbCrLf)
                .Append(" 物件更新日               = @BukkenKoshinBi,  " & vbCrLf)
                .Append(" 物件登録ユーザ           = @BukkenTorokuUser,  " & vbCrLf)
                ' This is the last SET item and has no trailing comma, so any column added after
                ' it must add a comma here.
                .Append(" 物件更新ユーザ           = @BukkenKoshinUser  " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' If no row has this 見積番号, the statement changes nothing and affects 0 rows; no
                ' row is inserted.
                .Append("	見積番号               =  @MitsumoriNo        " & vbCrLf)
            End With

            ' Only the SQL text is returned. Binding the values and running the statement are left
            ' to the caller.
            Return sql.ToString

        End Function


        ''' <summary>
        ''' 一覧データ取得用関数
        ''' </summary>
        ''' <param name="strRevDate_F">scRevDate_F（From）</param>
        ''' <returns>一覧データが入ったDataTable</returns>
        ''' <remarks></remarks>
        Public Function SelectListData5(ByVal strRevDate_F As String) As DataTable
            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL文中の条件にパラメータを設定する
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim params(0) As IDataParameter
            '更新日From
            params(0) = CreateHasSettedParameter("@strRevDate_F", strRevDate_F)


            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL発行
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim ds As DataSet

            ' Returns list rows newer than an optional start date. The same string serves two
            ' roles: CreateListDataSQL5 uses it only to decide whether to add the date clause, and
            ' the value reaches SQL only through the bound @strRevDate_F parameter.
            ds = ExecuteDataset(GetConnection("1", "大手門"), CommandType.Text, CreateListDataSQL5(strRevDate_F), params)

            ' A missing dataset, a missing table and a table with zero rows all give Nothing, so
            ' callers must test for Nothing and will never receive an empty DataTable.
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing
            ' Only the first result table is returned; the query produces a single result set.
            Return ds.Tables(0)

        End Function

        ''' <summary>
        ''' 一覧データ取得用SQL文を生成する
        ''' </summary>
        ''' <param name="strRevDate_F">更新日From</param>
        ''' <returns>一覧データ取得用SQL</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/20
        ''' </history>
        Private Function CreateListDataSQL5(ByVal strRevDate_F As String) As String
            ' Builds the list SELECT. It returns quotation columns plus case columns from the
            ' joined 案件情報, and adds a date filter only when a start date is given.
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("Select " & vbCrLf)
                ' The columns of 見積表紙データ２ are qualified with the table name because the join
                ' brings in a second table.
                .Append("   見積表紙データ２.見積番号, " & vbCrLf)
                .Append("   見積表紙データ２.見積管理番号, " & vbCrLf)
                .Append("   見積表紙データ２.見積日付, " & vbCrLf)
                .Append("   見積表紙データ２.担当者コード, " & vbCrLf)
                .Append("   見積表紙データ２.担当者名, " & vbCrLf)
                .Append("   見積表紙データ２.見積種類, " & vbCrLf)
                .Append("   見積表紙データ２.更新日付, " & vbCrLf)
                .Append("   見積表紙データ２.得意先コード, " & vbCrLf)
                .Append("   見積表紙データ２.得意先名称, " & vbCrLf)
                .Append("   見積表紙データ２.得意先名称2, " & vbCrLf)
                .Append("   見積表紙データ２.得意先担当者, " & vbCrLf)
                .Append("   見積表紙データ２.工事名, " & vbCrLf)
                .Append("   見積表紙データ２.工事名２, " & vbCrLf)
                .Append("   見積表紙データ２.施工場所, " & vbCrLf)
                .Append("   見積表紙データ２.工期, " & vbCrLf)
                .Append("   見積表紙データ２.工期開始, " & vbCrLf)
                .Append("   見積表紙データ２.工期終了, " & vbCrLf)
                .Append("   見積表紙データ２.支払条件, " & vbCrLf)
                .Append("   見積表紙データ２.有効期限, " & vbCrLf)
                .Append("   見積表紙データ２.備考１, " & vbCrLf)
                .Append("   見積表紙データ２.備考２, " & vbCrLf)
                .Append("   見積表紙データ２.備考３, " & vbCrLf)
                .Append("   見積表紙データ２.備考４, " & vbCrLf)
                .Append("   見積表紙データ２.備考５, " & vbCrLf)
                .Append("   見積表紙データ２.備考検索ワーク, " & vbCrLf)
                .Append("   見積表紙データ２.見積金額, " & vbCrLf)
                .Append("   見積表紙データ２.原価金額, " & vbCrLf)
                .Append("   見積表紙データ２.粗利金額, " & vbCrLf)
                .Append("   見積表紙データ２.粗利率, " & vbCrLf)
                .Append("   見積表紙データ２.税率, " & vbCrLf)
                .Append("   見積表紙データ２.消費税, " & vbCrLf)
                .Append("   見積表紙データ２.NET金額, " & vbCrLf)
                .Append("   見積表紙データ２.NET粗利金額, " & vbCrLf)
                .Append("   見積表紙データ２.NET粗利率, " & vbCrLf)
                .Append("   見積表紙データ２.現在使用端末番号, " & vbCrLf)
                .Append("   見積表紙データ２.部門コード, " & vbCrLf)
                .Append("   見積表紙データ２.部門名称, " & vbCrLf)
                .Append("   見積表紙データ２.工事区分１, " & vbCrLf)
                .Append("   見積表紙データ２.工事区分１名称, " & vbCrLf)
                .Append("   見積表紙データ２.工事区分２, " & vbCrLf)
                .Append("   見積表紙データ２.工事区分２名称, " & vbCrLf)
                .Append("   見積表紙データ２.契約金額, " & vbCrLf)
                .Append("   見積表紙データ２.契約日, " & vbCrLf)
                ' These columns come from 案件情報. Because of the LEFT OUTER JOIN below, they are
                ' NULL for quotations with no matching 案件番号.
                .Append("   案件情報.構造, " & vbCrLf)
                .Append("   案件情報.用途, " & vbCrLf)
                .Append("   案件情報.地上階数, " & vbCrLf)
                .Append("   案件情報.地下階数, " & vbCrLf)
                .Append("   案件情報.高さ, " & vbCrLf)
                .Append("   案件情報.棟屋, " & vbCrLf)
                .Append("   案件情報.棟数, " & vbCrLf)
                .Append("   案件情報.戸数, " & vbCrLf)
                .Append("   案件情報.敷地面積, " & vbCrLf)
                .Append("   案件情報.建設面積, " & vbCrLf)
                .Append("   案件情報.延床面積, " & vbCrLf)
                .Append("   案件情報.建蔽率, " & vbCrLf)
                .Append("   案件情報.坪原価, " & vbCrLf)
                .Append("   案件情報.坪提出, " & vbCrLf)
                .Append("   案件情報.入札日, " & vbCrLf)
                .Append("   案件情報.入札金額, " & vbCrLf)
                .Append("   案件情報.落札日, " & vbCrLf)
                .Append("   案件情報.落札金額, " & vbCrLf)
                .Append("   案件情報.落札会社, " & vbCrLf)
                ' The five 商談 date/type/content sets are returned for display but have no
                ' counterpart in the SET list of CreateUpdateSQL14.
                .Append("   案件情報.商談日付01, " & vbCrLf)
                .Append("   案件情報.商談区分01, " & vbCrLf)
                .Append("   案件情報.商談内容01, " & vbCrLf)
                .Append("   案件情報.商談日付02, " & vbCrLf)
                .Append("   案件情報.商談区分02, " & vbCrLf)
                .Append("   案件情報.商談内容02, " & vbCrLf)
                .Append("   案件情報.商談日付03, " & vbCrLf)
                .Append("   案件情報.商談区分03, " & vbCrLf)
                .Append("   案件情報.商談内容03, " & vbCrLf)
                .Append("   案件情報.商談日付04, " & vbCrLf)
                .Append("   案件情報.商談区分04, " & vbCrLf)
                .Append("   案件情報.商談内容04, " & vbCrLf)
                .Append("   案件情報.商談日付05, " & vbCrLf)
                .Append("   案件情報.商談区分05, " & vbCrLf)
                .Append("   案件情報.商談内容05, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項101, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項102, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項103, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項104, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項105, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項106, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項107, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項108, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項109, " & vbCrLf)
                .Append("   見積表紙データ２.特記事項110, " & vbCrLf)
                ' The aliases rename the case notes 01–10 to 特記事項201–210 so they line up with the
                ' quotation's own 特記事項101–110 and with the @Toki201–@Toki210 placeholders.
                .Append("   案件情報.案件特記事項01 AS 特記事項201, " & vbCrLf)
                .Append("   案件情報.案件特記事項02 AS 特記事項202, " & vbCrLf)
                .Append("   案件情報.案件特記事項03 AS 特記事項203, " & vbCrLf)
                .Append("   案件情報.案件特記事項04 AS 特記事項204, " & vbCrLf)
                .Append("   案件情報.案件特記事項05 AS 特記事項205, " & vbCrLf)
                .Append("   案件情報.案件特記事項06 AS 特記事項206, " & vbCrLf)
                .Append("   案件情報.案件特記事項07 AS 特記事項207, " & vbCrLf)
                .Append("   案件情報.案件特記事項08 AS 特記事項208, " & vbCrLf)
                .Append("   案件情報.案件特記事項09 AS 特記事項209, " & vbCrLf)
                .Append("   案件情報.案件特記事項10 AS 特記事項210, " & vbCrLf)
                .Append("   見積表紙データ２.メモ01, " & vbCrLf)
                .Append("   見積表紙データ２.メモ02, " & vbCrLf)
                .Append("   見積表紙データ２.メモ03, " & vbCrLf)
                .Append("   見積表紙データ２.メモ04, " & vbCrLf)
                .Append("   見積表紙データ２.メモ05, " & vbCrLf)
                .Append("   見積表紙データ２.メモ06, " & vbCrLf)
                .Append("   見積表紙データ２.メモ07, " & vbCrLf)
                .Append("   見積表紙データ２.メモ08, " & vbCrLf)
                .Append("   見積表紙データ２.メモ09, " & vbCrLf)
                .Append("   見積表紙データ２.メモ10, " & vbCrLf)
                .Append("   見積表紙データ２.チェック0, " & vbCrLf)
                .Append("   見積表紙データ２.チェック1, " & vbCrLf)
                .Append("   見積表紙データ２.チェック2, " & vbCrLf)
                .Append("   見積表紙データ２.チェック3, " & vbCrLf)
                .Append("   見積表紙データ２.工事データ有無, " & vbCrLf)
                .Append("   見積表紙データ２.工事番号, " & vbCrLf)
                .Append("   見積表紙データ２.工事台帳登録日, " & vbCrLf)
                .Append("   見積表紙データ２.状況コード, " & vbCrLf)
                .Append("   見積表紙データ２.状況, " & vbCrLf)
                .Append("   見積表紙データ２.代表見積, " & vbCrLf)
                .Append("   見積表紙データ２.見積承認申請担当者コード, " & vbCrLf)
                .Append("   見積表紙データ２.見積承認申請日付, " & vbCrLf)
                .Append("   見積表紙データ２.見積承認設定コード, " & vbCrLf)
                .Append("   見積表紙データ２.見積承認状態コード, " & vbCrLf)
                .Append("   見積表紙データ２.受注承認申請担当者コード, " & vbCrLf)
                .Append("   見積表紙データ２.受注承認申請日付, " & vbCrLf)
                .Append("   見積表紙データ２.受注承認設定コード, " & vbCrLf)
                .Append("   見積表紙データ２.受注承認状態コード, " & vbCrLf)
                .Append("   見積表紙データ２.送信端末番号, " & vbCrLf)
                .Append("   見積表紙データ２.送信日, " & vbCrLf)
                ' 送信時間 is read here and written back by the full update (Update14).
                .Append("   見積表紙データ２.送信時間, " & vbCrLf)
                ' 建物番号 and 建物名称 are read from 案件情報 here, although CreateUpdateSQL14 writes columns
                ' of the same name in 見積表紙データ２.
                .Append("   案件情報.建物番号, " & vbCrLf)
                .Append("   案件情報.建物名称, " & vbCrLf)
                .Append("   見積表紙データ２.案件番号, " & vbCrLf)
                .Append("   見積表紙データ２.登録日, " & vbCrLf)
                .Append("   見積表紙データ２.更新日, " & vbCrLf)
                .Append("   見積表紙データ２.登録ユーザ, " & vbCrLf)
                .Append("   見積表紙データ２.更新ユーザ, " & vbCrLf)
                .Append("   見積表紙データ２.削除フラグ, " & vbCrLf)
                .Append("   見積表紙データ２.物件登録日, " & vbCrLf)
                .Append("   見積表紙データ２.物件更新日, " & vbCrLf)
                .Append("   見積表紙データ２.物件登録ユーザ, " & vbCrLf)
                .Append("   見積表紙データ２.物件更新ユーザ, " & vbCrLf)
                ' This is the last select item, with no trailing comma, and it comes directly
                ' before FROM.
                .Append("   見積表紙データ２.見積金額税込 " & vbCrLf)
                .Append("From " & vbCrLf)
                ' A LEFT OUTER JOIN keeps every quotation even when it has no case or its 案件番号 is
                ' NULL. If 案件情報 held several rows with the same 案件番号, one quotation would appear
                ' once for each of them.
                .Append("	見積表紙データ２ LEFT OUTER JOIN 案件情報 ON 見積表紙データ２.案件番号 = 案件情報.案件番号  " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' A comparison with NULL is not true, so rows whose 見積番号 is NULL are dropped along
                ' with rows where it is an empty string.
                .Append("   (見積番号 <> '') " & vbCrLf)
                .Append(" AND " & vbCrLf)
                ' Rows whose 削除フラグ equals 'False' are kept, so rows flagged as deleted never
                ' appear in the list.
                .Append("  (見積表紙データ２.削除フラグ = 'False') " & vbCrLf)
                ' In Visual Basic a String compared with Nothing is treated as an empty string, so
                ' both Nothing and "" leave the date filter out and return all rows that are not
                ' deleted.
                If strRevDate_F <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    ' CONVERT style 111 renders the date as yyyy/mm/dd and drops any time part.
                    ' The comparison is then between strings, so @strRevDate_F must use the same
                    ' zero-padded yyyy/mm/dd form for string order to match date order. The given
                    ' day itself is included.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 見積表紙データ２.物件更新日, 111), 1, 10)) >= @strRevDate_F) " & vbCrLf)
                End If
                ' The rows are sorted by 見積番号 only; rows that share a 見積番号 come back in no defined
                ' order.
                .Append("Order By            " & vbCrLf)
                .Append("	見積番号         " & vbCrLf)
            End With

            ' The result holds no values. @strRevDate_F appears in the text only when the filter
            ' was added, and SelectListData5 binds that parameter in every case.
            Return sql.ToString
        End Function

        ''' <summary>
        ''' 得意先存在確認（得意先一覧呼出時の下段一覧）
        ''' </summary>
        ''' <param name="TokuiCD">得意先コード</param>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Function Exists2(ByVal TokuiCD As String) As Boolean
            ' Tells whether any quotation uses the given customer code. It counts matching rows
            ' with a scalar query and turns that count into a Boolean.
            Dim count As String

            Dim params(4) As IDataParameter
            params(0) = CreateHasSettedParameter("@TokuiCD", TokuiCD)

            ' The COUNT(*) scalar arrives as an Object and is turned into a String before the
            ' Boolean conversion below.
            count = ConvNullToString(ExecuteScalar(GetConnection("1", "大手門"), CommandType.Text, CreateExistsSQL2(), params), "")

            ' The Visual Basic conversion of a numeric string to Boolean treats zero as False and
            ' any other number as True. For example, "0" gives False and "3" gives True.
            Return CType(count, Boolean)

        End Function

        ''' <summary>
        ''' 存在チェック
        ''' </summary>
        ''' <returns>存在チェックSQL</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Private Function CreateExistsSQL2() As String
            ' No filter on 削除フラグ is applied, so quotations flagged as deleted still count as using
            ' the customer code.
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("SELECT COUNT(*) FROM 見積表紙データ２ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' An exact match on 得意先コード is used, with no wildcard or trimming.
                .Append("	得意先コード = @TokuiCD " & vbCrLf)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 見積表紙データ２得意先Update用関数２
        ''' </summary>
        ''' <param name="entity">見積表紙データ２のエンティティ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Public Overloads Function Update15(ByVal entity As entityMitsumoriHyoshi2) As Integer
            ' Runs the transactional Update15 in its own transaction and returns the number of
            ' rows it changed. The transaction is committed on success, rolled back on any
            ' exception, and in every case the transaction and connection are disposed.
            Dim cn As IDbConnection
            Dim cnt As Integer = 0

            ' The connection is obtained before the Try block. If this call fails, the exception
            ' leaves the method before any transaction exists.
            cn = GetConnection("1", "大手門")
            Dim tran As IDbTransaction = Nothing  'トランザクション

            Try
                '''''''''''''''''''''''''''''''
                ' DBオープン
                '''''''''''''''''''''''''''''''
                cn.Open()
                'トランザクションオブジェクト作成
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The work is done by the overload that takes a transaction, so the same update
                ' can also be part of a larger transaction a caller controls.
                cnt = Update15(tran, entity)

                'COMMIT
                tran.Commit()

            Catch ex As Exception
                ' Rollback runs only if BeginTransaction succeeded. A failure in Open leaves tran
                ' as Nothing, and then only disposal happens.
                If Not IsNothing(tran) Then tran.Rollback()  'ROLLBACK
                ' A bare Throw rethrows the original exception with its stack trace, so callers
                ' see the database error and not a wrapped one.
                Throw
            Finally
                ' The transaction is disposed before the connection that owns it.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            ' This line is reached only after a successful commit, so the value is the row count
            ' from the committed update.
            Return cnt
        End Function

        ''' <summary>
        ''' 見積表紙データ２得意先Update用関数
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データのエンティティ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Public Overloads Function Update15(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer
            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL文中の条件にパラメータを設定する
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim params(3) As IDataParameter

            ' The new customer code to write.
            params(0) = CreateHasSettedParameter("TokuisakiCode", entity.TokuisakiCode)    '得意先コード
            ' The customer code to replace. For example, TokuisakiCode2 "A001" and TokuisakiCode
            ' "B002" move every quotation of A001 to B002.
            params(1) = CreateHasSettedParameter("TokuisakiCode2", entity.TokuisakiCode2)    '得意先コード

            ' Returns the number of rows whose 得意先コード matched the old code. That is 0 when no
            ' quotation uses it, and the count is the same even if the new and old codes are
            ' equal.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL15(), params)
        End Function

        ''' <summary>
        ''' 見積表紙データ２得意先Update用SQL生成関数
        ''' </summary>
        ''' <returns>
        ''' 見積表紙データUpdate用SQL
        ''' </returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Private Function CreateUpdateSQL15() As String
            ' Builds an UPDATE that re-keys 得意先コード on every matching row, not on a single
            ' quotation. Only 得意先コード changes; the stored customer names are left as they are.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	得意先コード     = @TokuisakiCode   " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' The WHERE clause uses the old code (@TokuisakiCode2), while SET uses the new
                ' one.
                .Append("	得意先コード     = @TokuisakiCode2  " & vbCrLf)
            End With

            Return sql.ToString()
        End Function

        ''' <summary>
        ''' 見積表紙データ２得意先名称Update用関数
        ''' </summary>
        ''' <param name="entity">見積表紙データ２のエンティティ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Public Overloads Function Update16(ByVal entity As entityMitsumoriHyoshi2) As Integer
            ' Has the same open, commit, rollback and dispose pattern as the Update15 wrapper,
            ' around the transactional Update16.
            Dim cn As IDbConnection
            Dim cnt As Integer = 0

            cn = GetConnection("1", "大手門")
            Dim tran As IDbTransaction = Nothing  'トランザクション

            Try
                '''''''''''''''''''''''''''''''
                ' DBオープン
                '''''''''''''''''''''''''''''''
                cn.Open()
                'トランザクションオブジェクト作成
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The changed-row count is taken inside the transaction and returned only after
                ' the commit succeeds.
                cnt = Update16(tran, entity)

                'COMMIT
                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()  'ROLLBACK
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return cnt
        End Function


        ''' <summary>
        ''' 見積表紙データ２得意先名称Update用関数
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データのエンティティ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Public Overloads Function Update16(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer
            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL文中の条件にパラメータを設定する
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim params(3) As IDataParameter

            ' The code whose rows receive the name; it is used only in the WHERE clause.
            params(0) = CreateHasSettedParameter("TokuisakiCode", entity.TokuisakiCode)    '得意先コード
            ' The new name written to 得意先名称 on every row with that code.
            params(1) = CreateHasSettedParameter("TokuisakiName", entity.TokuisakiName)    '得意先名

            ' Returns the number of quotations of that customer whose name was overwritten.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL16(), params)
        End Function

        ''' <summary>
        ''' 見積表紙データ２得意先名Update用SQL生成関数
        ''' </summary>
        ''' <returns>
        ''' 見積表紙データ２Update用SQL
        ''' </returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2012/11/22
        ''' </history>
        Private Function CreateUpdateSQL16() As String
            ' Builds an UPDATE that copies one customer name onto all quotations of that customer
            ' code. 得意先名称2 and 得意先担当者 are not changed.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	得意先名称     = @TokuisakiName   " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                .Append("	得意先コード   = @TokuisakiCode  " & vbCrLf)
            End With

            Return sql.ToString()

        End Function


        ''' <summary>
        ''' 見積表紙データ２工事番号Update用関数
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データのエンティティ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2013/12/11
        ''' </history>
        Public Overloads Function Update17(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer

            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL文中の条件にパラメータを設定する
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim params(4) As IDataParameter

            ' Records a construction number and ledger date on one quotation and stamps 更新日 and
            ' 更新ユーザ. It runs only in the caller's transaction, so commit and rollback belong to
            ' the caller.
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                       '見積番号
            ' A value equal to Nothing (the default of its type) is sent as DBNull, so the column
            ' is stored as NULL rather than as a default value.
            If entity.KoshinBi = Nothing Then
                params(1) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)                       '更新日
            Else
                params(1) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)                       '更新日
            End If
            params(2) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                    '更新ユーザ
            params(3) = CreateHasSettedParameter("@KojiNo", entity.KojiNo)                            '工事番号
            ' The same Nothing-to-DBNull rule applies to the ledger date. KojiNo and KoshinUser
            ' are passed through as they are.
            If entity.KojiDaicyoDate = Nothing Then
                params(4) = CreateHasSettedParameter("@KojiDaicyoDate", DBNull.Value)                '工事台帳登録日
            Else
                params(4) = CreateHasSettedParameter("@KojiDaicyoDate", entity.KojiDaicyoDate)                '工事台帳登録日
            End If

            ' Returns 1 when the quotation exists (見積番号 is the only key) and 0 when it does not.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL17(), params)

        End Function

        ''' <summary>
        ''' 見積表紙データ２工事番号Update用SQL生成関数
        ''' </summary>
        ''' <returns>
        ''' 見積表紙データ２Update用SQL
        ''' </returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2013/12/11
        ''' </history>
        Private Function CreateUpdateSQL17() As String
            ' Builds an UPDATE of four columns for one quotation. All other columns, including the
            ' totals and 削除フラグ, keep their values.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 工事番号               =  @KojiNo,             " & vbCrLf)
                .Append(" 工事台帳登録日     =  @KojiDaicyoDate,          " & vbCrLf)
                .Append(" 更新日                  =  @KoshinBi,          " & vbCrLf)
                .Append(" 更新ユーザ           =  @KoshinUser        " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' The quotation is matched by 見積番号 alone.
                .Append("	見積番号           =  @MitsumoriNo       " & vbCrLf)
            End With

            Return sql.ToString

        End Function


        ''' <summary>
        ''' 見積金額Update用関数
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="strMitsumoriNo">更新対象の見積番号</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2014/10/24
        ''' </history>
        Public Function Update18(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String) As Integer

            '''''''''''''''''''''''''''''''''''''''''''''
            ' SQL文中の条件にパラメータを設定する
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim params(0) As IDataParameter

            ' Resets the totals of one quotation inside the caller's transaction. Only the
            ' quotation number is bound, because the new values are literal zeros in the SQL.
            params(0) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)                       '見積番号

            ' Returns the number of rows changed by the reset, which is 0 when no quotation has
            ' that number.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL18(), params)

        End Function

        ''' <summary>
        ''' 見積金額Update用SQL生成関数
        ''' </summary>
        ''' <returns>
        ''' 見積表紙データ２Update用SQL
        ''' </returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 作成  2014/10/24
        ''' </history>
        Private Function CreateUpdateSQL18() As String
            ' Builds an UPDATE that writes literal zeros rather than parameters, so @MitsumoriNo
            ' is the only value the caller supplies.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' Clears all the totals of one quotation to zero, the same columns Update4 writes. 税率
                ' and every other column keep their values, and 更新日 and 更新ユーザ are not touched.
                .Append(" 見積金額               =  0,          " & vbCrLf)
                .Append(" 原価金額               =  0,          " & vbCrLf)
                .Append(" 粗利金額               =  0,          " & vbCrLf)
                .Append(" 粗利率                  =  0,          " & vbCrLf)
                .Append(" 消費税                  =  0,          " & vbCrLf)
                .Append(" 見積金額税込         =  0,          " & vbCrLf)
                .Append(" NET金額               =  0,          " & vbCrLf)
                .Append(" NET粗利金額           =  0,          " & vbCrLf)
                .Append(" NET粗利率            =  0           " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                ' Only the row whose 見積番号 matches is reset.
                .Append("	見積番号           =  @MitsumoriNo       " & vbCrLf)
            End With

            Return sql.ToString

        End Function

    End Class

End Namespace
