' Writes one entityMitsumoriHyoshi2 record back to the database inside a transaction supplied by
' the caller. Update copies the entity's properties into a fixed array of 135 named parameters.
' Each date property that still holds DateTime.MinValue is turned into DBNull, so an unset date is
' stored as NULL. It then runs the SQL text from CreateUpdateSQL through the helper's
' ExecuteNonQuery on that transaction and returns the helper's row count unchanged. The parameter
' names must match the placeholders in that text. The method neither commits nor rolls back, so
' finishing the transaction is left to the caller.
Option Explicit On

Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

#Region " 更新処理 "

#Region " 更新処理 "

    ''' <summary>
    ''' データ更新(Updateのみ)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">更新対象データ</param>
    ''' <returns>影響を受けた行数</returns>
    ''' <remarks>
    ''' <para>作成情報：2014/01/28 リビルド見積参照修正</para>
    ''' <para>更新情報：2023/09/28 工期の⽂字数拡張対応</para>
    ''' </remarks>
    Public Function Update( _
                            ByVal tran As System.Data.IDbTransaction, _
                            ByVal entity As Entity.entityMitsumoriHyoshi2 _
                            ) As Integer

        'パラメータ設定
        Dim prm(134) As System.Data.IDataParameter

        ' Each slot of prm holds one named parameter built from the entity property of the same
        ' name. The index only fixes its position in the array; the name is what ties it to the
        ' SQL text. Indices run from 0 through 134 with no gap and no slot left empty. A new
        ' column therefore needs a new slot, a larger upper bound on prm and a matching
        ' placeholder in CreateUpdateSQL. No parameter here, these first two included, is built
        ' differently, so which columns pick out the row is decided by the statement text alone.
        prm(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        prm(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKanriNo", entity.MitsumoriKanriNo)
        ' DateTime.MinValue stands for "no date". A Date property that was never assigned holds
        ' that value by default, so it is sent as DBNull and the column becomes NULL instead of
        ' 0001-01-01. For example, MitsumoriDate left unset makes Compare return 0 and takes this
        ' branch, while any real date gives a nonzero result and is sent as it is.
        If DateTime.Compare(entity.MitsumoriDate, DateTime.MinValue) = 0 Then
            prm(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriDate", DBNull.Value)
        Else
            prm(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriDate", entity.MitsumoriDate)
        End If
        ' Only properties wrapped in an If/Else like the one above get the MinValue-to-NULL rule.
        ' Plain values such as TantoCode and TantoName are handed to the helper exactly as the
        ' entity holds them, and an empty or Nothing string is treated however the helper treats
        ' it.
        prm(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TantoCode", entity.TantoCode)
        prm(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TantoName", entity.TantoName)
        prm(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyurui", entity.MitsumoriSyurui)
        If DateTime.Compare(entity.RevDate, DateTime.MinValue) = 0 Then
            prm(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RevDate", DBNull.Value)
        Else
            prm(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RevDate", entity.RevDate)
        End If
        prm(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TokuisakiCode", entity.TokuisakiCode)
        prm(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TokuisakiName", entity.TokuisakiName)
        prm(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TokuisakiMei2", entity.TokuisakiMei2)
        prm(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TokuisakiTanto", entity.TokuisakiTanto)
        prm(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
        prm(12) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiName2", entity.KojiName2)
        prm(13) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
        ' No length or format check is made on Kouki or on any other string in this method. Any
        ' limit lies with the target column, and a value that does not fit fails at execution time
        ' rather than here.
        prm(14) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kouki", entity.Kouki)
        ' KoukiStart and KoukiEnd are tested separately, so one can be stored while the other
        ' becomes NULL. With KoukiStart set and KoukiEnd left at MinValue, prm(15) carries the
        ' date and prm(16) carries DBNull. Nothing here checks that the start comes before the
        ' end.
        If DateTime.Compare(entity.KoukiStart, DateTime.MinValue) = 0 Then
            prm(15) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoukiStart", DBNull.Value)
        Else
            prm(15) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoukiStart", entity.KoukiStart)
        End If
        If DateTime.Compare(entity.KoukiEnd, DateTime.MinValue) = 0 Then
            prm(16) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoukiEnd", DBNull.Value)
        Else
            prm(16) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoukiEnd", entity.KoukiEnd)
        End If
        prm(17) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ShiharaiJyoken", entity.ShiharaiJyoken)
        prm(18) = MelleRa.DBA.Helper.CreateHasSettedParameter("@YukoKigen", entity.YukoKigen)
        prm(19) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
        prm(20) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
        prm(21) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko3", entity.Biko3)
        prm(22) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko4", entity.Biko4)
        prm(23) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko5", entity.Biko5)
        prm(24) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BikoWork", entity.BikoWork)
        ' The amounts and rates from MitsumoriKin through NetArariRitsu are passed as stored.
        ' Nothing in Update recomputes or cross-checks them, so ArariKin, ArariRitsu, SyohiZei and
        ' the Net values must already agree with MitsumoriKin, GenkaKin and ZeiRitsu on the entity
        ' before the call.
        prm(25) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
        prm(26) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
        prm(27) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ArariKin", entity.ArariKin)
        prm(28) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
        prm(29) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ZeiRitsu", entity.ZeiRitsu)
        prm(30) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
        prm(31) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
        prm(32) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
        prm(33) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)
        prm(34) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)
        prm(35) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BumonCode", entity.BumonCode)
        prm(36) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BumonName", entity.BumonName)
        prm(37) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiKubun1", entity.KojiKubun1)
        prm(38) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiKubun1Name", entity.KojiKubun1Name)
        prm(39) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiKubun2", entity.KojiKubun2)
        prm(40) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiKubun2Name", entity.KojiKubun2Name)
        prm(41) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KeiyakuKin", entity.KeiyakuKin)
        ' KeiyakuDate gets the MinValue check, but KeiyakuKin beside it does not. A contract
        ' amount of 0 is therefore written as 0, never as NULL, even when the date is cleared.
        If DateTime.Compare(entity.KeiyakuDate, DateTime.MinValue) = 0 Then
            prm(42) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KeiyakuDate", DBNull.Value)
        Else
            prm(42) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KeiyakuDate", entity.KeiyakuDate)
        End If
        prm(43) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kouzou", entity.Kouzou)
        prm(44) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Youto", entity.Youto)
        prm(45) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)
        prm(46) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)
        prm(47) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Takasa", entity.Takasa)
        prm(48) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Muneya", entity.Muneya)
        prm(49) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Munesu", entity.Munesu)
        prm(50) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kosu", entity.Kosu)
        prm(51) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)
        prm(52) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)
        prm(53) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)
        prm(54) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kenpei", entity.Kenpei)
        prm(55) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)
        prm(56) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)
        ' NyusatsuDate and RakusatsuDate each take the MinValue branch on their own, while
        ' NyusatsuKin, RakusatsuKin and RakusatsuKaisya are always passed as held. Clearing only
        ' the dates leaves the matching amounts and name in the row.
        If DateTime.Compare(entity.NyusatsuDate, DateTime.MinValue) = 0 Then
            prm(57) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NyusatsuDate", DBNull.Value)
        Else
            prm(57) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NyusatsuDate", entity.NyusatsuDate)
        End If
        prm(58) = MelleRa.DBA.Helper.CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)
        If DateTime.Compare(entity.RakusatsuDate, DateTime.MinValue) = 0 Then
            prm(59) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RakusatsuDate", DBNull.Value)
        Else
            prm(59) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RakusatsuDate", entity.RakusatsuDate)
        End If
        prm(60) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)
        prm(61) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)
        ' The two ten-slot groups Toki01 to Toki10 and Toki201 to Toki210 fill indices 62 to 81 in
        ' order. Reordering them only changes array positions, since binding goes by name, but
        ' each name must still appear in the SQL text.
        prm(62) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki01", entity.Toki01)
        prm(63) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki02", entity.Toki02)
        prm(64) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki03", entity.Toki03)
        prm(65) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki04", entity.Toki04)
        prm(66) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki05", entity.Toki05)
        prm(67) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki06", entity.Toki06)
        prm(68) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki07", entity.Toki07)
        prm(69) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki08", entity.Toki08)
        prm(70) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki09", entity.Toki09)
        prm(71) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki10", entity.Toki10)
        prm(72) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki201", entity.Toki201)
        prm(73) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki202", entity.Toki202)
        prm(74) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki203", entity.Toki203)
        prm(75) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki204", entity.Toki204)
        prm(76) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki205", entity.Toki205)
        prm(77) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki206", entity.Toki206)
        prm(78) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki207", entity.Toki207)
        prm(79) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki208", entity.Toki208)
        prm(80) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki209", entity.Toki209)
        prm(81) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Toki210", entity.Toki210)
        ' Memo1 to Memo10 (indices 82 to 91) and MitsumoriShiyo01 to MitsumoriShiyo10 (92 to 101)
        ' follow the same pattern. Each value is copied without change, and the positions only
        ' need to stay unique within 0 to 134.
        prm(82) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo1", entity.Memo1)
        prm(83) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo2", entity.Memo2)
        prm(84) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo3", entity.Memo3)
        prm(85) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo4", entity.Memo4)
        prm(86) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo5", entity.Memo5)
        prm(87) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo6", entity.Memo6)
        prm(88) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo7", entity.Memo7)
        prm(89) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo8", entity.Memo8)
        prm(90) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo9", entity.Memo9)
        prm(91) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Memo10", entity.Memo10)
        prm(92) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo01", entity.MitsumoriShiyo01)
        prm(93) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo02", entity.MitsumoriShiyo02)
        prm(94) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo03", entity.MitsumoriShiyo03)
        prm(95) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo04", entity.MitsumoriShiyo04)
        prm(96) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo05", entity.MitsumoriShiyo05)
        prm(97) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo06", entity.MitsumoriShiyo06)
        prm(98) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo07", entity.MitsumoriShiyo07)
        prm(99) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo08", entity.MitsumoriShiyo08)
        prm(100) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo09", entity.MitsumoriShiyo09)
        prm(101) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriShiyo10", entity.MitsumoriShiyo10)
        ' Check0 to Check3 and KojiDataUmu are written as the entity holds them. Whatever encoding
        ' these flags use is set by the caller, and this method does not convert it.
        prm(102) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Check0", entity.Check0)
        prm(103) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Check1", entity.Check1)
        prm(104) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Check2", entity.Check2)
        prm(105) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Check3", entity.Check3)
        prm(106) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiDataUmu", entity.KojiDataUmu)
        prm(107) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiNo", entity.KojiNo)
        ' KojiDaicyoDate becomes NULL when left at MinValue, while KojiNo on the line before is
        ' always written. A row can therefore hold a KojiNo with no date.
        If DateTime.Compare(entity.KojiDaicyoDate, DateTime.MinValue) = 0 Then
            prm(108) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiDaicyoDate", DBNull.Value)
        Else
            prm(108) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiDaicyoDate", entity.KojiDaicyoDate)
        End If
        prm(109) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        prm(110) = MelleRa.DBA.Helper.CreateHasSettedParameter("@jyokyo", entity.Jyokyo)
        prm(111) = MelleRa.DBA.Helper.CreateHasSettedParameter("@DaihyoMitsumori", entity.DaihyoMitsumori)
        prm(112) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyoninTantoCD", entity.MitsumoriSyoninTantoCD)
        ' MitsumoriSyoninHizuke and JyucyuSyoninHizuke each follow the MinValue rule. Their
        ' neighbouring TantoCD, SetteiCD and JotaiCD values are always written as held, so
        ' resetting a date alone does not clear those codes.
        If DateTime.Compare(entity.MitsumoriSyoninHizuke, DateTime.MinValue) = 0 Then
            prm(113) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", DBNull.Value)
        Else
            prm(113) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", entity.MitsumoriSyoninHizuke)
        End If
        prm(114) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyoninSetteiCD", entity.MitsumorisyoninSetteiCD)
        prm(115) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", entity.MitsumoriSyoninJotaiCD)
        prm(116) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyuSyoninTantoCD", entity.JyucyuSyoninTantoCD)
        If DateTime.Compare(entity.JyucyuSyoninHizuke, DateTime.MinValue) = 0 Then
            prm(117) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", DBNull.Value)
        Else
            prm(117) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", entity.JyucyuSyoninHizuke)
        End If
        prm(118) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyuSyoninSetteiCD", entity.JyucyuSyoninSetteiCD)
        prm(119) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyuSyoninJotaiCD", entity.JyucyuSyoninJotaiCD)
        prm(120) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SoshinTanmatsuNo", entity.SoshinTanmatsuNo)
        ' SoshinBi and SoshinJikan are tested one at a time. Because DateTime.Compare requires a
        ' DateTime, SoshinJikan is a full DateTime too, and it counts as unset only when its date
        ' and time together equal MinValue.
        If DateTime.Compare(entity.SoshinBi, DateTime.MinValue) = 0 Then
            prm(121) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SoshinBi", DBNull.Value)
        Else
            prm(121) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SoshinBi", entity.SoshinBi)
        End If
        If DateTime.Compare(entity.SoshinJikan, DateTime.MinValue) = 0 Then
            prm(122) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SoshinJikan", DBNull.Value)
        Else
            prm(122) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SoshinJikan", entity.SoshinJikan)
        End If
        prm(123) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)
        prm(124) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)
        ' Update sets no timestamp or user of its own. TorokuBi, KoshinBi, TorokuUser and
        ' KoshinUser are written exactly as the entity carries them, so the caller has to fill
        ' them in first. If KoshinBi is left at MinValue, the column is set to NULL.
        If DateTime.Compare(entity.TorokuBi, DateTime.MinValue) = 0 Then
            prm(125) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prm(125) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If DateTime.Compare(entity.KoshinBi, DateTime.MinValue) = 0 Then
            prm(126) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prm(126) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prm(127) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        prm(128) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        ' DelFlg is written like any other column, so the same Update call can set or clear the
        ' flag depending on what the entity holds.
        prm(129) = MelleRa.DBA.Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
        ' BukkenTorokuBi and BukkenKoshinBi repeat the MinValue-to-NULL rule, separately from
        ' TorokuBi and KoshinBi. One pair can be stored while the other pair becomes NULL.
        If DateTime.Compare(entity.BukkenTorokuBi, DateTime.MinValue) = 0 Then
            prm(130) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenTorokuBi", DBNull.Value)
        Else
            prm(130) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenTorokuBi", entity.BukkenTorokuBi)
        End If
        If DateTime.Compare(entity.BukkenKoshinBi, DateTime.MinValue) = 0 Then
            prm(131) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenKoshinBi", DBNull.Value)
        Else
            prm(131) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)
        End If
        prm(132) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenTorokuUser", entity.BukkenTorokuUser)
        prm(133) = MelleRa.DBA.Helper.CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)
        ' This fills the last slot, 134, which is also the upper bound given to prm. Writing one
        ' more parameter at index 135 without raising that bound would throw
        ' IndexOutOfRangeException before any SQL runs.
        prm(134) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)

        ' The statement runs as CommandType.Text on the connection and transaction behind tran,
        ' and its result is returned directly. A return of 0 means no row matched the statement's
        ' condition, and no exception is raised for that case. Any database error propagates to
        ' the caller, who then decides whether to roll back tran.
        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL(), prm)

    End Function

#End Region

#End Region

End Class
End Namespace
