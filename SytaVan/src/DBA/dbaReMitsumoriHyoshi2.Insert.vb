' Writes one row from an entityMitsumoriHyoshi2 into the database by binding 135 of its properties
' to named parameters and running the text command from CreateInsertSQL. There are two overloads.
' The one without a transaction opens its own SQL Server connection and transaction, calls the
' other overload, and then commits, or rolls back and rethrows. The transaction overload only
' builds the parameters and executes them on the caller's transaction. Date properties equal to
' Nothing are sent as DBNull.Value; every other property is passed as it stands.
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits DataAccessBase


    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="entity">見積書エンティティ</param>
    ''' <returns>int</returns>
    Public Overloads Function Insert(ByVal entity As entityMitsumoriHyoshi2) As Integer

        ' Each call gets its own connection, which is disposed in Finally, so no connection state
        ' is shared between calls.
        Dim db As System.Data.IDbConnection
        ' Stays 0 until the insert returns; an exception skips the Return, so the caller never
        ' receives this initial value.
        Dim nRtn As Integer = 0

        ' Fixed arguments choose the connection, and the SqlServer type matches the "@" parameter
        ' names used in the other overload; the call returns the connection unopened, and it is
        ' opened inside the Try.
        db = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        ' Declared outside the Try and initialised to Nothing so that Catch and Finally can tell
        ' whether BeginTransaction ever succeeded.
        Dim tran As System.Data.IDbTransaction = Nothing

        Try
            ' Opening inside the Try means a failed Open still reaches Finally, which disposes the
            ' connection while tran is still Nothing.
            db.Open()
            ' ReadCommitted only lets this insert see committed data from other sessions; the row
            ' is not visible to them until Commit.
            tran = db.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            ' Delegates to the transaction overload so the parameter mapping exists in only one
            ' place; callers that must group this insert with other writes call that overload
            ' directly with their own transaction.
            nRtn = Me.Insert(tran, entity)

            ' Commit is reached only if the insert did not throw; an error from Commit itself
            ' falls into the Catch below.
            tran.Commit()

        Catch ex As Exception
            ' tran is Nothing when Open or BeginTransaction failed, and then there is nothing to
            ' roll back.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace, so callers see
            ' the database error rather than a wrapped one.
            Throw
        Finally
            ' The transaction is disposed before its connection, which releases it whether the
            ' path ended in commit, rollback or an exception.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            ' Runs on every path, so the connection is closed even when Open threw.
            If Not IsNothing(db) Then
                db.Dispose()
            End If
        End Try

        ' Holds the value returned by Helper.ExecuteNonQuery inside the committed transaction.
        Return nRtn

    End Function

    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">見積書エンティティ</param>
    ''' <returns>int</returns>
    Public Overloads Function Insert(ByVal tran As IDbTransaction, _
                                    ByVal entity As entityMitsumoriHyoshi2) As Integer

        ' In VB the bound 134 gives 135 slots, numbered 0 to 134, and each one is filled below;
        ' adding a column means raising this bound, adding an assignment and adding the column to
        ' the SQL text.
        Dim prmList(134) As System.Data.IDataParameter

        ' Parameters are matched to the command text by name, so their order in the array only
        ' matters for readability, but a placeholder with no parameter of the same name makes the
        ' command fail.
        prmList(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        prmList(1) = Helper.CreateHasSettedParameter("@MitsumoriKanriNo", entity.MitsumoriKanriNo)
        ' Comparing to Nothing tests for the type's default value; for a Date that is 0001-01-01
        ' 00:00, which is below SQL Server's datetime range, so unset dates are stored as NULL
        ' instead.
        If entity.MitsumoriDate = Nothing Then
            prmList(2) = Helper.CreateHasSettedParameter("@MitsumoriDate", DBNull.Value)
        Else
            prmList(2) = Helper.CreateHasSettedParameter("@MitsumoriDate", entity.MitsumoriDate)
        End If
        prmList(3) = Helper.CreateHasSettedParameter("@TantoCode", entity.TantoCode)
        prmList(4) = Helper.CreateHasSettedParameter("@TantoName", entity.TantoName)
        prmList(5) = Helper.CreateHasSettedParameter("@MitsumoriSyurui", entity.MitsumoriSyurui)
        ' RevDate gets the same null handling, so a quotation that was never revised keeps a NULL
        ' column rather than a placeholder date.
        If entity.RevDate = Nothing Then
            prmList(6) = Helper.CreateHasSettedParameter("@RevDate", DBNull.Value)
        Else
            prmList(6) = Helper.CreateHasSettedParameter("@RevDate", entity.RevDate)
        End If
        prmList(7) = Helper.CreateHasSettedParameter("@TokuisakiCode", entity.TokuisakiCode)
        prmList(8) = Helper.CreateHasSettedParameter("@TokuisakiName", entity.TokuisakiName)
        prmList(9) = Helper.CreateHasSettedParameter("@TokuisakiMei2", entity.TokuisakiMei2)
        prmList(10) = Helper.CreateHasSettedParameter("@TokuisakiTanto", entity.TokuisakiTanto)
        prmList(11) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
        prmList(12) = Helper.CreateHasSettedParameter("@KojiName2", entity.KojiName2)
        prmList(13) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
        prmList(14) = Helper.CreateHasSettedParameter("@Kouki", entity.Kouki)
        ' The start and end of the period are checked independently, so one can be NULL while the
        ' other holds a date.
        If entity.KoukiStart = Nothing Then
            prmList(15) = Helper.CreateHasSettedParameter("@KoukiStart", DBNull.Value)
        Else
            prmList(15) = Helper.CreateHasSettedParameter("@KoukiStart", entity.KoukiStart)
        End If
        If entity.KoukiEnd = Nothing Then
            prmList(16) = Helper.CreateHasSettedParameter("@KoukiEnd", DBNull.Value)
        Else
            prmList(16) = Helper.CreateHasSettedParameter("@KoukiEnd", entity.KoukiEnd)
        End If
        ' Text and numeric properties are passed through without any Nothing check; how a Nothing
        ' string is bound is left to Helper.CreateHasSettedParameter.
        prmList(17) = Helper.CreateHasSettedParameter("@ShiharaiJyoken", entity.ShiharaiJyoken)
        prmList(18) = Helper.CreateHasSettedParameter("@YukoKigen", entity.YukoKigen)
        prmList(19) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
        prmList(20) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
        prmList(21) = Helper.CreateHasSettedParameter("@Biko3", entity.Biko3)
        prmList(22) = Helper.CreateHasSettedParameter("@Biko4", entity.Biko4)
        prmList(23) = Helper.CreateHasSettedParameter("@Biko5", entity.Biko5)
        prmList(24) = Helper.CreateHasSettedParameter("@BikoWork", entity.BikoWork)
        ' The amounts, tax and ratio values are stored exactly as the entity holds them; nothing
        ' here recalculates or cross-checks them, so the caller must supply consistent values.
        prmList(25) = Helper.CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
        prmList(26) = Helper.CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
        prmList(27) = Helper.CreateHasSettedParameter("@ArariKin", entity.ArariKin)
        prmList(28) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
        prmList(29) = Helper.CreateHasSettedParameter("@ZeiRitsu", entity.ZeiRitsu)
        prmList(30) = Helper.CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
        prmList(31) = Helper.CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
        prmList(32) = Helper.CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
        prmList(33) = Helper.CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)
        prmList(34) = Helper.CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)
        prmList(35) = Helper.CreateHasSettedParameter("@BumonCode", entity.BumonCode)
        prmList(36) = Helper.CreateHasSettedParameter("@BumonName", entity.BumonName)
        prmList(37) = Helper.CreateHasSettedParameter("@KojiKubun1", entity.KojiKubun1)
        prmList(38) = Helper.CreateHasSettedParameter("@KojiKubun1Name", entity.KojiKubun1Name)
        prmList(39) = Helper.CreateHasSettedParameter("@KojiKubun2", entity.KojiKubun2)
        prmList(40) = Helper.CreateHasSettedParameter("@KojiKubun2Name", entity.KojiKubun2Name)
        prmList(41) = Helper.CreateHasSettedParameter("@KeiyakuKin", entity.KeiyakuKin)
        ' Every date column in this method follows the same pattern; when adding a date column,
        ' copy the If/Else form, or an unset value will reach the database as the minimum date.
        If entity.KeiyakuDate = Nothing Then
            prmList(42) = Helper.CreateHasSettedParameter("@KeiyakuDate", DBNull.Value)
        Else
            prmList(42) = Helper.CreateHasSettedParameter("@KeiyakuDate", entity.KeiyakuDate)
        End If
        prmList(43) = Helper.CreateHasSettedParameter("@Kouzou", entity.Kouzou)
        prmList(44) = Helper.CreateHasSettedParameter("@Youto", entity.Youto)
        prmList(45) = Helper.CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)
        prmList(46) = Helper.CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)
        prmList(47) = Helper.CreateHasSettedParameter("@Takasa", entity.Takasa)
        prmList(48) = Helper.CreateHasSettedParameter("@Muneya", entity.Muneya)
        prmList(49) = Helper.CreateHasSettedParameter("@Munesu", entity.Munesu)
        prmList(50) = Helper.CreateHasSettedParameter("@Kosu", entity.Kosu)
        prmList(51) = Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)
        prmList(52) = Helper.CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)
        prmList(53) = Helper.CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)
        prmList(54) = Helper.CreateHasSettedParameter("@Kenpei", entity.Kenpei)
        prmList(55) = Helper.CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)
        prmList(56) = Helper.CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)
        ' The bid date and the award date below are handled separately from their amounts: a date
        ' of Nothing becomes NULL, while the amount is always passed as given.
        If entity.NyusatsuDate = Nothing Then
            prmList(57) = Helper.CreateHasSettedParameter("@NyusatsuDate", DBNull.Value)
        Else
            prmList(57) = Helper.CreateHasSettedParameter("@NyusatsuDate", entity.NyusatsuDate)
        End If
        prmList(58) = Helper.CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)
        If entity.RakusatsuDate = Nothing Then
            prmList(59) = Helper.CreateHasSettedParameter("@RakusatsuDate", DBNull.Value)
        Else
            prmList(59) = Helper.CreateHasSettedParameter("@RakusatsuDate", entity.RakusatsuDate)
        End If
        prmList(60) = Helper.CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)
        prmList(61) = Helper.CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)
        prmList(62) = Helper.CreateHasSettedParameter("@Toki01", entity.Toki01)
        prmList(63) = Helper.CreateHasSettedParameter("@Toki02", entity.Toki02)
        prmList(64) = Helper.CreateHasSettedParameter("@Toki03", entity.Toki03)
        prmList(65) = Helper.CreateHasSettedParameter("@Toki04", entity.Toki04)
        prmList(66) = Helper.CreateHasSettedParameter("@Toki05", entity.Toki05)
        prmList(67) = Helper.CreateHasSettedParameter("@Toki06", entity.Toki06)
        prmList(68) = Helper.CreateHasSettedParameter("@Toki07", entity.Toki07)
        prmList(69) = Helper.CreateHasSettedParameter("@Toki08", entity.Toki08)
        prmList(70) = Helper.CreateHasSettedParameter("@Toki09", entity.Toki09)
        prmList(71) = Helper.CreateHasSettedParameter("@Toki10", entity.Toki10)
        prmList(72) = Helper.CreateHasSettedParameter("@Toki201", entity.Toki201)
        prmList(73) = Helper.CreateHasSettedParameter("@Toki202", entity.Toki202)
        prmList(74) = Helper.CreateHasSettedParameter("@Toki203", entity.Toki203)
        prmList(75) = Helper.CreateHasSettedParameter("@Toki204", entity.Toki204)
        prmList(76) = Helper.CreateHasSettedParameter("@Toki205", entity.Toki205)
        prmList(77) = Helper.CreateHasSettedParameter("@Toki206", entity.Toki206)
        prmList(78) = Helper.CreateHasSettedParameter("@Toki207", entity.Toki207)
        prmList(79) = Helper.CreateHasSettedParameter("@Toki208", entity.Toki208)
        prmList(80) = Helper.CreateHasSettedParameter("@Toki209", entity.Toki209)
        prmList(81) = Helper.CreateHasSettedParameter("@Toki210", entity.Toki210)
        prmList(82) = Helper.CreateHasSettedParameter("@Memo1", entity.Memo1)
        prmList(83) = Helper.CreateHasSettedParameter("@Memo2", entity.Memo2)
        prmList(84) = Helper.CreateHasSettedParameter("@Memo3", entity.Memo3)
        prmList(85) = Helper.CreateHasSettedParameter("@Memo4", entity.Memo4)
        prmList(86) = Helper.CreateHasSettedParameter("@Memo5", entity.Memo5)
        prmList(87) = Helper.CreateHasSettedParameter("@Memo6", entity.Memo6)
        prmList(88) = Helper.CreateHasSettedParameter("@Memo7", entity.Memo7)
        prmList(89) = Helper.CreateHasSettedParameter("@Memo8", entity.Memo8)
        prmList(90) = Helper.CreateHasSettedParameter("@Memo9", entity.Memo9)
        prmList(91) = Helper.CreateHasSettedParameter("@Memo10", entity.Memo10)
        prmList(92) = Helper.CreateHasSettedParameter("@MitsumoriShiyo01", entity.MitsumoriShiyo01)
        prmList(93) = Helper.CreateHasSettedParameter("@MitsumoriShiyo02", entity.MitsumoriShiyo02)
        prmList(94) = Helper.CreateHasSettedParameter("@MitsumoriShiyo03", entity.MitsumoriShiyo03)
        prmList(95) = Helper.CreateHasSettedParameter("@MitsumoriShiyo04", entity.MitsumoriShiyo04)
        prmList(96) = Helper.CreateHasSettedParameter("@MitsumoriShiyo05", entity.MitsumoriShiyo05)
        prmList(97) = Helper.CreateHasSettedParameter("@MitsumoriShiyo06", entity.MitsumoriShiyo06)
        prmList(98) = Helper.CreateHasSettedParameter("@MitsumoriShiyo07", entity.MitsumoriShiyo07)
        prmList(99) = Helper.CreateHasSettedParameter("@MitsumoriShiyo08", entity.MitsumoriShiyo08)
        prmList(100) = Helper.CreateHasSettedParameter("@MitsumoriShiyo09", entity.MitsumoriShiyo09)
        prmList(101) = Helper.CreateHasSettedParameter("@MitsumoriShiyo10", entity.MitsumoriShiyo10)
        prmList(102) = Helper.CreateHasSettedParameter("@Check0", entity.Check0)
        prmList(103) = Helper.CreateHasSettedParameter("@Check1", entity.Check1)
        prmList(104) = Helper.CreateHasSettedParameter("@Check2", entity.Check2)
        prmList(105) = Helper.CreateHasSettedParameter("@Check3", entity.Check3)
        prmList(106) = Helper.CreateHasSettedParameter("@KojiDataUmu", entity.KojiDataUmu)
        prmList(107) = Helper.CreateHasSettedParameter("@KojiNo", entity.KojiNo)
        ' A ledger date of Nothing is stored as NULL even when KojiNo is filled in; this method
        ' does not check that the two agree.
        If entity.KojiDaicyoDate = Nothing Then
            prmList(108) = Helper.CreateHasSettedParameter("@KojiDaicyoDate", DBNull.Value)
        Else
            prmList(108) = Helper.CreateHasSettedParameter("@KojiDaicyoDate", entity.KojiDaicyoDate)
        End If
        prmList(109) = Helper.CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        prmList(110) = Helper.CreateHasSettedParameter("@jyokyo", entity.Jyokyo)
        prmList(111) = Helper.CreateHasSettedParameter("@DaihyoMitsumori", entity.DaihyoMitsumori)
        prmList(112) = Helper.CreateHasSettedParameter("@MitsumoriSyoninTantoCD", entity.MitsumoriSyoninTantoCD)
        ' The approval date becomes NULL when unset, while the approver and status codes on the
        ' lines around it are always passed through.
        If entity.MitsumoriSyoninHizuke = Nothing Then
            prmList(113) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", DBNull.Value)
        Else
            prmList(113) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", entity.MitsumoriSyoninHizuke)
        End If
        prmList(114) = Helper.CreateHasSettedParameter("@MitsumoriSyoninSetteiCD", entity.MitsumorisyoninSetteiCD)
        prmList(115) = Helper.CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", entity.MitsumoriSyoninJotaiCD)
        prmList(116) = Helper.CreateHasSettedParameter("@JyucyuSyoninTantoCD", entity.JyucyuSyoninTantoCD)
        If entity.JyucyuSyoninHizuke = Nothing Then
            prmList(117) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", DBNull.Value)
        Else
            prmList(117) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", entity.JyucyuSyoninHizuke)
        End If
        prmList(118) = Helper.CreateHasSettedParameter("@JyucyuSyoninSetteiCD", entity.JyucyuSyoninSetteiCD)
        prmList(119) = Helper.CreateHasSettedParameter("@JyucyuSyoninJotaiCD", entity.JyucyuSyoninJotaiCD)
        prmList(120) = Helper.CreateHasSettedParameter("@SoshinTanmatsuNo", entity.SoshinTanmatsuNo)
        ' SoshinBi and SoshinJikan are tested separately, so one of them can be stored while the
        ' other is NULL.
        If entity.SoshinBi = Nothing Then
            prmList(121) = Helper.CreateHasSettedParameter("@SoshinBi", DBNull.Value)
        Else
            prmList(121) = Helper.CreateHasSettedParameter("@SoshinBi", entity.SoshinBi)
        End If
        If entity.SoshinJikan = Nothing Then
            prmList(122) = Helper.CreateHasSettedParameter("@SoshinJikan", DBNull.Value)
        Else
            prmList(122) = Helper.CreateHasSettedParameter("@SoshinJikan", entity.SoshinJikan)
        End If
        prmList(123) = Helper.CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)
        prmList(124) = Helper.CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)
        ' The registration and update stamps come from the entity and are not generated here, so
        ' the caller must fill them in before calling Insert.
        If entity.TorokuBi = Nothing Then
            prmList(125) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prmList(125) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            prmList(126) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prmList(126) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prmList(127) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        prmList(128) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        prmList(129) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
        ' The second pair of registration and update stamps uses the same null rule as the pair
        ' above, but each value is checked on its own.
        If entity.BukkenTorokuBi = Nothing Then
            prmList(130) = Helper.CreateHasSettedParameter("@BukkenTorokuBi", DBNull.Value)
        Else
            prmList(130) = Helper.CreateHasSettedParameter("@BukkenTorokuBi", entity.BukkenTorokuBi)
        End If
        If entity.BukkenKoshinBi = Nothing Then
            prmList(131) = Helper.CreateHasSettedParameter("@BukkenKoshinBi", DBNull.Value)
        Else
            prmList(131) = Helper.CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)
        End If
        prmList(132) = Helper.CreateHasSettedParameter("@BukkenTorokuUser", entity.BukkenTorokuUser)
        prmList(133) = Helper.CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)
        ' The last slot, index 134, fills the array exactly; one more parameter would raise an
        ' IndexOutOfRangeException unless the bound on the array declaration is increased.
        prmList(134) = Helper.CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)

        ' Runs on the caller's transaction and neither commits nor rolls back, so the caller
        ' decides the outcome; whatever Helper.ExecuteNonQuery returns is passed back unchanged.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL, prmList)

    End Function

End Class
End Namespace
