' Writes one entity record back to the database inside a transaction that the caller supplies.
' Update copies each entity property into a fixed array of named parameters. Every date property
' that holds DateTime.MinValue becomes DBNull, and every other value is passed exactly as the
' entity holds it. The array then goes to ExecuteNonQuery along with the statement text from
' CreateUpdateSQL. The parameter names are the only link between these values and that text, so
' the two must be changed together. Opening, committing and rolling back the transaction stay with
' the caller.
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity
Imports System.data.SqlClient

Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

#Region "更新"
    ''' <summary>
    ''' Returns the Integer that ExecuteNonQuery gives back for the statement. The method has no Try
    ''' block, so any database error travels straight up to the caller. That caller owns tran and
    ''' must roll it back. The connection is never opened or closed here; it only travels inside
    ''' tran.
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi2) As Integer

        ' In Visual Basic the bound 134 is the highest index, so the array holds 135 slots
        ' numbered 0 to 134. Each slot is filled exactly once below, in order. To add a column,
        ' raise this bound and use the next free index. Any index that is skipped stays Nothing
        ' inside the array that is handed to ExecuteNonQuery.
        Dim sqlParams(134) As System.Data.IDataParameter
        ' Text and numeric properties get no conversion anywhere in this method. Whatever the
        ' entity holds, including an empty string or zero, is what gets written.
        sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        sqlParams(1) = CreateHasSettedParameter("@MitsumoriKanriNo", entity.MitsumoriKanriNo)
        ' A DateTime cannot be Nothing, and assigning Nothing to a Date in Visual Basic yields
        ' DateTime.MinValue. That value therefore serves as the marker for an unset date. For
        ' example, an entity whose MitsumoriDate was never assigned reads as MinValue and is sent
        ' as DBNull, so the column becomes NULL. Without this check, year 1 would be sent, which a
        ' SQL Server datetime column rejects because its range begins in 1753.
        If entity.MitsumoriDate = DateTime.MinValue Then
            sqlParams(2) = CreateHasSettedParameter("@MitsumoriDate", DBNull.Value)
        Else
            sqlParams(2) = CreateHasSettedParameter("@MitsumoriDate", entity.MitsumoriDate)
        End If
        sqlParams(3) = CreateHasSettedParameter("@TantoCode", entity.TantoCode)
        sqlParams(4) = CreateHasSettedParameter("@TantoName", entity.TantoName)
        sqlParams(5) = CreateHasSettedParameter("@MitsumoriSyurui", entity.MitsumoriSyurui)
        ' This uses the same MinValue-to-DBNull rule as the other dates. A real RevDate is passed
        ' through unchanged, time of day included.
        If entity.RevDate = DateTime.MinValue Then
            sqlParams(6) = CreateHasSettedParameter("@RevDate", DBNull.Value)
        Else
            sqlParams(6) = CreateHasSettedParameter("@RevDate", entity.RevDate)
        End If
        sqlParams(7) = CreateHasSettedParameter("@TokuisakiCode", entity.TokuisakiCode)
        sqlParams(8) = CreateHasSettedParameter("@TokuisakiName", entity.TokuisakiName)
        sqlParams(9) = CreateHasSettedParameter("@TokuisakiMei2", entity.TokuisakiMei2)
        sqlParams(10) = CreateHasSettedParameter("@TokuisakiTanto", entity.TokuisakiTanto)
        sqlParams(11) = CreateHasSettedParameter("@KojiName", entity.KojiName)
        sqlParams(12) = CreateHasSettedParameter("@KojiName2", entity.KojiName2)
        sqlParams(13) = CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
        sqlParams(14) = CreateHasSettedParameter("@Kouki", entity.Kouki)
        ' KoukiStart and KoukiEnd are checked separately. Either one can become NULL while the
        ' other keeps a value. Nothing here checks that the start comes before the end.
        If entity.KoukiStart = DateTime.MinValue Then
            sqlParams(15) = CreateHasSettedParameter("@KoukiStart", DBNull.Value)
        Else
            sqlParams(15) = CreateHasSettedParameter("@KoukiStart", entity.KoukiStart)
        End If
        If entity.KoukiEnd = DateTime.MinValue Then
            sqlParams(16) = CreateHasSettedParameter("@KoukiEnd", DBNull.Value)
        Else
            sqlParams(16) = CreateHasSettedParameter("@KoukiEnd", entity.KoukiEnd)
        End If
        ' From here through ShiyoTanmatsu, every value is copied straight from the entity with no
        ' null or range handling.
        sqlParams(17) = CreateHasSettedParameter("@ShiharaiJyoken", entity.ShiharaiJyoken)
        sqlParams(18) = CreateHasSettedParameter("@YukoKigen", entity.YukoKigen)
        sqlParams(19) = CreateHasSettedParameter("@Biko1", entity.Biko1)
        sqlParams(20) = CreateHasSettedParameter("@Biko2", entity.Biko2)
        sqlParams(21) = CreateHasSettedParameter("@Biko3", entity.Biko3)
        sqlParams(22) = CreateHasSettedParameter("@Biko4", entity.Biko4)
        sqlParams(23) = CreateHasSettedParameter("@Biko5", entity.Biko5)
        sqlParams(24) = CreateHasSettedParameter("@BikoWork", entity.BikoWork)
        ' The amounts and rates are stored exactly as supplied. No value is derived from another
        ' here; for example, ArariKin is not recomputed from MitsumoriKin and GenkaKin. The entity
        ' must already hold figures that agree with each other.
        sqlParams(25) = CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
        sqlParams(26) = CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
        sqlParams(27) = CreateHasSettedParameter("@ArariKin", entity.ArariKin)
        sqlParams(28) = CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
        sqlParams(29) = CreateHasSettedParameter("@ZeiRitsu", entity.ZeiRitsu)
        sqlParams(30) = CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
        sqlParams(31) = CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
        sqlParams(32) = CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
        sqlParams(33) = CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)
        sqlParams(34) = CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)

        ' The codes and their names are written side by side, and no name is looked up from its
        ' code. A caller that changes BumonCode or a KojiKubun code must also set the matching
        ' name, or the row will hold a code and a stale name.
        sqlParams(35) = CreateHasSettedParameter("@BumonCode", entity.BumonCode)
        sqlParams(36) = CreateHasSettedParameter("@BumonName", entity.BumonName)
        sqlParams(37) = CreateHasSettedParameter("@KojiKubun1", entity.KojiKubun1)
        sqlParams(38) = CreateHasSettedParameter("@KojiKubun1Name", entity.KojiKubun1Name)
        sqlParams(39) = CreateHasSettedParameter("@KojiKubun2", entity.KojiKubun2)
        sqlParams(40) = CreateHasSettedParameter("@KojiKubun2Name", entity.KojiKubun2Name)

        sqlParams(41) = CreateHasSettedParameter("@KeiyakuKin", entity.KeiyakuKin)
        ' The usual unset-date rule applies: a KeiyakuDate of MinValue stores NULL, even when
        ' KeiyakuKin, sent just before it, is nonzero.
        If entity.KeiyakuDate = DateTime.MinValue Then
            sqlParams(42) = CreateHasSettedParameter("@KeiyakuDate", DBNull.Value)
        Else
            sqlParams(42) = CreateHasSettedParameter("@KeiyakuDate", entity.KeiyakuDate)
        End If
        sqlParams(43) = CreateHasSettedParameter("@Kouzou", entity.Kouzou)
        sqlParams(44) = CreateHasSettedParameter("@Youto", entity.Youto)
        sqlParams(45) = CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)
        sqlParams(46) = CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)
        sqlParams(47) = CreateHasSettedParameter("@Takasa", entity.Takasa)
        sqlParams(48) = CreateHasSettedParameter("@Muneya", entity.Muneya)
        sqlParams(49) = CreateHasSettedParameter("@Munesu", entity.Munesu)
        sqlParams(50) = CreateHasSettedParameter("@Kosu", entity.Kosu)
        sqlParams(51) = CreateHasSettedParameter("@Shikichi", entity.Shikichi)
        sqlParams(52) = CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)
        sqlParams(53) = CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)
        sqlParams(54) = CreateHasSettedParameter("@Kenpei", entity.Kenpei)
        sqlParams(55) = CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)
        sqlParams(56) = CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)
        ' NyusatsuDate and RakusatsuDate each get their own MinValue check. Their amounts,
        ' NyusatsuKin and RakusatsuKin, are sent whether or not the matching date is set.
        If entity.NyusatsuDate = DateTime.MinValue Then
            sqlParams(57) = CreateHasSettedParameter("@NyusatsuDate", DBNull.Value)
        Else
            sqlParams(57) = CreateHasSettedParameter("@NyusatsuDate", entity.NyusatsuDate)
        End If
        sqlParams(58) = CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)
        If entity.RakusatsuDate = DateTime.MinValue Then
            sqlParams(59) = CreateHasSettedParameter("@RakusatsuDate", DBNull.Value)
        Else
            sqlParams(59) = CreateHasSettedParameter("@RakusatsuDate", entity.RakusatsuDate)
        End If
        sqlParams(60) = CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)
        sqlParams(61) = CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)
        ' KojiDataUmu and KojiNo are written as given. Of this group, only KojiDaicyoDate, just
        ' below, is converted to DBNull when it equals MinValue.
        sqlParams(62) = CreateHasSettedParameter("@Toki01", entity.Toki01)
        sqlParams(63) = CreateHasSettedParameter("@Toki02", entity.Toki02)
        sqlParams(64) = CreateHasSettedParameter("@Toki03", entity.Toki03)
        sqlParams(65) = CreateHasSettedParameter("@Toki04", entity.Toki04)
        sqlParams(66) = CreateHasSettedParameter("@Toki05", entity.Toki05)
        sqlParams(67) = CreateHasSettedParameter("@Toki06", entity.Toki06)
        sqlParams(68) = CreateHasSettedParameter("@Toki07", entity.Toki07)
        sqlParams(69) = CreateHasSettedParameter("@Toki08", entity.Toki08)
        ' Visual Basic is case-insensitive, so the lower-case s in MitsumorisyoninSetteiCD still
        ' binds to the same property that the parameter name spells with a capital S.
        sqlParams(70) = CreateHasSettedParameter("@Toki09", entity.Toki09)
        sqlParams(71) = CreateHasSettedParameter("@Toki10", entity.Toki10)
        sqlParams(72) = CreateHasSettedParameter("@Toki201", entity.Toki201)
        ' The unset-date rule applies here exactly as it does for MitsumoriSyoninHizuke two
        ' entries above.
        sqlParams(73) = CreateHasSettedParameter("@Toki202", entity.Toki202)
        sqlParams(74) = CreateHasSettedParameter("@Toki203", entity.Toki203)
        sqlParams(75) = CreateHasSettedParameter("@Toki204", entity.Toki204)
        sqlParams(76) = CreateHasSettedParameter("@Toki205", entity.Toki205)
        ' SoshinBi and SoshinJikan are two separate DateTime properties, each tested against
        ' MinValue on its own. An unset time is therefore stored as NULL even when the date is
        ' present.
        sqlParams(77) = CreateHasSettedParameter("@Toki206", entity.Toki206)
        sqlParams(78) = CreateHasSettedParameter("@Toki207", entity.Toki207)
        sqlParams(79) = CreateHasSettedParameter("@Toki208", entity.Toki208)
        sqlParams(80) = CreateHasSettedParameter("@Toki209", entity.Toki209)
        ' TorokuBi and KoshinBi are taken from the entity rather than from the clock. The caller
        ' must stamp KoshinBi itself before calling, or the stored update time stays whatever the
        ' entity carried.
        sqlParams(81) = CreateHasSettedParameter("@Toki210", entity.Toki210)
        sqlParams(82) = CreateHasSettedParameter("@Memo1", entity.Memo1)
        sqlParams(83) = CreateHasSettedParameter("@Memo2", entity.Memo2)
        sqlParams(84) = CreateHasSettedParameter("@Memo3", entity.Memo3)
        sqlParams(85) = CreateHasSettedParameter("@Memo4", entity.Memo4)
        sqlParams(86) = CreateHasSettedParameter("@Memo5", entity.Memo5)
        sqlParams(87) = CreateHasSettedParameter("@Memo6", entity.Memo6)
        sqlParams(88) = CreateHasSettedParameter("@Memo7", entity.Memo7)
        sqlParams(89) = CreateHasSettedParameter("@Memo8", entity.Memo8)
        sqlParams(90) = CreateHasSettedParameter("@Memo9", entity.Memo9)
        sqlParams(91) = CreateHasSettedParameter("@Memo10", entity.Memo10)
        sqlParams(92) = CreateHasSettedParameter("@MitsumoriShiyo01", entity.MitsumoriShiyo01)
        sqlParams(93) = CreateHasSettedParameter("@MitsumoriShiyo02", entity.MitsumoriShiyo02)
        sqlParams(94) = CreateHasSettedParameter("@MitsumoriShiyo03", entity.MitsumoriShiyo03)
        sqlParams(95) = CreateHasSettedParameter("@MitsumoriShiyo04", entity.MitsumoriShiyo04)
        sqlParams(96) = CreateHasSettedParameter("@MitsumoriShiyo05", entity.MitsumoriShiyo05)
        sqlParams(97) = CreateHasSettedParameter("@MitsumoriShiyo06", entity.MitsumoriShiyo06)
        sqlParams(98) = CreateHasSettedParameter("@MitsumoriShiyo07", entity.MitsumoriShiyo07)
        sqlParams(99) = CreateHasSettedParameter("@MitsumoriShiyo08", entity.MitsumoriShiyo08)
        sqlParams(100) = CreateHasSettedParameter("@MitsumoriShiyo09", entity.MitsumoriShiyo09)
        sqlParams(101) = CreateHasSettedParameter("@MitsumoriShiyo10", entity.MitsumoriShiyo10)
        sqlParams(102) = CreateHasSettedParameter("@Check0", entity.Check0)
        sqlParams(103) = CreateHasSettedParameter("@Check1", entity.Check1)
        sqlParams(104) = CreateHasSettedParameter("@Check2", entity.Check2)
        sqlParams(105) = CreateHasSettedParameter("@Check3", entity.Check3)
        sqlParams(106) = CreateHasSettedParameter("@KojiDataUmu", entity.KojiDataUmu)
        sqlParams(107) = CreateHasSettedParameter("@KojiNo", entity.KojiNo)
        If entity.KojiDaicyoDate = DateTime.MinValue Then
            sqlParams(108) = CreateHasSettedParameter("@KojiDaicyoDate", DBNull.Value)
        Else
            sqlParams(108) = CreateHasSettedParameter("@KojiDaicyoDate", entity.KojiDaicyoDate)
        End If
        sqlParams(109) = CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        sqlParams(110) = CreateHasSettedParameter("@jyokyo", entity.Jyokyo)
        sqlParams(111) = CreateHasSettedParameter("@DaihyoMitsumori", entity.DaihyoMitsumori)
        sqlParams(112) = CreateHasSettedParameter("@MitsumoriSyoninTantoCD", entity.MitsumoriSyoninTantoCD)
        If entity.MitsumoriSyoninHizuke = DateTime.MinValue Then
            sqlParams(113) = CreateHasSettedParameter("@MitsumoriSyoninHizuke", DBNull.Value)
        Else
            sqlParams(113) = CreateHasSettedParameter("@MitsumoriSyoninHizuke", entity.MitsumoriSyoninHizuke)
        End If
        sqlParams(114) = CreateHasSettedParameter("@MitsumoriSyoninSetteiCD", entity.MitsumorisyoninSetteiCD)

        sqlParams(115) = CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", entity.MitsumoriSyoninJotaiCD)
        sqlParams(116) = CreateHasSettedParameter("@JyucyuSyoninTantoCD", entity.JyucyuSyoninTantoCD)
        If entity.JyucyuSyoninHizuke = DateTime.MinValue Then
            sqlParams(117) = CreateHasSettedParameter("@JyucyuSyoninHizuke", DBNull.Value)
        Else
            sqlParams(117) = CreateHasSettedParameter("@JyucyuSyoninHizuke", entity.JyucyuSyoninHizuke)
        End If
        sqlParams(118) = CreateHasSettedParameter("@JyucyuSyoninSetteiCD", entity.JyucyuSyoninSetteiCD)

        sqlParams(119) = CreateHasSettedParameter("@JyucyuSyoninJotaiCD", entity.JyucyuSyoninJotaiCD)
        sqlParams(120) = CreateHasSettedParameter("@SoshinTanmatsuNo", entity.SoshinTanmatsuNo)
        If entity.SoshinBi = DateTime.MinValue Then
            sqlParams(121) = CreateHasSettedParameter("@SoshinBi", DBNull.Value)
        Else
            sqlParams(121) = CreateHasSettedParameter("@SoshinBi", entity.SoshinBi)
        End If
        If entity.SoshinJikan = DateTime.MinValue Then
            sqlParams(122) = CreateHasSettedParameter("@SoshinJikan", DBNull.Value)
        Else
            sqlParams(122) = CreateHasSettedParameter("@SoshinJikan", entity.SoshinJikan)
        End If

        sqlParams(123) = CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)
        sqlParams(124) = CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)
        If entity.TorokuBi = DateTime.MinValue Then
            sqlParams(125) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            sqlParams(125) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = DateTime.MinValue Then
            sqlParams(126) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            sqlParams(126) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If


        ' The user columns follow the same rule as the dates above: the values come from the
        ' entity, and this method fills in no current user.
        sqlParams(127) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        sqlParams(128) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        ' DelFlg is written exactly as given, so this update can set the flag or clear it,
        ' depending on the entity.
        sqlParams(129) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)
        ' BukkenTorokuBi and BukkenKoshinBi form a second pair of creation and change dates. They
        ' follow the same MinValue-to-DBNull rule and are likewise not stamped here.
        If entity.BukkenTorokuBi = DateTime.MinValue Then
            sqlParams(130) = CreateHasSettedParameter("@BukkenTorokuBi", DBNull.Value)
        Else
            sqlParams(130) = CreateHasSettedParameter("@BukkenTorokuBi", entity.BukkenTorokuBi)
        End If
        If entity.BukkenKoshinBi = DateTime.MinValue Then
            sqlParams(131) = CreateHasSettedParameter("@BukkenKoshinBi", DBNull.Value)
        Else
            sqlParams(131) = CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)
        End If


        sqlParams(132) = CreateHasSettedParameter("@BukkenTorokuUser", entity.BukkenTorokuUser)
        sqlParams(133) = CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)
        ' Index 134 is the last slot and matches the array bound. A new parameter added after this
        ' line needs the bound raised first, or the assignment fails with an index-out-of-range
        ' error.
        sqlParams(134) = CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)

        ' The statement text comes from CreateUpdateSQL and is run as plain text with the
        ' parameter array. Each placeholder in that text needs a parameter of the same name above,
        ' and a column added to the text needs a matching entry here.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), sqlParams)

    End Function

#End Region

End Class
End Namespace
