' Inserts one entityMitsumoriHyoshi2 record into SQL Server. Each entity property is bound to a
' named SQL parameter, and the statement returned by CreateInsertSQL is then executed. The
' overload that takes only the entity opens its own connection and a ReadCommitted transaction,
' hands the work to the transaction-taking overload, and commits. The transaction-taking overload
' builds the parameter array and runs the statement inside whatever transaction the caller
' supplies. Dates equal to DateTime.MinValue are sent as database NULL, other values are passed
' through as held, and both overloads return the count reported by Helper.ExecuteNonQuery.
Option Strict On
Option Explicit On
Imports MelleRa.DBA
Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits DataAccessBase

#Region "INSERT文の発行"
    ''' <summary>
    ''' データの登録(単独で実行する場合に使用してください。)
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As Entity.entityMitsumoriHyoshi2) As Integer

        ' This initial 0 is replaced by the inner Insert's result; on any failure the method
        ' rethrows instead of returning, so a caller never receives this 0 from a failed insert.
        Dim RecordCount As Integer = 0
        Dim Cn As System.Data.IDbConnection
        ' The connection is obtained before the Try, so if Helper.GetConnection throws there is
        ' nothing to roll back or dispose; the last argument asks Helper for a SQL Server
        ' connection type.
        Cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        ' Starting as Nothing lets the Catch and Finally blocks tell whether a transaction was
        ' actually begun: if Cn.Open or BeginTransaction throws, Tran stays Nothing and Rollback
        ' and Dispose are skipped.
        Dim Tran As System.Data.IDbTransaction = Nothing
        Try
            Cn.Open()

            ' The transaction belongs to Cn and is passed to the other overload, so the insert
            ' command runs inside it and nothing becomes visible to other sessions until Commit.
            Tran = Cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            ' Delegating to the transaction-taking overload keeps all parameter building in one
            ' place; that call never commits, which is why Commit has to follow here.
            RecordCount = Insert(Tran, entity)

            ' Commit is reached only when the insert returned without throwing; if Commit itself
            ' throws, control still passes to the Catch, which calls Rollback.
            Tran.Commit()

        Catch ex As Exception
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            ' Throw without an argument rethrows the original exception with its stack trace
            ' intact, so the caller sees the database error itself rather than a wrapped one.
            Throw
        Finally
            ' Disposal runs in this order, transaction then connection, on success, on failure and
            ' after a rollback alike, so the connection opened above is released on every path out
            ' of the method.
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If
        End Try
        ' Reached only when no exception escaped, so this is the count from the inner Insert after
        ' a successful commit.
        Return RecordCount
    End Function

    ''' <summary>
    ''' データの登録
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi2) As Integer

        ' The caller owns tran and its connection: this overload never opens, commits, rolls back
        ' or disposes anything, so several inserts can share one transaction. The upper bound 135
        ' gives 136 slots, indices 0 to 135, each filled exactly once below. Adding a column means
        ' raising the bound as well as adding an assignment: an index past 135 throws
        ' IndexOutOfRangeException, and a slot left unassigned stays Nothing.
        Dim params(135) As System.Data.IDataParameter

        ' Each name given here has to correspond to a placeholder in the text CreateInsertSQL
        ' returns; renaming one side without the other breaks the insert.
        params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@MitsumoriKanriNo", entity.MitsumoriKanriNo)
        ' A Date left at its default equals DateTime.MinValue, which this code treats as no date.
        ' For example, an entity whose MitsumoriDate was never set sends DBNull for
        ' @MitsumoriDate, while one set to a real day sends that day. The same MinValue-to-DBNull
        ' rule is applied to each of the other date parameters that carry this check below.
        If entity.MitsumoriDate = DateTime.MinValue Then
            params(2) = Helper.CreateHasSettedParameter("@MitsumoriDate", System.DBNull.Value)
        Else
            params(2) = Helper.CreateHasSettedParameter("@MitsumoriDate", entity.MitsumoriDate)
        End If
        ' Non-date values go straight from the entity with no null or empty check, so whatever the
        ' property holds, including Nothing for a reference type, reaches
        ' Helper.CreateHasSettedParameter unchanged.
        params(3) = Helper.CreateHasSettedParameter("@TantoCode", entity.TantoCode)
        params(4) = Helper.CreateHasSettedParameter("@TantoName", entity.TantoName)
        params(5) = Helper.CreateHasSettedParameter("@MitsumoriSyurui", entity.MitsumoriSyurui)
        If entity.RevDate = DateTime.MinValue Then
            params(6) = Helper.CreateHasSettedParameter("@RevDate", System.DBNull.Value)
        Else
            params(6) = Helper.CreateHasSettedParameter("@RevDate", entity.RevDate)
        End If
        params(7) = Helper.CreateHasSettedParameter("@TokuisakiCode", entity.TokuisakiCode)
        params(8) = Helper.CreateHasSettedParameter("@TokuisakiName", entity.TokuisakiName)
        params(9) = Helper.CreateHasSettedParameter("@TokuisakiMei2", entity.TokuisakiMei2)
        params(10) = Helper.CreateHasSettedParameter("@TokuisakiTanto", entity.TokuisakiTanto)
        params(11) = Helper.CreateHasSettedParameter("@KojiName", entity.KojiName)
        params(12) = Helper.CreateHasSettedParameter("@KojiName2", entity.KojiName2)
        params(13) = Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
        params(14) = Helper.CreateHasSettedParameter("@Kouki", entity.Kouki)
        ' KoukiStart and KoukiEnd are tested independently, so one can be stored as NULL while the
        ' other holds a date; no ordering between the two is checked here.
        If entity.KoukiStart = DateTime.MinValue Then
            params(15) = Helper.CreateHasSettedParameter("@KoukiStart", System.DBNull.Value)
        Else
            params(15) = Helper.CreateHasSettedParameter("@KoukiStart", entity.KoukiStart)
        End If
        If entity.KoukiEnd = DateTime.MinValue Then
            params(16) = Helper.CreateHasSettedParameter("@KoukiEnd", System.DBNull.Value)
        Else
            params(16) = Helper.CreateHasSettedParameter("@KoukiEnd", entity.KoukiEnd)
        End If
        params(17) = Helper.CreateHasSettedParameter("@ShiharaiJyoken", entity.ShiharaiJyoken)
        params(18) = Helper.CreateHasSettedParameter("@YukoKigen", entity.YukoKigen)
        params(19) = Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
        params(20) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
        params(21) = Helper.CreateHasSettedParameter("@Biko3", entity.Biko3)
        params(22) = Helper.CreateHasSettedParameter("@Biko4", entity.Biko4)
        params(23) = Helper.CreateHasSettedParameter("@Biko5", entity.Biko5)
        params(24) = Helper.CreateHasSettedParameter("@BikoWork", entity.BikoWork)
        ' Amount and ratio values such as these are bound exactly as stored on the entity; none is
        ' derived from another here, so keeping them mutually consistent is up to the caller.
        params(25) = Helper.CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
        params(26) = Helper.CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
        params(27) = Helper.CreateHasSettedParameter("@ArariKin", entity.ArariKin)
        params(28) = Helper.CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
        params(29) = Helper.CreateHasSettedParameter("@ZeiRitsu", entity.ZeiRitsu)
        params(30) = Helper.CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
        params(31) = Helper.CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
        params(32) = Helper.CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
        params(33) = Helper.CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)
        params(34) = Helper.CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)
        params(35) = Helper.CreateHasSettedParameter("@BumonCode", entity.BumonCode)
        params(36) = Helper.CreateHasSettedParameter("@BumonName", entity.BumonName)
        params(37) = Helper.CreateHasSettedParameter("@KojiKubun1", entity.KojiKubun1)
        params(38) = Helper.CreateHasSettedParameter("@KojiKubun1Name", entity.KojiKubun1Name)
        params(39) = Helper.CreateHasSettedParameter("@KojiKubun2", entity.KojiKubun2)
        params(40) = Helper.CreateHasSettedParameter("@KojiKubun2Name", entity.KojiKubun2Name)
        params(41) = Helper.CreateHasSettedParameter("@KeiyakuKin", entity.KeiyakuKin)
        If entity.KeiyakuDate = DateTime.MinValue Then
            params(42) = Helper.CreateHasSettedParameter("@KeiyakuDate", System.DBNull.Value)
        Else
            params(42) = Helper.CreateHasSettedParameter("@KeiyakuDate", entity.KeiyakuDate)
        End If
        params(43) = Helper.CreateHasSettedParameter("@Kouzou", entity.Kouzou)
        ' SoshinJikan gets the same MinValue test as the day fields, so a time value left at its
        ' Date default is also stored as NULL rather than as DateTime.MinValue itself.
        params(44) = Helper.CreateHasSettedParameter("@Youto", entity.Youto)
        params(45) = Helper.CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)
        params(46) = Helper.CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)
        ' No timestamp is generated here: TorokuBi and KoshinBi are written exactly as provided,
        ' so a caller that wants them set must assign them on the entity before calling Insert.
        params(47) = Helper.CreateHasSettedParameter("@Takasa", entity.Takasa)
        params(48) = Helper.CreateHasSettedParameter("@Muneya", entity.Muneya)
        params(49) = Helper.CreateHasSettedParameter("@Munesu", entity.Munesu)
        params(50) = Helper.CreateHasSettedParameter("@Kosu", entity.Kosu)
        params(51) = Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)
        ' BukkenTorokuBi and BukkenKoshinBi follow the same rule as TorokuBi and KoshinBi: an
        ' unset value becomes NULL, and anything else is stored as given.
        params(52) = Helper.CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)
        params(53) = Helper.CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)
        params(54) = Helper.CreateHasSettedParameter("@Kenpei", entity.Kenpei)
        params(55) = Helper.CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)
        params(56) = Helper.CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)
        If entity.NyusatsuDate = DateTime.MinValue Then
            params(57) = Helper.CreateHasSettedParameter("@NyusatsuDate", System.DBNull.Value)
        Else
            params(57) = Helper.CreateHasSettedParameter("@NyusatsuDate", entity.NyusatsuDate)
        End If
        params(58) = Helper.CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)
        If entity.RakusatsuDate = DateTime.MinValue Then
            params(59) = Helper.CreateHasSettedParameter("@RakusatsuDate", System.DBNull.Value)
        Else
            params(59) = Helper.CreateHasSettedParameter("@RakusatsuDate", entity.RakusatsuDate)
        End If
        params(60) = Helper.CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)
        params(61) = Helper.CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)
        params(62) = Helper.CreateHasSettedParameter("@Toki01", entity.Toki01)
        params(63) = Helper.CreateHasSettedParameter("@Toki02", entity.Toki02)
        params(64) = Helper.CreateHasSettedParameter("@Toki03", entity.Toki03)
        params(65) = Helper.CreateHasSettedParameter("@Toki04", entity.Toki04)
        params(66) = Helper.CreateHasSettedParameter("@Toki05", entity.Toki05)
        params(67) = Helper.CreateHasSettedParameter("@Toki06", entity.Toki06)
        params(68) = Helper.CreateHasSettedParameter("@Toki07", entity.Toki07)
        params(69) = Helper.CreateHasSettedParameter("@Toki08", entity.Toki08)
        params(70) = Helper.CreateHasSettedParameter("@Toki09", entity.Toki09)
        params(71) = Helper.CreateHasSettedParameter("@Toki10", entity.Toki10)
        params(72) = Helper.CreateHasSettedParameter("@Toki201", entity.Toki201)
        params(73) = Helper.CreateHasSettedParameter("@Toki202", entity.Toki202)
        params(74) = Helper.CreateHasSettedParameter("@Toki203", entity.Toki203)
        params(75) = Helper.CreateHasSettedParameter("@Toki204", entity.Toki204)
        params(76) = Helper.CreateHasSettedParameter("@Toki205", entity.Toki205)
        params(77) = Helper.CreateHasSettedParameter("@Toki206", entity.Toki206)
        params(78) = Helper.CreateHasSettedParameter("@Toki207", entity.Toki207)
        params(79) = Helper.CreateHasSettedParameter("@Toki208", entity.Toki208)
        params(80) = Helper.CreateHasSettedParameter("@Toki209", entity.Toki209)
        params(81) = Helper.CreateHasSettedParameter("@Toki210", entity.Toki210)
        params(82) = Helper.CreateHasSettedParameter("@Memo1", entity.Memo1)
        params(83) = Helper.CreateHasSettedParameter("@Memo2", entity.Memo2)
        params(84) = Helper.CreateHasSettedParameter("@Memo3", entity.Memo3)
        params(85) = Helper.CreateHasSettedParameter("@Memo4", entity.Memo4)
        params(86) = Helper.CreateHasSettedParameter("@Memo5", entity.Memo5)
        params(87) = Helper.CreateHasSettedParameter("@Memo6", entity.Memo6)
        params(88) = Helper.CreateHasSettedParameter("@Memo7", entity.Memo7)
        params(89) = Helper.CreateHasSettedParameter("@Memo8", entity.Memo8)
        params(90) = Helper.CreateHasSettedParameter("@Memo9", entity.Memo9)
        params(91) = Helper.CreateHasSettedParameter("@Memo10", entity.Memo10)
        params(92) = Helper.CreateHasSettedParameter("@MitsumoriShiyo01", entity.MitsumoriShiyo01)
        params(93) = Helper.CreateHasSettedParameter("@MitsumoriShiyo02", entity.MitsumoriShiyo02)
        params(94) = Helper.CreateHasSettedParameter("@MitsumoriShiyo03", entity.MitsumoriShiyo03)
        params(95) = Helper.CreateHasSettedParameter("@MitsumoriShiyo04", entity.MitsumoriShiyo04)
        params(96) = Helper.CreateHasSettedParameter("@MitsumoriShiyo05", entity.MitsumoriShiyo05)
        params(97) = Helper.CreateHasSettedParameter("@MitsumoriShiyo06", entity.MitsumoriShiyo06)
        params(98) = Helper.CreateHasSettedParameter("@MitsumoriShiyo07", entity.MitsumoriShiyo07)
        params(99) = Helper.CreateHasSettedParameter("@MitsumoriShiyo08", entity.MitsumoriShiyo08)
        params(100) = Helper.CreateHasSettedParameter("@MitsumoriShiyo09", entity.MitsumoriShiyo09)
        params(101) = Helper.CreateHasSettedParameter("@MitsumoriShiyo10", entity.MitsumoriShiyo10)
        params(102) = Helper.CreateHasSettedParameter("@Check0", entity.Check0)
        params(103) = Helper.CreateHasSettedParameter("@Check1", entity.Check1)
        params(104) = Helper.CreateHasSettedParameter("@Check2", entity.Check2)
        params(105) = Helper.CreateHasSettedParameter("@Check3", entity.Check3)
        params(106) = Helper.CreateHasSettedParameter("@KojiDataUmu", entity.KojiDataUmu)
        params(107) = Helper.CreateHasSettedParameter("@KojiNo", entity.KojiNo)
        If entity.KojiDaicyoDate = DateTime.MinValue Then
            params(108) = Helper.CreateHasSettedParameter("@KojiDaicyoDate", System.DBNull.Value)
        Else
            params(108) = Helper.CreateHasSettedParameter("@KojiDaicyoDate", entity.KojiDaicyoDate)
        End If
        params(109) = Helper.CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        params(110) = Helper.CreateHasSettedParameter("@jyokyo", entity.Jyokyo)
        params(111) = Helper.CreateHasSettedParameter("@DaihyoMitsumori", entity.DaihyoMitsumori)
        params(112) = Helper.CreateHasSettedParameter("@MitsumoriSyoninTantoCD", entity.MitsumoriSyoninTantoCD)
        If entity.MitsumoriSyoninHizuke = DateTime.MinValue Then
            params(113) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", System.DBNull.Value)
        Else
            params(113) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", entity.MitsumoriSyoninHizuke)
        End If
        params(114) = Helper.CreateHasSettedParameter("@MitsumoriSyoninSetteiCD", entity.MitsumorisyoninSetteiCD)
        params(115) = Helper.CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", entity.MitsumoriSyoninJotaiCD)
        params(116) = Helper.CreateHasSettedParameter("@JyucyuSyoninTantoCD", entity.JyucyuSyoninTantoCD)
        If entity.JyucyuSyoninHizuke = DateTime.MinValue Then
            params(117) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", System.DBNull.Value)
        Else
            params(117) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", entity.JyucyuSyoninHizuke)
        End If
        params(118) = Helper.CreateHasSettedParameter("@JyucyuSyoninSetteiCD", entity.JyucyuSyoninSetteiCD)
        params(119) = Helper.CreateHasSettedParameter("@JyucyuSyoninJotaiCD", entity.JyucyuSyoninJotaiCD)
        params(120) = Helper.CreateHasSettedParameter("@SoshinTanmatsuNo", entity.SoshinTanmatsuNo)
        If entity.SoshinBi = DateTime.MinValue Then
            params(121) = Helper.CreateHasSettedParameter("@SoshinBi", System.DBNull.Value)
        Else
            params(121) = Helper.CreateHasSettedParameter("@SoshinBi", entity.SoshinBi)
        End If
        If entity.SoshinJikan = DateTime.MinValue Then
            params(122) = Helper.CreateHasSettedParameter("@SoshinJikan", System.DBNull.Value)
        Else
            params(122) = Helper.CreateHasSettedParameter("@SoshinJikan", entity.SoshinJikan)
        End If
        params(123) = Helper.CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)
        params(124) = Helper.CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)
        If entity.TorokuBi = DateTime.MinValue Then
            params(125) = Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
        Else
            params(125) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = DateTime.MinValue Then
            params(126) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
        Else
            params(126) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        params(127) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(128) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(129) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)
        If entity.BukkenTorokuBi = DateTime.MinValue Then
            params(130) = Helper.CreateHasSettedParameter("@BukkenTorokuBi", System.DBNull.Value)
        Else
            params(130) = Helper.CreateHasSettedParameter("@BukkenTorokuBi", entity.BukkenTorokuBi)
        End If
        If entity.BukkenKoshinBi = DateTime.MinValue Then
            params(131) = Helper.CreateHasSettedParameter("@BukkenKoshinBi", System.DBNull.Value)
        Else
            params(131) = Helper.CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)
        End If
        params(132) = Helper.CreateHasSettedParameter("@BukkenTorokuUser", entity.BukkenTorokuUser)
        params(133) = Helper.CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)
        params(134) = Helper.CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)
        ' This fills the last slot, index 135, so the array is complete; every placeholder
        ' CreateInsertSQL expects must be among these 136 names.
        params(135) = Helper.CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)

        ' CreateInsertSQL is called on every insert to get the statement, which runs as plain
        ' text, not as a stored procedure. The result is whatever count Helper.ExecuteNonQuery
        ' returns. Exceptions propagate to the caller unchanged; when the caller is the
        ' single-argument overload, its Catch rolls the transaction back.
        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL(), params)
    End Function
#End Region

End Class
End Namespace
