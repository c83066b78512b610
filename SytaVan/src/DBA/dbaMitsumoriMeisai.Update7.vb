' Copies every field of an entityMitsumoriMeisai into a fixed array of named parameters and runs
' the class's update statement with them inside a transaction the caller supplies. Update7 does
' all the work in one pass: it fills the array slot by slot, then passes it with the SQL text from
' CreateUpdateSQL to Helper.ExecuteNonQuery. The only values changed on the way are the TorokuBi
' and KoshinBi fields, which become DBNull.Value when they hold their type's default. The integer
' that ExecuteNonQuery returns is handed straight back to the caller.
Option Explicit On

Imports MelleRa.DBA
Imports Entity = SytaVan.Entity

Namespace DBA
    Partial Public Class dbaMitsumoriMeisai
        Inherits DataAccessBase

#Region " 標準SQL生成関数 "
        ''' <summary>
        ''' Runs inside the transaction passed as tran and never commits or rolls it back, so
        ''' several calls can be grouped into one unit of work by whoever owns tran. Whatever
        ''' ExecuteNonQuery throws or returns reaches the caller unchanged, because this method has
        ''' no error handling of its own.
        ''' </summary>
        Public Function Update7(ByVal tran As System.Data.IDbTransaction, _
                               ByVal entity As Entity.entityMitsumoriMeisai) As Integer
            ' A bound of 113 gives 114 slots, indices 0 to 113, and the code below fills every
            ' one. Adding a column therefore means raising this bound as well as adding a line, or
            ' the new index is out of range.
            Dim params(113) As System.Data.IDataParameter
            ' Each parameter carries its own name, so a slot's index only controls where it sits
            ' in the array. The name must still match a placeholder in the text from
            ' CreateUpdateSQL for the value to be bound.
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
            params(15) = Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
            params(16) = Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            ' Indices 36 to 44 hold three sets of three fields for suffixes 1, 2 and 3, and set k
            ' starts at 36 + 3*(k-1). For example, RoumuKubun2 is at 39 and Bugakari3 is at 44,
            ' the last slot of set 3.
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
            params(36) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            ' SekouRitsu1 to SekouRitsu9 take consecutive slots, so SekouRitsuk sits at 53 + k.
            ' For example, SekouRitsu1 is at 54 and SekouRitsu9 is at 62.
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
            ' Indices 84 to 95 hold three sets of four fields (Maker, JyucyusakiCode, JikoYosan,
            ' HacyuCode), and set k starts at 84 + 4*(k-1). For example, set 3 runs from Maker3 at
            ' 92 to HacyuCode3 at 95.
            params(69) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
            params(73) = Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
            params(76) = Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
            params(84) = Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            ' Everything up to this slot goes to CreateHasSettedParameter exactly as the entity
            ' holds it, with no mapping to DBNull.Value. Only the two fields that follow are
            ' checked first.
            params(92) = Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)
            params(100) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
            params(102) = Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
            params(107) = Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
            ' In VB, comparing with Nothing using = tests against the type's default value rather
            ' than testing for a reference. So a TorokuBi never assigned, for a Date the value
            ' 1/1/0001 00:00:00, is sent as DBNull.Value, and the default value itself never
            ' reaches the database.
            If entity.TorokuBi = nothing Then
                params(108) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                ' This branch runs only when TorokuBi differs from its default, so the entity's
                ' own value is bound unchanged.
                params(108) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            ' KoshinBi gets the same default-to-DBNull rule as TorokuBi. If one of the two checks
            ' were removed, that field would send its default value instead of NULL.
            If entity.KoshinBi = nothing Then
                params(109) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(109) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            ' The user fields and the values after them get no default check. A default or Nothing
            ' here is passed as it stands, unlike the two date fields above.
            params(110) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(111) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(112) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            ' OldIchi fills the last slot, 113, which is the array's upper bound. A new parameter
            ' placed after it needs the bound on the Dim line raised first.
            params(113) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)
            ' The statement is sent as plain text built by CreateUpdateSQL, with the 114
            ' parameters matched to it by name. A placeholder renamed there must be renamed here
            ' too, or its value goes unbound. The return value is whatever integer ExecuteNonQuery
            ' reports.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                    CreateUpdateSQL(), _
                    params)
        End Function
#End Region

#Region " カスタムSQL生成関数 "

#End Region ' カスタムSQL生成関数

    End Class
End Namespace
