' Rewrites one estimate-detail row in 見積明細データ inside a transaction the caller already holds.
' Update8 copies 114 values from an entityMitsumoriMeisai into named parameters. It then hands
' them, with the statement text from CreateUpdate8SQL, to Helper.ExecuteNonQuery. The row is found
' by estimate number, by the row number it had before the edit and by the construction row
' position, while its row number column is set from the entity's current GyoNo, so one call can
' both move a row and refresh all of its other columns. Parameter names and the @ placeholders
' must stay in step, since the two are built in separate methods.
Option Strict On

Imports SytaVan.Entity
Imports MelleRa.DBA
Imports System.Text

Namespace DBA

    Partial Public Class dbaMitsumoriMeisai
        Inherits DataAccessBase


#Region " Publicメソッド "
        ''' <summary>
        ''' Overwrites every non-key column of the matched row with the entity's values, so
        ''' properties the caller leaves at their defaults are written as such rather than skipped.
        ''' The caller owns tran: this method neither commits nor rolls back, so the change stands
        ''' or vanishes with that transaction. The Integer returned is whatever
        ''' Helper.ExecuteNonQuery yields for the statement.
        ''' </summary>
        Public Function Update8(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

            ' A VB array bound of 113 gives slots 0 through 113, that is 114 parameters, one per
            ' placeholder in CreateUpdate8SQL. Adding a column means raising this bound, filling
            ' the new slot and adding the matching SET line; otherwise a slot stays Nothing or the
            ' statement names a parameter that was never supplied.
            Dim dpc(113) As System.Data.IDataParameter

            ' MitsumoriNo appears only in the WHERE clause, against 見積番号, so it selects the
            ' estimate but is never changed by this update.
            dpc(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                      'DB:見積№(VARCHAR)
            ' GyoNo is the row number the row will carry after the update and is written to 行番号 in
            ' the SET list, while the row itself is found by OldIchi. Example: GyoNo "5" with
            ' OldIchi "3" renumbers row 3 of the estimate to 5; equal values leave the number as
            ' it was.
            dpc(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)                                  'DB:行番号(VARCHAR)
            ' KojiGyo is the third WHERE key (工事行位置) and, like MitsumoriNo, is absent from the SET
            ' list, so a row's construction position cannot be changed through this method.
            dpc(2) = Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)                              'DB:工事行位置(VARCHAR)
            dpc(3) = Helper.CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)                      'DB:明細区分(VARCHAR)
            dpc(4) = Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)                        'DB:親子区分(VARCHAR)
            dpc(5) = Helper.CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)                  'DB:中分類コード(VARCHAR)
            dpc(6) = Helper.CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)                  'DB:中分類名称(VARCHAR)
            dpc(7) = Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)                  'DB:大分類コード(VARCHAR)
            dpc(8) = Helper.CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)                  'DB:大分類名称(VARCHAR)
            dpc(9) = Helper.CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)            'DB:複合単価区分(VARCHAR)
            dpc(10) = Helper.CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)                       'DB:品名コード(VARCHAR)
            dpc(11) = Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)                     'DB:品目名称(VARCHAR)
            dpc(12) = Helper.CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)                       'DB:規格コード(VARCHAR)
            dpc(13) = Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)                       'DB:規格名称(VARCHAR)
            dpc(14) = Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)                           'DB:単位名称(VARCHAR)
            ' HiroiSu is stored in the column 拾出数量, as named in the SET list of CreateUpdate8SQL.
            dpc(15) = Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)                             'DB:地上げ数用補給率(VARCHAR)
            dpc(16) = Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)                   'DB:原価数量補給率(DECIMAL)
            dpc(17) = Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)             'DB:原価数量端数調整桁(DECIMAL)
            dpc(18) = Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)                 'DB:原価数量端数調整方法(VARCHAR)
            dpc(19) = Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)                             'DB:原価数量(DECIMAL)
            dpc(20) = Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)               'DB:見積数量補給率(DECIMAL)
            dpc(21) = Helper.CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)     'DB:見積数量端数調整桁(DECIMAL)
            dpc(22) = Helper.CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)         'DB:見積数量端数調整方法(VARCHAR)
            dpc(23) = Helper.CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)                     'DB:見積数量(DECIMAL)
            dpc(24) = Helper.CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)                     'DB:基準単価(DECIMAL)
            dpc(25) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)                                 'DB:定価(DECIMAL)
            dpc(26) = Helper.CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)                         'DB:原価掛率(DECIMAL)
            dpc(27) = Helper.CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)                 'DB:原価端数調整桁(DECIMAL)
            dpc(28) = Helper.CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)             'DB:原価端数調整方法(VARCHAR)
            dpc(29) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)                       'DB:原価単価(DECIMAL)
            dpc(30) = Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)                   'DB:原価金額(DECIMAL)
            dpc(31) = Helper.CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)                 'DB:見積掛率(DECIMAL)
            dpc(32) = Helper.CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)         'DB:見積端数調整桁(DECIMAL)
            dpc(33) = Helper.CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)     'DB:見積端数調整方法(VARCHAR)
            dpc(34) = Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)               'DB:見積単価(DECIMAL)
            dpc(35) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)           'DB:見積金額(DECIMAL)
            dpc(36) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)                     'DB:労務区分1(VARCHAR)
            dpc(37) = Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)             'DB:労務区分名称1(VARCHAR)
            dpc(38) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)                         'DB:歩掛1(DECIMAL)
            dpc(39) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)                     'DB:労務区分2(VARCHAR)
            dpc(40) = Helper.CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)             'DB:労務区分名称2(VARCHAR)
            dpc(41) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)                         'DB:歩掛2(DECIMAL)
            dpc(42) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)                     'DB:労務区分3(VARCHAR)
            dpc(43) = Helper.CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)             'DB:労務区分名称3(VARCHAR)
            dpc(44) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)                         'DB:歩掛3(DECIMAL)
            dpc(45) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)                                 'DB:備考1(VARCHAR)
            dpc(46) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)                                 'DB:備考2(VARCHAR)
            dpc(47) = Helper.CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)                     'DB:原価計算式(VARCHAR)
            dpc(48) = Helper.CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)             'DB:見積計算式(VARCHAR)
            dpc(49) = Helper.CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)         'DB:印刷まとめ区分(VARCHAR)
            dpc(50) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)                     'DB:資材区分(VARCHAR)
            dpc(51) = Helper.CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)           'DB:施工方法区分(VARCHAR)
            dpc(52) = Helper.CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)                     'DB:施工方法(VARCHAR)
            dpc(53) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)                       'DB:施工場所(VARCHAR)
            dpc(54) = Helper.CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)                     'DB:施工率1(DECIMAL)
            dpc(55) = Helper.CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)                     'DB:施工率2(DECIMAL)
            dpc(56) = Helper.CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)                     'DB:施工率3(DECIMAL)
            dpc(57) = Helper.CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)                     'DB:施工率4(DECIMAL)
            dpc(58) = Helper.CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)                     'DB:施工率5(DECIMAL)
            dpc(59) = Helper.CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)                     'DB:施工率6(DECIMAL)
            dpc(60) = Helper.CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)                     'DB:施工率7(DECIMAL)
            dpc(61) = Helper.CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)                     'DB:施工率8(DECIMAL)
            dpc(62) = Helper.CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)                     'DB:施工率9(DECIMAL)
            dpc(63) = Helper.CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)                 'DB:雑材率(DECIMAL)
            dpc(64) = Helper.CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)                     'DB:その他率(DECIMAL)
            dpc(65) = Helper.CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)         'DB:複合単価計算式(VARCHAR)
            dpc(66) = Helper.CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName) 'DB:複合単価計算式名称(VARCHAR)
            dpc(67) = Helper.CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)           'DB:複合原価単価(DECIMAL)
            dpc(68) = Helper.CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)   'DB:複合見積単価(DECIMAL)
            dpc(69) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)       'DB:主副単価計算式(VARCHAR)
            dpc(70) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)       'DB:主副単価計算式名称(VARCHAR)
            dpc(71) = Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)         'DB:主副原価単価(DECIMAL)
            dpc(72) = Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka) 'DB:主副見積単価(DECIMAL)
            dpc(73) = Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)       'DB:資材マスタ名称(VARCHAR)
            dpc(74) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)           'DB:資材マスタコード(VARCHAR)
            dpc(75) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)                       'DB:ユニークコード(VARCHAR)
            dpc(76) = Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)         'DB:建設物価単価設定位置(VARCHAR)
            dpc(77) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)         'DB:建設物価コード(VARCHAR)
            dpc(78) = Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)       'DB:建設物価単価(DECIMAL)
            dpc(79) = Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)         'DB:建設物価ページ(VARCHAR)
            dpc(80) = Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)         'DB:積算資料単価設定位置(VARCHAR)
            dpc(81) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)         'DB:積算資料コード(VARCHAR)
            dpc(82) = Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)       'DB:積算資料単価(VARCHAR)
            dpc(83) = Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)         'DB:積算資料ページ(VARCHAR)
            dpc(84) = Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)                               'DB:メーカー１(VARCHAR)
            dpc(85) = Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)             'DB:受発注コード１(VARCHAR)
            dpc(86) = Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)                       'DB:実行予算１(VARCHAR)
            dpc(87) = Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)                       'DB:発注コード１(VARCHAR)
            dpc(88) = Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)                               'DB:メーカー２(VARCHAR)
            dpc(89) = Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)             'DB:受発注コード２(VARCHAR)
            dpc(90) = Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)                       'DB:実行予算２(VARCHAR)
            dpc(91) = Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)                       'DB:発注コード２(VARCHAR)
            dpc(92) = Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)                               'DB:メーカー３(VARCHAR)
            dpc(93) = Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)             'DB:受発注コード３(VARCHAR)
            dpc(94) = Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)                       'DB:実行予算３(VARCHAR)
            dpc(95) = Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)                       'DB:発注コード３(VARCHAR)
            dpc(96) = Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)         'DB:決定発注先(VARCHAR)
            dpc(97) = Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)           'DB:自動発生単価１(DECIMAL)
            dpc(98) = Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)           'DB:自動発生単価２(DECIMAL)
            dpc(99) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)                         'DB:CINETコード(VARCHAR)
            dpc(100) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)         'DB:計算指定区分(VARCHAR)
            dpc(101) = Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)            'DB:単価変更区分(VARCHAR)
            dpc(102) = Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)                        'DB:配管呼び径(VARCHAR)
            dpc(103) = Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)                    'DB:配管仕様(VARCHAR)
            dpc(104) = Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)                  'DB:配管寸法1(VARCHAR)
            dpc(105) = Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)                  'DB:配管寸法2(VARCHAR)
            dpc(106) = Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)                  'DB:配管寸法3(VARCHAR)
            dpc(107) = Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)                    'DB:一本の長さ(DECIMAL)
            ' A TorokuBi equal to Nothing, the default value of its type, is sent as DBNull.Value,
            ' so 登録日 becomes NULL rather than taking that default; any other value passes through.
            ' Because 登録日 is in the SET list, a caller that wants to keep the original
            ' registration date must carry it on the entity.
            If entity.TorokuBi = Nothing Then
                dpc(108) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)                         'DB:登録日
            Else
                dpc(108) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)                      'DB:登録日
            End If
            ' Same rule for 更新日: a default KoshinBi writes NULL, so the column holds a date after
            ' this call only when the caller has set one on the entity.
            If entity.KoshinBi = Nothing Then
                dpc(109) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)                         'DB:更新日
            Else
                dpc(109) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)                      'DB:更新日
            End If
            ' TorokuUser is rewritten on every update, to 登録ユーザ, so the entity must hold the row's
            ' existing value for it to stay the same. Unlike the two dates, the user fields get no
            ' Nothing-to-DBNull mapping here.
            dpc(110) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                      'DB:登録ユーザー(VARCHAR)
            dpc(111) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                      'DB:更新ユーザー(VARCHAR)
            ' DelFlg goes to 削除フラグ, the last SET item. This statement only writes the flag's value
            ' and deletes no row.
            dpc(112) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                              'DB:削除フラグ(VARCHAR)
            ' OldIchi is not a column value. It is used only in the WHERE clause against 行番号,
            ' carrying the row number as it was before GyoNo changed it, so the row can still be
            ' found while it is being renumbered.
            dpc(113) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)                              'DB:変更前の行番号(VARCHAR)
            ' The SQL text is rebuilt on each call and sent as CommandType.Text. All entity values
            ' travel as parameters, and none are joined into the statement text. If no row matches
            ' all three keys, the UPDATE changes nothing.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate8SQL(), dpc)

        End Function

#End Region '  Publicメソッド

#Region " Privateメソッド "

        Private Function CreateUpdate8SQL() As String

            ' The StringBuilder collects the lines; vbCrLf, vbTab and the padding spaces only lay
            ' the text out and do not change what the SQL means.
            Dim stb As New StringBuilder

            With stb
                ' Only rows of 見積明細データ are touched, and among them only those that match all of
                ' the WHERE conditions below.
                .Append("UPDATE 見積明細データ        " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' 行番号 is assigned @GyoNo here and compared with @OldIchi in the WHERE clause. Both
                ' refer to the same column, the first as the new value and the second as the old
                ' one.
                .Append(" 行番号   = @GyoNo, " & vbCrLf)
                .Append(" 明細区分   = @MeisaiKubun, " & vbCrLf)
                .Append(" 親子区分   = @OyakoKubun, " & vbCrLf)
                .Append(" 中分類コード   = @CyubunruiCode, " & vbCrLf)
                .Append(" 中分類名称   = @CyubunruiName, " & vbCrLf)
                .Append(" 大分類コード   = @DaibunruiCode, " & vbCrLf)
                .Append(" 大分類名称   = @DaibunruiName, " & vbCrLf)
                .Append(" 複合単価区分   = @FukugoTankaKubun, " & vbCrLf)
                .Append(" 品名コード   = @HinmeiCode, " & vbCrLf)
                .Append(" 品目名称   = @HinmokuName, " & vbCrLf)
                .Append(" 規格コード   = @KikakuCode, " & vbCrLf)
                .Append(" 規格名称   = @KikakuName, " & vbCrLf)
                .Append(" 単位名称   = @TaniName, " & vbCrLf)
                .Append(" 拾出数量   = @HiroiSu, " & vbCrLf)
                .Append(" 原価数量補給率   = @GenkaSuHokyu, " & vbCrLf)
                .Append(" 原価数量端数調整桁   = @GenkaSuHasuKeta, " & vbCrLf)
                .Append(" 原価数量端数調整方法   = @GenkaSuCyosei, " & vbCrLf)
                .Append(" 原価数量   = @GenkaSu, " & vbCrLf)
                .Append(" 見積数量補給率   = @MitsumoriHokyu, " & vbCrLf)
                .Append(" 見積数量端数調整桁   = @MitsumoriSuHasuKeta, " & vbCrLf)
                .Append(" 見積数量端数調整方法   = @MitsumoriSuCyosei, " & vbCrLf)
                .Append(" 見積数量   = @MitsumoriSu, " & vbCrLf)
                .Append(" 基準単価   = @KijyunTanka, " & vbCrLf)
                .Append(" 定価   = @Teika, " & vbCrLf)
                .Append(" 原価掛率   = @GenkaKake, " & vbCrLf)
                .Append(" 原価端数調整桁   = @GenkaHasuKeta, " & vbCrLf)
                .Append(" 原価端数調整方法   = @GenkaHasuCyosei, " & vbCrLf)
                .Append(" 原価単価   = @GenkaTanka, " & vbCrLf)
                .Append(" 原価金額   = @GenkaKingaku, " & vbCrLf)
                .Append(" 見積掛率   = @MitsumoriKake, " & vbCrLf)
                .Append(" 見積端数調整桁   = @MitsumoriHasuKeta, " & vbCrLf)
                .Append(" 見積端数調整方法   = @MitsumoriHasuCyosei, " & vbCrLf)
                .Append(" 見積単価   = @MitsumoriTanka, " & vbCrLf)
                .Append(" 見積金額   = @MitsumoriKingaku, " & vbCrLf)
                .Append(" 労務区分1   = @RoumuKubun1, " & vbCrLf)
                .Append(" 労務区分名称1   = @RoumuKubun1Name, " & vbCrLf)
                .Append(" 歩掛1   = @Bugakari1, " & vbCrLf)
                .Append(" 労務区分2   = @RoumuKubun2, " & vbCrLf)
                .Append(" 労務区分名称2   = @RoumuKubun2Name, " & vbCrLf)
                .Append(" 歩掛2   = @Bugakari2, " & vbCrLf)
                .Append(" 労務区分3   = @RoumuKubun3, " & vbCrLf)
                .Append(" 労務区分名称3   = @RoumuKubun3Name, " & vbCrLf)
                .Append(" 歩掛3   = @Bugakari3, " & vbCrLf)
                .Append(" 備考1   = @Biko1, " & vbCrLf)
                .Append(" 備考2   = @Biko2, " & vbCrLf)
                .Append(" 原価計算式   = @GenkaKeisan, " & vbCrLf)
                .Append(" 見積計算式   = @MitsumoriKeisan, " & vbCrLf)
                .Append(" 印刷まとめ区分   = @InsatuMatomeKubun, " & vbCrLf)
                .Append(" 資材区分   = @ShizaiKubun, " & vbCrLf)
                .Append(" 施工方法区分   = @SekouHouhouKubun, " & vbCrLf)
                .Append(" 施工方法   = @SekouHouhou, " & vbCrLf)
                .Append(" 施工場所   = @SekouBasyo, " & vbCrLf)
                .Append(" 施工率1   = @SekouRitsu1, " & vbCrLf)
                .Append(" 施工率2   = @SekouRitsu2, " & vbCrLf)
                .Append(" 施工率3   = @SekouRitsu3, " & vbCrLf)
                .Append(" 施工率4   = @SekouRitsu4, " & vbCrLf)
                .Append(" 施工率5   = @SekouRitsu5, " & vbCrLf)
                .Append(" 施工率6   = @SekouRitsu6, " & vbCrLf)
                .Append(" 施工率7   = @SekouRitsu7, " & vbCrLf)
                .Append(" 施工率8   = @SekouRitsu8, " & vbCrLf)
                .Append(" 施工率9   = @SekouRitsu9, " & vbCrLf)
                .Append(" 雑材率   = @ZatsuzaiRitsu, " & vbCrLf)
                .Append(" その他率   = @SonotaRitsu, " & vbCrLf)
                .Append(" 複合単価計算式   = @FukugoTankaKeisan, " & vbCrLf)
                .Append(" 複合単価計算式名称   = @FukugoTankaKeisanName, " & vbCrLf)
                .Append(" 複合原価単価   = @FukugoGenkaTanka, " & vbCrLf)
                .Append(" 複合見積単価   = @FukugoMitsumoriTanka, " & vbCrLf)
                .Append(" 主副単価計算式   = @SyufukuTankaKeisan, " & vbCrLf)
                .Append(" 主副単価計算式名称   = @SyufukuTankaKeisanName, " & vbCrLf)
                .Append(" 主副原価単価   = @SyufukuGenkaTanka, " & vbCrLf)
                .Append(" 主副見積単価   = @SyufukuMitsumoriTanka, " & vbCrLf)
                .Append(" 資材マスタ名称    = @ShizaiMasterMeisyo, " & vbCrLf)
                .Append(" 資材マスタコード  = @ShizaiMasterCode, " & vbCrLf)
                .Append(" ユニークコード    = @UniqueCode, " & vbCrLf)
                .Append(" 建設物価単価設定位置   = @KensetsuBukkaIchi, " & vbCrLf)
                .Append(" 建設物価コード   = @KensetsuBukkaCode, " & vbCrLf)
                .Append(" 建設物価単価   = @KensetsuBukkaTanka, " & vbCrLf)
                .Append(" 建設物価ページ   = @KensetsuBukkaPage, " & vbCrLf)
                .Append(" 積算資料単価設定位置   = @SekisanShiryoIchi, " & vbCrLf)
                .Append(" 積算資料コード   = @SekisanShiryoCode, " & vbCrLf)
                .Append(" 積算資料単価   = @SekisanShiryoTanka, " & vbCrLf)
                .Append(" 積算資料ページ   = @SekisanShiryoPage, " & vbCrLf)
                .Append(" メーカー１   = @Maker1, " & vbCrLf)
                .Append(" 受発注コード１   = @JyucyusakiCode1, " & vbCrLf)
                .Append(" 実行予算１   = @JikoYosan1, " & vbCrLf)
                .Append(" 発注コード１   = @HacyuCode1, " & vbCrLf)
                .Append(" メーカー２   = @Maker2, " & vbCrLf)
                .Append(" 受発注コード２   = @JyucyusakiCode2, " & vbCrLf)
                .Append(" 実行予算２   = @JikoYosan2, " & vbCrLf)
                .Append(" 発注コード２   = @HacyuCode2, " & vbCrLf)
                .Append(" メーカー３   = @Maker3, " & vbCrLf)
                .Append(" 受発注コード３   = @JyucyusakiCode3, " & vbCrLf)
                .Append(" 実行予算３   = @JikoYosan3, " & vbCrLf)
                .Append(" 発注コード３   = @HacyuCode3, " & vbCrLf)
                .Append(" 決定発注先   = @KetsuteiHacyusaki, " & vbCrLf)
                .Append(" 自動発生単価１   = @JidouHacyuTanka1, " & vbCrLf)
                .Append(" 自動発生単価２   = @JidouHacyuTanka2, " & vbCrLf)
                .Append(" CINETコード   = @CINetCode, " & vbCrLf)
                .Append(" 計算指定区分   = @KeisanShiteiKubun, " & vbCrLf)
                .Append(" 単価変更区分   = @TankaHenkoKubun, " & vbCrLf)
                .Append(" 配管呼び径   = @HaikanKei, " & vbCrLf)
                .Append(" 配管仕様   = @HaikanShiyo, " & vbCrLf)
                .Append(" 配管寸法1   = @HaikanSunpo1, " & vbCrLf)
                .Append(" 配管寸法2   = @HaikanSunpo2, " & vbCrLf)
                .Append(" 配管寸法3   = @HaikanSunpo3, " & vbCrLf)
                .Append(" 一本の長さ   = @IpponNagasa, " & vbCrLf)
                ' 登録日 and 更新日 receive either the entity's date or NULL, according to the Nothing
                ' checks in Update8.
                .Append(" 登録日   = @TorokuBi, " & vbCrLf)
                .Append(" 更新日   = @KoshinBi, " & vbCrLf)
                .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)
                .Append(" 更新ユーザ   = @KoshinUser, " & vbCrLf)
                ' This is the last assignment, so it carries no trailing comma. A column added
                ' after it needs a comma put back here, or the statement will not parse.
                .Append(" 削除フラグ   = @DelFlg " & vbCrLf)
                ' The WHERE clause joins three keys with AND. All three must match for a row to
                ' change, so a wrong OldIchi or KojiGyo leaves the table as it was.
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号            = @MitsumoriNo      " & vbCrLf)
                .Append("AND  " & vbCrLf)
                ' Matched against @OldIchi, not @GyoNo, so a renumbering update still finds the
                ' row under its previous number.
                .Append(vbTab & "行番号              = @OldIchi          " & vbCrLf)
                .Append("AND  " & vbCrLf)
                .Append(vbTab & "工事行位置          = @KojiGyo          " & vbCrLf)
            End With

            ' Returns the whole statement as one string, with a line break after each appended
            ' piece.
            Return stb.ToString
        End Function

#End Region '  Privateメソッド

    End Class

End Namespace
