' Writes one row into the 見積明細データ table from an entityMitsumoriMeisai. The one-argument Insert
' opens its own SQL Server connection and a ReadCommitted transaction, hands the work to the
' two-argument Insert, and then commits. On any exception it rolls back and rethrows. The
' two-argument Insert turns 113 entity properties into named parameters and runs the statement
' that CreateInsertSQL builds, inside whatever transaction the caller passes in. The column list,
' the VALUES placeholders and the parameter array are three parallel lists in the same order, so
' adding or removing a column means changing all three.
Imports System.Data.SqlClient
Imports System.Text
Imports SytaVan.Entity
Imports PELRIMEXUtility.Log
Imports PELRIMEXUtility.Message
Imports MelleRa.DBA


Namespace DBA
Partial Public Class dbaMitsumoriMeisai
    Inherits DataAccessBase

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="entity">登録データ</param>
    ''' <returns>登録件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMitsumoriMeisai) As Integer
        ' Holds the count from the transactional overload. It is returned only after a successful
        ' commit, because every failure path rethrows before reaching the Return.
        Dim srpCount As Integer = 0

        ' コネクションを取得
        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        ' トランザクション
        Dim tran As IDbTransaction = Nothing

        ' Open, BeginTransaction, the insert and Commit share one Try, so a failure at any step
        ' lands in the same Catch. If Open or BeginTransaction throws, tran is still Nothing and
        ' no rollback is attempted.
        Try
            ' DBオープン
            cn.Open()

            ' トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' 処理実行
            srpCount = Insert(tran, entity)

            ' コミット
            tran.Commit()

        Catch ex As Exception

            ' ロールバック
            If Not IsNothing(tran) Then
                ' Undoes the pending insert, so nothing from this call stays in the database when
                ' the statement or the commit throws.
                tran.Rollback()
            End If

            ' A bare Throw rethrows the original exception with its stack trace intact, so callers
            ' see the database error itself and never get a count back after a failure.
            Throw

        Finally
            ' This runs on success and on failure alike. The transaction is disposed before its
            ' connection, and the Nothing check covers the case where BeginTransaction was never
            ' reached.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If

            ' cn is assigned before the Try, so the connection is disposed even when Open itself
            ' threw.
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If

        End Try

        ' Reached only after a successful commit. The value is whatever Helper.ExecuteNonQuery
        ' reported for the single INSERT.
        Return srpCount
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">登録データ</param>
    ''' <returns>登録件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction _
        , ByVal entity As entityMitsumoriMeisai) As Integer

        ' パラメータ設定
        Dim params(112) As System.Data.IDataParameter
        ' This overload never opens, commits or rolls back anything: the caller owns tran and
        ' decides when to commit, so several inserts can share one transaction. params is declared
        ' with upper bound 112, so it has 113 slots, indices 0 to 112, one per column in
        ' CreateInsertSQL. For example, params(16) is @GenkaSuHokyu, the 17th placeholder, and it
        ' lands in the 17th column, 原価数量補給率.
        params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        params(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)
        params(3) = Helper.CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
        params(4) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
        params(5) = Helper.CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
        params(6) = Helper.CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
        params(7) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
        params(8) = Helper.CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
        params(9) = Helper.CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
        params(10) = Helper.CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
        params(11) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
        params(12) = Helper.CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
        params(13) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)
        params(14) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)
        ' Indices 15 to 35 carry quantities, rates, rounding settings and prices exactly as the
        ' entity already holds them. Nothing here recalculates or checks them, so the stored row
        ' reflects only what the caller set.
        params(15) = Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
        params(16) = Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
        params(17) = Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
        params(18) = Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
        params(19) = Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
        params(20) = Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
        params(21) = Helper.CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
        params(22) = Helper.CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
        params(23) = Helper.CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
        params(24) = Helper.CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
        params(25) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)
        params(26) = Helper.CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
        params(27) = Helper.CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
        params(28) = Helper.CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
        params(29) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
        params(30) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
        params(31) = Helper.CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
        params(32) = Helper.CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
        params(33) = Helper.CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
        params(34) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
        params(35) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
        ' The labor fields form three groups of code, name and 歩掛 at indices 36 to 44. Each group
        ' must stay aligned with the same-numbered columns 労務区分n, 労務区分名称n and 歩掛n.
        params(36) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
        params(37) = Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
        params(38) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
        params(39) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
        params(40) = Helper.CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
        params(41) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
        params(42) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
        params(43) = Helper.CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
        params(44) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
        params(45) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
        params(46) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
        params(47) = Helper.CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
        params(48) = Helper.CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
        params(49) = Helper.CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
        params(50) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
        params(51) = Helper.CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
        params(52) = Helper.CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
        params(53) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
        ' The nine 施工率 values map one to one onto columns 施工率1 to 施工率9, at indices 54 to 62.
        params(54) = Helper.CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
        params(55) = Helper.CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
        params(56) = Helper.CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
        params(57) = Helper.CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
        params(58) = Helper.CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
        params(59) = Helper.CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
        params(60) = Helper.CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
        params(61) = Helper.CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
        params(62) = Helper.CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
        params(63) = Helper.CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
        params(64) = Helper.CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
        params(65) = Helper.CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
        params(66) = Helper.CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
        params(67) = Helper.CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
        params(68) = Helper.CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
        params(69) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
        params(70) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
        params(71) = Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
        params(72) = Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
        params(73) = Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
        params(74) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
        params(75) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
        ' The 建設物価 and 積算資料 values each form a group of four: position, code, unit price and page.
        ' They fill indices 76 to 79 and 80 to 83 in the same order as their columns.
        params(76) = Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
        params(77) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
        params(78) = Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
        params(79) = Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
        params(80) = Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
        params(81) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
        params(82) = Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
        params(83) = Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
        ' Indices 84 to 95 repeat a four-field group three times. The matching SQL columns use
        ' full-width digits, such as メーカー１, while the parameter names use ASCII digits; the two
        ' sides are paired only by position.
        params(84) = Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)
        params(85) = Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
        params(86) = Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
        params(87) = Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
        params(88) = Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)
        params(89) = Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
        params(90) = Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
        params(91) = Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
        params(92) = Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)
        params(93) = Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
        params(94) = Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
        params(95) = Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
        params(96) = Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
        params(97) = Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
        params(98) = Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
        ' @CINetCode goes into the column spelled CINETコード. Parameter names never need to resemble
        ' column names, only the placeholders in the VALUES list.
        params(99) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)
        params(100) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
        params(101) = Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
        params(102) = Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
        params(103) = Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
        params(104) = Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
        params(105) = Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
        params(106) = Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
        params(107) = Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
        ' DateTime is a value type, so an entity whose TorokuBi was never assigned holds
        ' DateTime.MinValue rather than Nothing. That value is sent as DBNull so the column
        ' receives NULL instead of the year-1 date; any real date, such as one set from Now,
        ' passes through unchanged.
        If entity.TorokuBi = DateTime.MinValue Then
            params(108) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            params(108) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        ' KoshinBi follows the same MinValue-to-NULL rule. The two dates are the only values in
        ' this method that are changed before binding.
        If entity.KoshinBi = DateTime.MinValue Then
            params(109) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            params(109) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        ' The two user fields and the delete flag close the array, matching the last three
        ' placeholders in the VALUES list.
        params(110) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(111) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(112) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)

        ' 実行
        Dim cnt As Integer = Helper.ExecuteNonQuery(tran, CommandType.Text _
            , CreateInsertSQL(), params)

        ' Helper.ExecuteNonQuery runs the text as CommandType.Text with tran, and its count is
        ' returned unchanged. Any exception propagates uncaught, which leaves the rollback to
        ' whoever owns tran, as the one-argument Insert does.
        Return cnt
    End Function

    ''' <summary>
    ''' Insert用SQLの作成
    ''' </summary>
    ''' <returns>Insert用SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        ' The statement is rebuilt on every call. It holds only placeholders and no entity data,
        ' so values never become part of the SQL text.
        Dim _strSQL As New StringBuilder

        With _strSQL
            ' The target table. Every column listed below must exist in it with exactly this
            ' spelling.
            .Append("INSERT INTO 見積明細データ " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Column order here is the binding rule: the nth column receives the nth placeholder
            ' of the VALUES list, and both mirror params(n-1) in Insert.
            .Append(" 見積番号,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            ' 工事行位置 is filled from @KojiGyo. Column and placeholder names differ throughout, so
            ' pair them by position, not by spelling.
            .Append(" 工事行位置,  " & vbCrLf)
            .Append(" 明細区分,  " & vbCrLf)
            .Append(" 親子区分,  " & vbCrLf)
            .Append(" 中分類コード,  " & vbCrLf)
            .Append(" 中分類名称,  " & vbCrLf)
            .Append(" 大分類コード,  " & vbCrLf)
            .Append(" 大分類名称,  " & vbCrLf)
            .Append(" 複合単価区分,  " & vbCrLf)
            .Append(" 品名コード,  " & vbCrLf)
            .Append(" 品目名称,  " & vbCrLf)
            .Append(" 規格コード,  " & vbCrLf)
            .Append(" 規格名称,  " & vbCrLf)
            .Append(" 単位名称,  " & vbCrLf)
            .Append(" 拾出数量,  " & vbCrLf)
            ' 原価数量補給率 is offset 16, matching @GenkaSuHokyu in the VALUES list and params(16). This
            ' is a quick check for whether the three lists still line up.
            .Append(" 原価数量補給率,  " & vbCrLf)
            .Append(" 原価数量端数調整桁,  " & vbCrLf)
            .Append(" 原価数量端数調整方法,  " & vbCrLf)
            .Append(" 原価数量,  " & vbCrLf)
            .Append(" 見積数量補給率,  " & vbCrLf)
            .Append(" 見積数量端数調整桁,  " & vbCrLf)
            .Append(" 見積数量端数調整方法,  " & vbCrLf)
            .Append(" 見積数量,  " & vbCrLf)
            .Append(" 基準単価,  " & vbCrLf)
            .Append(" 定価,  " & vbCrLf)
            .Append(" 原価掛率,  " & vbCrLf)
            .Append(" 原価端数調整桁,  " & vbCrLf)
            .Append(" 原価端数調整方法,  " & vbCrLf)
            .Append(" 原価単価,  " & vbCrLf)
            .Append(" 原価金額,  " & vbCrLf)
            .Append(" 見積掛率,  " & vbCrLf)
            .Append(" 見積端数調整桁,  " & vbCrLf)
            .Append(" 見積端数調整方法,  " & vbCrLf)
            .Append(" 見積単価,  " & vbCrLf)
            .Append(" 見積金額,  " & vbCrLf)
            ' The labor columns repeat in code, name, 歩掛 order for 1 to 3, matching the
            ' placeholder order @RoumuKubunN, @RoumuKubunNName, @BugakariN.
            .Append(" 労務区分1,  " & vbCrLf)
            .Append(" 労務区分名称1,  " & vbCrLf)
            .Append(" 歩掛1,  " & vbCrLf)
            .Append(" 労務区分2,  " & vbCrLf)
            .Append(" 労務区分名称2,  " & vbCrLf)
            .Append(" 歩掛2,  " & vbCrLf)
            .Append(" 労務区分3,  " & vbCrLf)
            .Append(" 労務区分名称3,  " & vbCrLf)
            .Append(" 歩掛3,  " & vbCrLf)
            .Append(" 備考1,  " & vbCrLf)
            .Append(" 備考2,  " & vbCrLf)
            .Append(" 原価計算式,  " & vbCrLf)
            .Append(" 見積計算式,  " & vbCrLf)
            .Append(" 印刷まとめ区分,  " & vbCrLf)
            .Append(" 資材区分,  " & vbCrLf)
            .Append(" 施工方法区分,  " & vbCrLf)
            .Append(" 施工方法,  " & vbCrLf)
            .Append(" 施工場所,  " & vbCrLf)
            .Append(" 施工率1,  " & vbCrLf)
            .Append(" 施工率2,  " & vbCrLf)
            .Append(" 施工率3,  " & vbCrLf)
            .Append(" 施工率4,  " & vbCrLf)
            .Append(" 施工率5,  " & vbCrLf)
            .Append(" 施工率6,  " & vbCrLf)
            .Append(" 施工率7,  " & vbCrLf)
            .Append(" 施工率8,  " & vbCrLf)
            .Append(" 施工率9,  " & vbCrLf)
            .Append(" 雑材率,  " & vbCrLf)
            .Append(" その他率,  " & vbCrLf)
            .Append(" 複合単価計算式,  " & vbCrLf)
            .Append(" 複合単価計算式名称,  " & vbCrLf)
            .Append(" 複合原価単価,  " & vbCrLf)
            .Append(" 複合見積単価,  " & vbCrLf)
            .Append(" 主副単価計算式,  " & vbCrLf)
            .Append(" 主副単価計算式名称,  " & vbCrLf)
            .Append(" 主副原価単価,  " & vbCrLf)
            .Append(" 主副見積単価,  " & vbCrLf)
            .Append(" 資材マスタ名称,  " & vbCrLf)
            .Append(" 資材マスタコード,  " & vbCrLf)
            .Append(" ユニークコード,  " & vbCrLf)
            ' 建設物価単価設定位置 is filled from @KensetsuBukkaIchi, the first of that group of four.
            .Append(" 建設物価単価設定位置,  " & vbCrLf)
            .Append(" 建設物価コード,  " & vbCrLf)
            .Append(" 建設物価単価,  " & vbCrLf)
            .Append(" 建設物価ページ,  " & vbCrLf)
            .Append(" 積算資料単価設定位置,  " & vbCrLf)
            .Append(" 積算資料コード,  " & vbCrLf)
            .Append(" 積算資料単価,  " & vbCrLf)
            .Append(" 積算資料ページ,  " & vbCrLf)
            ' These groups use full-width digits １ to ３, unlike 労務区分1 or 施工率1 above. The
            ' characters must match the table definition exactly, or the statement fails on an
            ' unknown column.
            .Append(" メーカー１,  " & vbCrLf)
            .Append(" 受発注コード１,  " & vbCrLf)
            .Append(" 実行予算１,  " & vbCrLf)
            .Append(" 発注コード１,  " & vbCrLf)
            .Append(" メーカー２,  " & vbCrLf)
            .Append(" 受発注コード２,  " & vbCrLf)
            .Append(" 実行予算２,  " & vbCrLf)
            .Append(" 発注コード２,  " & vbCrLf)
            .Append(" メーカー３,  " & vbCrLf)
            .Append(" 受発注コード３,  " & vbCrLf)
            .Append(" 実行予算３,  " & vbCrLf)
            .Append(" 発注コード３,  " & vbCrLf)
            .Append(" 決定発注先,  " & vbCrLf)
            .Append(" 自動発生単価１,  " & vbCrLf)
            .Append(" 自動発生単価２,  " & vbCrLf)
            .Append(" CINETコード,  " & vbCrLf)
            .Append(" 計算指定区分,  " & vbCrLf)
            .Append(" 単価変更区分,  " & vbCrLf)
            .Append(" 配管呼び径,  " & vbCrLf)
            .Append(" 配管仕様,  " & vbCrLf)
            .Append(" 配管寸法1,  " & vbCrLf)
            .Append(" 配管寸法2,  " & vbCrLf)
            .Append(" 配管寸法3,  " & vbCrLf)
            .Append(" 一本の長さ,  " & vbCrLf)
            ' 登録日 and 更新日 may receive NULL when the entity dates were left at DateTime.MinValue,
            ' so these columns must allow NULL for such rows to insert.
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            ' The last column has no comma. Appending a column after it requires adding a comma
            ' here, a placeholder after @DelFlg, and a larger params array.
            .Append(" 削除フラグ  " & vbCrLf)
            .Append(") " & vbCrLf)
            ' The VALUES list holds 113 placeholders, one per column above, in the same order.
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' @MitsumoriNo pairs with 見積番号 and params(0), and each later line pairs with the
            ' column at the same offset.
            .Append(" @MitsumoriNo,  " & vbCrLf)
            .Append(" @GyoNo,  " & vbCrLf)
            .Append(" @KojiGyo,  " & vbCrLf)
            .Append(" @MeisaiKubun,  " & vbCrLf)
            .Append(" @OyakoKubun,  " & vbCrLf)
            .Append(" @CyubunruiCode,  " & vbCrLf)
            .Append(" @CyubunruiName,  " & vbCrLf)
            .Append(" @DaibunruiCode,  " & vbCrLf)
            .Append(" @DaibunruiName,  " & vbCrLf)
            .Append(" @FukugoTankaKubun,  " & vbCrLf)
            .Append(" @HinmeiCode,  " & vbCrLf)
            .Append(" @HinmokuName,  " & vbCrLf)
            .Append(" @KikakuCode,  " & vbCrLf)
            .Append(" @KikakuName,  " & vbCrLf)
            .Append(" @TaniName,  " & vbCrLf)
            .Append(" @HiroiSu,  " & vbCrLf)
            ' @GenkaSuHokyu sits at offset 16 here, the same offset as 原価数量補給率 in the column list.
            .Append(" @GenkaSuHokyu,  " & vbCrLf)
            .Append(" @GenkaSuHasuKeta,  " & vbCrLf)
            .Append(" @GenkaSuCyosei,  " & vbCrLf)
            .Append(" @GenkaSu,  " & vbCrLf)
            .Append(" @MitsumoriHokyu,  " & vbCrLf)
            .Append(" @MitsumoriSuHasuKeta,  " & vbCrLf)
            .Append(" @MitsumoriSuCyosei,  " & vbCrLf)
            .Append(" @MitsumoriSu,  " & vbCrLf)
            .Append(" @KijyunTanka,  " & vbCrLf)
            .Append(" @Teika,  " & vbCrLf)
            .Append(" @GenkaKake,  " & vbCrLf)
            .Append(" @GenkaHasuKeta,  " & vbCrLf)
            .Append(" @GenkaHasuCyosei,  " & vbCrLf)
            .Append(" @GenkaTanka,  " & vbCrLf)
            .Append(" @GenkaKingaku,  " & vbCrLf)
            .Append(" @MitsumoriKake,  " & vbCrLf)
            .Append(" @MitsumoriHasuKeta,  " & vbCrLf)
            .Append(" @MitsumoriHasuCyosei,  " & vbCrLf)
            .Append(" @MitsumoriTanka,  " & vbCrLf)
            .Append(" @MitsumoriKingaku,  " & vbCrLf)
            .Append(" @RoumuKubun1,  " & vbCrLf)
            .Append(" @RoumuKubun1Name,  " & vbCrLf)
            .Append(" @Bugakari1,  " & vbCrLf)
            .Append(" @RoumuKubun2,  " & vbCrLf)
            .Append(" @RoumuKubun2Name,  " & vbCrLf)
            .Append(" @Bugakari2,  " & vbCrLf)
            .Append(" @RoumuKubun3,  " & vbCrLf)
            .Append(" @RoumuKubun3Name,  " & vbCrLf)
            .Append(" @Bugakari3,  " & vbCrLf)
            .Append(" @Biko1,  " & vbCrLf)
            .Append(" @Biko2,  " & vbCrLf)
            .Append(" @GenkaKeisan,  " & vbCrLf)
            .Append(" @MitsumoriKeisan,  " & vbCrLf)
            .Append(" @InsatuMatomeKubun,  " & vbCrLf)
            .Append(" @ShizaiKubun,  " & vbCrLf)
            .Append(" @SekouHouhouKubun,  " & vbCrLf)
            .Append(" @SekouHouhou,  " & vbCrLf)
            .Append(" @SekouBasyo,  " & vbCrLf)
            .Append(" @SekouRitsu1,  " & vbCrLf)
            .Append(" @SekouRitsu2,  " & vbCrLf)
            .Append(" @SekouRitsu3,  " & vbCrLf)
            .Append(" @SekouRitsu4,  " & vbCrLf)
            .Append(" @SekouRitsu5,  " & vbCrLf)
            .Append(" @SekouRitsu6,  " & vbCrLf)
            .Append(" @SekouRitsu7,  " & vbCrLf)
            .Append(" @SekouRitsu8,  " & vbCrLf)
            .Append(" @SekouRitsu9,  " & vbCrLf)
            .Append(" @ZatsuzaiRitsu,  " & vbCrLf)
            .Append(" @SonotaRitsu,  " & vbCrLf)
            .Append(" @FukugoTankaKeisan,  " & vbCrLf)
            .Append(" @FukugoTankaKeisanName,  " & vbCrLf)
            .Append(" @FukugoGenkaTanka,  " & vbCrLf)
            .Append(" @FukugoMitsumoriTanka,  " & vbCrLf)
            .Append(" @SyufukuTankaKeisan,  " & vbCrLf)
            .Append(" @SyufukuTankaKeisanName,  " & vbCrLf)
            .Append(" @SyufukuGenkaTanka,  " & vbCrLf)
            .Append(" @SyufukuMitsumoriTanka,  " & vbCrLf)
            .Append(" @ShizaiMasterMeisyo,  " & vbCrLf)
            .Append(" @ShizaiMasterCode,  " & vbCrLf)
            .Append(" @UniqueCode,  " & vbCrLf)
            .Append(" @KensetsuBukkaIchi,  " & vbCrLf)
            .Append(" @KensetsuBukkaCode,  " & vbCrLf)
            .Append(" @KensetsuBukkaTanka,  " & vbCrLf)
            .Append(" @KensetsuBukkaPage,  " & vbCrLf)
            .Append(" @SekisanShiryoIchi,  " & vbCrLf)
            .Append(" @SekisanShiryoCode,  " & vbCrLf)
            .Append(" @SekisanShiryoTanka,  " & vbCrLf)
            .Append(" @SekisanShiryoPage,  " & vbCrLf)
            .Append(" @Maker1,  " & vbCrLf)
            .Append(" @JyucyusakiCode1,  " & vbCrLf)
            .Append(" @JikoYosan1,  " & vbCrLf)
            .Append(" @HacyuCode1,  " & vbCrLf)
            .Append(" @Maker2,  " & vbCrLf)
            .Append(" @JyucyusakiCode2,  " & vbCrLf)
            .Append(" @JikoYosan2,  " & vbCrLf)
            .Append(" @HacyuCode2,  " & vbCrLf)
            .Append(" @Maker3,  " & vbCrLf)
            .Append(" @JyucyusakiCode3,  " & vbCrLf)
            .Append(" @JikoYosan3,  " & vbCrLf)
            .Append(" @HacyuCode3,  " & vbCrLf)
            .Append(" @KetsuteiHacyusaki,  " & vbCrLf)
            .Append(" @JidouHacyuTanka1,  " & vbCrLf)
            .Append(" @JidouHacyuTanka2,  " & vbCrLf)
            ' @CINetCode is at offset 99, matching CINETコード in the column list and params(99).
            .Append(" @CINetCode,  " & vbCrLf)
            .Append(" @KeisanShiteiKubun,  " & vbCrLf)
            .Append(" @TankaHenkoKubun,  " & vbCrLf)
            .Append(" @HaikanKei,  " & vbCrLf)
            .Append(" @HaikanShiyo,  " & vbCrLf)
            .Append(" @HaikanSunpo1,  " & vbCrLf)
            .Append(" @HaikanSunpo2,  " & vbCrLf)
            .Append(" @HaikanSunpo3,  " & vbCrLf)
            .Append(" @IpponNagasa,  " & vbCrLf)
            ' These two placeholders receive DBNull when the entity dates were DateTime.MinValue.
            .Append(" @TorokuBi,  " & vbCrLf)
            .Append(" @KoshinBi,  " & vbCrLf)
            .Append(" @TorokuUser,  " & vbCrLf)
            .Append(" @KoshinUser,  " & vbCrLf)
            ' No trailing comma, mirroring 削除フラグ as the last column. The count of 113 must equal
            ' the column count, or SQL Server rejects the statement.
            .Append(" @DelFlg  " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        ' The CR-LF breaks and padding spaces only make the text readable when logged or
        ' inspected; SQL Server treats them as ordinary whitespace.
        Return _strSQL.ToString()
    End Function

End Class
End Namespace
