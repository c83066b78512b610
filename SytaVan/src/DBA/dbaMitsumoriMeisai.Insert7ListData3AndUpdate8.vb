' Writes and reads estimate-detail rows. Insert7 inserts one entity inside a transaction the
' caller supplies. SelectListData3 fetches detail rows joined with their middle-category master to
' pick up the tax rate. Update8 wraps the transactional update in its own connection and
' transaction. Every statement is sent as CommandType.Text with named parameters from
' MelleRa.DBA.Helper, so the names bound here must match the placeholders in the SQL text that
' CreateInsertSQL and CreateListDataSQL3 return. For the select, the caller's filter strings
' decide which WHERE conditions the builder emits, while all three parameters are bound
' regardless.
Namespace DBA
    Partial Public Class dbaMitsumoriMeisai
        Inherits MelleRa.DBA.DataAccessBase


        ''' <summary>
        ''' Inserts one detail row using a transaction the caller already opened, so commit,
        ''' rollback and disposal stay with the caller. The SQL text comes from CreateInsertSQL, and
        ''' the return value is whatever Helper.ExecuteNonQuery reports for that statement.
        ''' </summary>
        Public Function Insert7(ByVal tran As System.Data.IDbTransaction, ByVal entity As SytaVan.Entity.entityMitsumoriMeisai) As Integer

            ' An upper bound of 112 gives 113 slots, indices 0 through 112. Adding a column means
            ' raising this bound and adding a matching @name that lines up with the placeholders
            ' in CreateInsertSQL's text.
            Dim params(112) As System.Data.IDataParameter

            ' Each entity property is bound under its own @name exactly as the entity holds it.
            ' Only the two date columns below get a conversion to DBNull first.
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KojiGyo", entity.KojiGyo)
            params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
            params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
            params(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            params(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
            params(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
            params(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
            params(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
            params(12) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
            params(13) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KikakuName", entity.KikakuName)
            params(14) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TaniName", entity.TaniName)
            params(15) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
            params(16) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            params(21) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
            params(22) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
            params(23) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
            params(24) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
            params(25) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Teika", entity.Teika)
            params(26) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
            params(27) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
            params(28) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
            params(29) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            params(30) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            params(31) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
            params(32) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
            params(33) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
            params(34) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            params(35) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            params(36) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            params(39) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
            params(40) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
            params(41) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
            params(42) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
            params(43) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
            params(44) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
            params(45) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko1", entity.Biko1)
            params(46) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)
            params(47) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
            params(48) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
            params(49) = MelleRa.DBA.Helper.CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
            params(50) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
            params(51) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
            params(52) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
            params(53) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
            params(54) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
            params(55) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
            params(56) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
            params(57) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
            params(58) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
            params(59) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
            params(60) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
            params(61) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
            params(62) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
            params(63) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
            params(64) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
            params(65) = MelleRa.DBA.Helper.CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
            params(66) = MelleRa.DBA.Helper.CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
            params(67) = MelleRa.DBA.Helper.CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
            params(68) = MelleRa.DBA.Helper.CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
            params(69) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
            params(73) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = MelleRa.DBA.Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
            params(76) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = MelleRa.DBA.Helper.CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
            params(84) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            params(92) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = MelleRa.DBA.Helper.CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = MelleRa.DBA.Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)
            params(100) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
            params(102) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
            params(107) = MelleRa.DBA.Helper.CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)

            ' A registration date equal to Nothing (for a value type, its default value) is sent
            ' as DBNull so the column stores NULL instead of that default. Any other value is
            ' bound unchanged.
            If entity.TorokuBi = Nothing Then
                params(108) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
            Else
                params(108) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            ' The update date follows the same rule: Nothing becomes DBNull, and anything else
            ' passes through.
            If entity.KoshinBi = Nothing Then
                params(109) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
            Else
                params(109) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            ' The user columns and the delete flag fill indices 110 to 112, the last slots
            ' declared by params(112).
            params(110) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(111) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(112) = MelleRa.DBA.Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            ' Runs under tran, so the row becomes permanent only when the caller commits. An
            ' exception from the Helper propagates unchanged because nothing here catches it.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran,
                                                            System.Data.CommandType.Text,
                                                            CreateInsertSQL(),
                                                            params)

        End Function

        ''' <summary>
        ''' Returns detail rows with their middle-category tax rate, optionally narrowed by estimate
        ''' number, row number and 工事行位置. Each filter applies only when its string is non-empty.
        ''' When nothing matches, the method returns Nothing instead of an empty table.
        ''' </summary>
        Public Function SelectListData3(strMitsumoriNo As String, strGyoNo As String, strGyoichi As String) As DataTable
            ' All three parameters are always bound, even when CreateListDataSQL3 leaves a
            ' condition out. For example, if only strMitsumoriNo is given, @GyoNo and @Gyoichi are
            ' still passed but the text never references them.
            Dim params(2) As System.Data.IDataParameter
            Dim dstData As DataSet
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)
            'SQL文作成
            dstData = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL3(strMitsumoriNo, strGyoNo, strGyoichi), params)

            ' Three cases give Nothing: no DataSet, a first table that is Nothing, or a first
            ' table with zero rows. Callers must therefore test for Nothing rather than check
            ' Rows.Count.
            If IsNothing(dstData) = False Then
                If IsNothing(dstData.Tables(0)) = True Then
                    Return Nothing
                End If
                If dstData.Tables(0).Rows.Count = 0 Then
                    Return Nothing
                End If
            Else
                Return Nothing

            End If
            ' Only the first table is returned, which is where the single SELECT statement's rows
            ' land.
            Return dstData.Tables(0)

        End Function

        Private Function CreateListDataSQL3(strMitsumoriNo As String, strGyoNo As String, strGyoichi As String) As String

            Dim sb As System.Text.StringBuilder = _
                New System.Text.StringBuilder

            'SELECT句編集
            With sb
                ' Selects every column of the detail row plus 税率 from the master. The padding
                ' spaces and vbCrLf only format the text.
                .Append("Select ").Append(vbCrLf)
                .Append(vbTab).Append("t1.*,").Append("          ").Append(vbCrLf)
                .Append(vbTab).Append("t2.税率").Append("    ").Append(vbCrLf)
                .Append("From ").Append(vbCrLf)
                ' The inner join reaches from 大手門 into 外堀. A detail row whose 中分類コード has no master
                ' row is therefore dropped from the result, not returned with a null rate.
                .Append(vbTab).Append("大手門.dbo.見積明細データ as t1 Inner Join ").Append("外堀.dbo.中分類名マスタ as t2 ").Append(vbCrLf)
                .Append(vbTab).Append(" on t1.中分類コード = t2.中分類コード  ").Append(vbCrLf)
                .Append("Where ").Append(vbCrLf)
                ' These two conditions are always present, which lets each optional filter below
                ' start with And. A row qualifies only with a non-empty 見積番号 and a tax rate that
                ' is neither NULL nor empty.
                .Append(vbTab).Append("t1.見積番号").Append(" <> '' ").Append(vbCrLf)
                .Append(" And ").Append(vbCrLf)
                .Append(vbTab).Append("(t2.税率 IS NOT NULL and t2.税率 <> '') ").Append(vbCrLf)
                ' VB treats Nothing as equal to "", so a Nothing argument skips its condition just
                ' as an empty string does.
                If strMitsumoriNo <> "" Then

                    .Append("And ").Append(vbCrLf)
                    .Append(vbTab).Append("t1.見積番号").Append(" = @MitsumoriNo ").Append(vbCrLf)

                End If
                ' The row-number filter is added only when strGyoNo is non-empty. With all three
                ' arguments empty, the query returns every qualifying row across all estimates.
                If strGyoNo <> "" Then
                    .Append("And ").Append(vbCrLf)
                    .Append(vbTab).Append("t1.行番号").Append(" = @GyoNo ").Append(vbCrLf)
                End If
                ' The position filter works the same way. With only strMitsumoriNo = "M1" and
                ' strGyoichi = "3", the WHERE ends with the two fixed conditions, then And t1.見積番号
                ' = @MitsumoriNo, then And t1.工事行位置 = @Gyoichi.
                If strGyoichi <> "" Then
                    .Append("And ").Append(vbCrLf)
                    .Append(vbTab).Append("t1.工事行位置").Append(" = @Gyoichi ").Append(vbCrLf)

                End If
                ' Rows are sorted by estimate, then 工事行位置, then 行番号. This keeps the rows of one
                ' construction position together, in row-number order.
                .Append("Order By ").Append(vbCrLf)
                .Append(vbTab).Append("t1.見積番号,t1.工事行位置,t1.行番号  ").Append(vbCrLf)

            End With

            Return sb.ToString()

        End Function

        ''' <summary>
        ''' This overload owns its connection and transaction. It opens a connection to 大手門, runs
        ''' the Update8 overload that takes a transaction inside a ReadCommitted transaction, and
        ''' commits only if that call returns without throwing.
        ''' </summary>
        Public Function Update8(entity As SytaVan.Entity.entityMitsumoriMeisai) As Integer

            Dim result As Integer = 0
            ' The connection is created before Try so that Finally can dispose it even when Open
            ' fails.
            Dim conn As System.Data.IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            ' tran starts as Nothing so the Catch and Finally blocks can tell whether a
            ' transaction was ever begun.
            Dim tran As System.Data.IDbTransaction = Nothing

            Try

                conn.Open()

                ' ReadCommitted keeps the update from reading rows that another transaction has
                ' not yet committed.
                tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' This resolves to the overload taking an IDbTransaction, which does the actual
                ' work. Its return value becomes this method's result.
                result = Update8(tran, entity)

                ' Commit is the last step inside Try, so any failure before it, including one
                ' inside Update8(tran, entity), reaches the rollback below.
                tran.Commit()

            Catch ex As Exception

                ' If Open or BeginTransaction threw, tran is still Nothing and there is nothing to
                ' roll back.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                ' A bare Throw rethrows the original exception with its stack trace, so callers
                ' see the real cause and no result is returned.
                Throw

            Finally

                ' Disposal runs on success and failure alike: the transaction first, then the
                ' connection it belongs to.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(conn) = False Then
                    conn.Dispose()
                End If

            End Try

            ' This line is reached only after a successful commit, so it returns the value from
            ' Update8(tran, entity).
            Return result

        End Function

    End Class
End Namespace
