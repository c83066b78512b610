' Runs read-only queries through the MelleRa data-access helper and hands the first result table
' back to the caller. SelectListData works with CreateListDataSQL: the builder returns SQL text
' for Re見積表紙データ２ with an optional filter on 見積番号, and the caller binds the single @MitsumoriNo
' parameter and executes it. SelectListData1 passes its long list of filter values, in order, to
' CreateListDataSQL1 together with a new ArrayList and ParamController, then converts that list
' into the parameter array before executing the returned SQL. Both public methods use the
' connection from GetConnection("1", "大手門") with CommandType.Text. Both report an empty result as
' Nothing rather than as an empty table, so callers must test for Nothing before reading rows.
Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase


#Region "表示SQL"
    ''' <summary>
    '''  一覧表
    ''' </summary>
    Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable
        ' dstData receives whatever ExecuteDataset returns; only its first table is ever read, and
        ' the checks below decide whether that table is handed back.
        Dim dstData As DataSet
        ' The array has one slot because this query binds at most the single parameter
        ' @MitsumoriNo. The parameter is created and bound even when strMitsumoriNo is empty; in
        ' that case CreateListDataSQL leaves @MitsumoriNo out of the SQL text, so the bound value
        ' is simply not referenced.
        Dim parameter(0) As System.Data.IDataParameter

        'Where条件のパラメータを配列に格納
        parameter(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

        'DataAccessの実行を行う
        dstData = MelleRa.DBA.Helper.ExecuteDataset( _
                    MelleRa.DBA.Helper.GetConnection("1", "大手門"), _
                    CommandType.Text, _
                    CreateListDataSQL(strMitsumoriNo), parameter)

        ' The three checks run in this order so each one guards the next: a missing DataSet, then
        ' a missing first table, then a first table with zero rows all produce Nothing. A search
        ' that matches no estimate therefore reaches the caller as Nothing, never as an empty
        ' DataTable.
        If IsNothing(dstData) = True Then Return Nothing
        If IsNothing(dstData.Tables(0)) = True Then Return Nothing
        If dstData.Tables(0).Rows.Count = 0 Then Return Nothing
        ' Reached only when the first table holds at least one row; the table is returned as is,
        ' with every column selected by the SQL.
        Return dstData.Tables(0)
    End Function

    ''' <summary>
    ''' 参照用SQL作成
    ''' </summary>
    ''' <returns>参照用SQL</returns>
    Private Function CreateListDataSQL(ByVal strMitsumoriNo As String) As String
        '共通部作成
        Dim strSQL As New System.Text.StringBuilder

        'SQL作成
        With strSQL
            ' Each fragment ends with a space and vbCrLf, so when the StringBuilder joins them the
            ' keywords and column names stay separate and the finished text reads one clause per
            ' line.
            .Append("Select " & vbCrLf)
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            ' The query always reads from this one table and selects all of its columns, so the
            ' shape of the returned DataTable follows the table definition.
            .Append("	Re見積表紙データ２ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This base condition gives the Where clause a complete predicate on its own, which
            ' lets the optional filter below always start with And. It also leaves out every row
            ' whose 見積番号 is an empty string, whether or not a number was passed in.
            .Append("	見積番号 <> '' " & vbCrLf)

            ' VB string comparison treats Nothing as equal to "", so both Nothing and an empty
            ' number skip this block and return every row that passes the base condition. Example:
            ' for "A001" the text becomes Where 見積番号 <> '' And 見積番号 = @MitsumoriNo, and the value
            ' is taken from the parameter bound in SelectListData rather than pasted into the SQL.
            If strMitsumoriNo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
            End If

            ' Rows are sorted by 見積番号 whether or not the filter is applied; the padding spaces
            ' inside these literals do not change how the SQL is read.
            .Append("Order By            " & vbCrLf)
            .Append("	見積番号         " & vbCrLf)

        End With

        'SQL返却
        Return strSQL.ToString

    End Function
#End Region

    ''' <summary>
    ''' Searches with many optional criteria. Most values arrive either as pairs with _F and _T
    ''' suffixes or as a value followed by a matching K companion, and every argument is a String
    ''' apart from the Boolean bolDelFlg. The SQL text itself comes from CreateListDataSQL1; this
    ''' method only creates the parameter holders, passes everything through, converts the collected
    ''' parameters and runs the query on the same connection as SelectListData.
    ''' </summary>
    Public Function SelectListData1(ByVal strMitsumori_F As String, ByVal strMitsumori_T As String, ByVal strMitsumoriKanriNo_F As String, ByVal strMitsumoriKanriNo_T As String, _
            ByVal strMitsumoriDate_F As String, ByVal strMitsumoriDate_T As String, ByVal strTantoCode_F As String, ByVal strTantoCode_T As String, ByVal strTantoName As String, ByVal strTantoNameK As String, _
            ByVal strMitsumoriSyurui As String, ByVal strMitsumoriSyuruiK As String, ByVal strRevDate_F As String, ByVal strRevDate_T As String, ByVal strTokuisakiCode_F As String, ByVal strTokuisakiCode_T As String, _
            ByVal strTokuisakiName As String, ByVal strTokuisakiNameK As String, ByVal strTokuisakiMei2 As String, ByVal strTokuisakiMei2K As String, ByVal strTokuisakiTanto As String, ByVal strTokuisakiTantoK As String, _
            ByVal strKojiName As String, ByVal strKojiNameK As String, ByVal strKojiName2 As String, ByVal strKojiName2K As String, ByVal strSekouBasyo As String, ByVal strSekouBasyoK As String, _
            ByVal strKouki As String, ByVal strKoukiK As String, ByVal strKoukiStart_F As String, ByVal strKoukiStart_T As String, ByVal strKoukiEnd_F As String, ByVal strKoukiEnd_T As String, _
            ByVal strShiharaiJyoken As String, ByVal strShiharaiJyokenK As String, ByVal strYukoKigen As String, ByVal strYukoKigenK As String, _
            ByVal strBiko1 As String, ByVal strBiko1K As String, ByVal strBiko2 As String, ByVal strBiko2K As String, ByVal strBiko3 As String, ByVal strBiko3K As String, ByVal strBiko4 As String, ByVal strBiko4K As String, ByVal strBiko5 As String, ByVal strBiko5K As String, ByVal strBikoWork As String, ByVal strBikoWorkK As String, _
            ByVal strMitsumoriKin_F As String, ByVal strMitsumoriKin_T As String, ByVal strGenkaKin_F As String, ByVal strGenkaKin_T As String, ByVal strArariKin_F As String, ByVal strArariKin_T As String, _
            ByVal strArariRitsu_F As String, ByVal strArariRitsu_T As String, ByVal strZeiRitsu_F As String, ByVal strZeiRitsu_T As String, ByVal strSyohiZei_F As String, ByVal strSyohiZei_T As String, _
            ByVal strNetKingaku_F As String, ByVal strNetKingaku_T As String, ByVal strNetArariKingaku_F As String, ByVal strNetArariKingaku_T As String, ByVal strNetArariRitsu_F As String, ByVal strNetArariRitsu_T As String, _
            ByVal strShiyoTanmatsu As String, ByVal strShiyoTanmatsuK As String, ByVal strBumonCode_F As String, ByVal strBumonCode_T As String, ByVal strBumonName As String, ByVal strBumonNameK As String, _
            ByVal strKojiKubun1_F As String, ByVal strKojiKubun1_T As String, ByVal strKojiKubun1Name As String, ByVal strKojiKubun1NameK As String, ByVal strKojiKubun2_F As String, ByVal strKojiKubun2_T As String, ByVal strKojiKubun2Name As String, ByVal strKojiKubun2NameK As String, _
            ByVal strKeiyakuKin_F As String, ByVal strKeiyakuKin_T As String, ByVal strKeiyakuDate_F As String, ByVal strKeiyakuDate_T As String, ByVal strKouzou As String, ByVal strKouzouK As String, ByVal strYouto As String, ByVal strYoutoK As String, _
            ByVal strChijyouKaisu_F As String, ByVal strChijyouKaisu_T As String, ByVal strChikaKaisu_F As String, ByVal strChikaKaisu_T As String, ByVal strTakasa_F As String, ByVal strTakasa_T As String, ByVal strMuneya_F As String, ByVal strMuneya_T As String, ByVal strMunesu_F As String, ByVal strMunesu_T As String, ByVal strKosu_F As String, ByVal strKosu_T As String, _
            ByVal strShikichi_F As String, ByVal strShikichi_T As String, ByVal strKensetsu_F As String, ByVal strKensetsu_T As String, ByVal strNobetoko_F As String, ByVal strNobetoko_T As String, ByVal strKenpei_F As String, ByVal strKenpei_T As String, ByVal strTsuboGenka_F As String, ByVal strTsuboGenka_T As String, ByVal strTsuboTeisyutu_F As String, ByVal strTsuboTeisyutu_T As String, _
            ByVal strNyusatsuDate_F As String, ByVal strNyusatsuDate_T As String, ByVal strNyusatsuKin_F As String, ByVal strNyusatsuKin_T As String, ByVal strRakusatsuDate_F As String, ByVal strRakusatsuDate_T As String, ByVal strRakusatsuKin_F As String, ByVal strRakusatsuKin_T As String, _
            ByVal strRakusatsuKaisya As String, ByVal strRakusatsuKaisyaK As String, ByVal strToki01 As String, ByVal strToki01K As String, ByVal strToki02 As String, ByVal strToki02K As String, ByVal strToki03 As String, ByVal strToki03K As String, _
            ByVal strToki04 As String, ByVal strToki04K As String, ByVal strToki05 As String, ByVal strToki05K As String, ByVal strToki06 As String, ByVal strToki06K As String, ByVal strToki07 As String, ByVal strToki07K As String, _
            ByVal strToki08 As String, ByVal strToki08K As String, ByVal strToki09 As String, ByVal strToki09K As String, ByVal strToki10 As String, ByVal strToki10K As String, _
            ByVal strToki201 As String, ByVal strToki201K As String, ByVal strToki202 As String, ByVal strToki202K As String, ByVal strToki203 As String, ByVal strToki203K As String, ByVal strToki204 As String, ByVal strToki204K As String, _
            ByVal strToki205 As String, ByVal strToki205K As String, ByVal strToki206 As String, ByVal strToki206K As String, ByVal strToki207 As String, ByVal strToki207K As String, ByVal strToki208 As String, ByVal strToki208K As String, _
            ByVal strToki209 As String, ByVal strToki209K As String, ByVal strToki210 As String, ByVal strToki210K As String, _
            ByVal strMemo1 As String, ByVal strMemo1K As String, ByVal strMemo2 As String, ByVal strMemo2K As String, ByVal strMemo3 As String, ByVal strMemo3K As String, ByVal strMemo4 As String, ByVal strMemo4K As String, ByVal strMemo5 As String, ByVal strMemo5K As String, ByVal strMemo6 As String, ByVal strMemo6K As String, _
            ByVal strMemo7 As String, ByVal strMemo7K As String, ByVal strMemo8 As String, ByVal strMemo8K As String, ByVal strMemo9 As String, ByVal strMemo9K As String, ByVal strMemo10 As String, ByVal strMemo10K As String, _
            ByVal strMitsumoriShiyo01 As String, ByVal strMitsumoriShiyo01K As String, ByVal strMitsumoriShiyo02 As String, ByVal strMitsumoriShiyo02K As String, ByVal strMitsumoriShiyo03 As String, ByVal strMitsumoriShiyo03K As String, ByVal strMitsumoriShiyo04 As String, ByVal strMitsumoriShiyo04K As String, _
            ByVal strMitsumoriShiyo05 As String, ByVal strMitsumoriShiyo05K As String, ByVal strMitsumoriShiyo06 As String, ByVal strMitsumoriShiyo06K As String, ByVal strMitsumoriShiyo07 As String, ByVal strMitsumoriShiyo07K As String, ByVal strMitsumoriShiyo08 As String, ByVal strMitsumoriShiyo08K As String, _
            ByVal strMitsumoriShiyo09 As String, ByVal strMitsumoriShiyo09K As String, ByVal strMitsumoriShiyo10 As String, ByVal strMitsumoriShiyo10K As String, _
            ByVal strCyumon As String, ByVal strKeiyaku As String, ByVal strDekidaka As String, ByVal strMaeuke As String, ByVal strKojiDataUmu As String, ByVal strKojiNo_F As String, ByVal strKojiNo_T As String, _
            ByVal strKojiDaicyoDate_F As String, ByVal strKojiDaicyoDate_T As String, ByVal strJyokyoCode_F As String, ByVal strJyokyoCode_T As String, ByVal strjyokyo As String, ByVal strjyokyoK As String, ByVal strDaihyoMitsumori As String, _
            ByVal strMitsumoriSyoninTantoCD_F As String, ByVal strMitsumoriSyoninTantoCD_T As String, ByVal strMitsumoriSyoninHizuke_F As String, ByVal strMitsumoriSyoninHizuke_T As String, ByVal strMitsumoriSyoninSetteiCD_F As String, ByVal strMitsumoriSyoninSetteiCD_T As String, ByVal strMitsumoriSyoninJotaiCD_F As String, ByVal strMitsumoriSyoninJotaiCD_T As String, _
            ByVal strJyucyuSyoninTantoCD_F As String, ByVal strJyucyuSyoninTantoCD_T As String, ByVal strJyucyuSyoninHizuke_F As String, ByVal strJyucyuSyoninHizuke_T As String, ByVal strJyucyuSyoninSetteiCD_F As String, ByVal strJyucyuSyoninSetteiCD_T As String, ByVal strJyucyuSyoninJotaiCD_F As String, ByVal strJyucyuSyoninJotaiCD_T As String, _
            ByVal strSoshinTanmatsuNo As String, ByVal strSoshinTanmatsuNoK As String, ByVal strSoshinBi_F As String, ByVal strSoshinBi_T As String, ByVal strSoshinJikan_F As String, ByVal strSoshinJikan_T As String, _
            ByVal strTatemonoNo_F As String, ByVal strTatemonoNo_T As String, ByVal strTatemonoMei As String, ByVal strTatemonoMeiK As String, _
            ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strTorokuUserK As String, ByVal strKoshinUser As String, ByVal strKoshinUserK As String, ByVal bolDelFlg As Boolean, _
            ByVal strBukkenTorokuBi_F As String, ByVal strBukkenTorokuBi_T As String, ByVal strBukkenKoshinBi_F As String, ByVal strBukkenKoshinBi_T As String, ByVal strBukkenTorokuUser As String, _
            ByVal strBukkenTorokuUserK As String, ByVal strBukkenKoshinUser As String, ByVal strBukkenKoshinUserK As String, _
            ByVal strMitsumoriKinZeikomi_F As String, ByVal strMitsumoriKinZeikomi_T As String, ByVal strHinmeiKikakumei As String) As DataTable


        ' strSQL holds the text returned by CreateListDataSQL1 and is executed unchanged, so any
        ' condition or ordering of the result is decided entirely by that builder.
        Dim strSQL As String
        Dim alParameter As ArrayList
        Dim c As MelleRa.ParamController
        Dim dstData As DataSet
        ' parameter starts as a one-slot array and is filled from alParameter by ConvArrayToParam.
        ' That conversion must come after CreateListDataSQL1 has run, because it reads the same
        ' alParameter list that was handed to the builder; moving it earlier would convert a list
        ' that is still empty.
        Dim parameter(0) As System.Data.IDataParameter

        'Where条件のパラメータを配列に格納
        alParameter = New ArrayList
        ' alParameter and c are created new on every call and passed as the last two arguments of
        ' CreateListDataSQL1, so nothing from one search carries into the next. All other
        ' arguments go to the builder by position, in the same order as this method's own
        ' parameter list; because nearly all of them are String, a swapped pair would still
        ' compile and silently filter on the wrong field, so any change to one signature has to be
        ' mirrored in the other.
        c = New MelleRa.ParamController

        'パラメータコントローラークラスを継承しvolumes(可変)パラメーター取得
        strSQL = CreateListDataSQL1(strMitsumori_F, strMitsumori_T, strMitsumoriKanriNo_F, strMitsumoriKanriNo_T, strMitsumoriDate_F, strMitsumoriDate_T, strTantoCode_F, strTantoCode_T, strTantoName, strTantoNameK, strMitsumoriSyurui, strMitsumoriSyuruiK, strRevDate_F, strRevDate_T, strTokuisakiCode_F, strTokuisakiCode_T, _
                                strTokuisakiName, strTokuisakiNameK, strTokuisakiMei2, strTokuisakiMei2K, strTokuisakiTanto, strTokuisakiTantoK, _
                                strKojiName, strKojiNameK, strKojiName2, strKojiName2K, strSekouBasyo, strSekouBasyoK, _
                                strKouki, strKoukiK, strKoukiStart_F, strKoukiStart_T, strKoukiEnd_F, strKoukiEnd_T, _
                                strShiharaiJyoken, strShiharaiJyokenK, strYukoKigen, strYukoKigenK, _
                                strBiko1, strBiko1K, strBiko2, strBiko2K, strBiko3, strBiko3K, strBiko4, strBiko4K, strBiko5, strBiko5K, strBikoWork, strBikoWorkK, _
                                strMitsumoriKin_F, strMitsumoriKin_T, strGenkaKin_F, strGenkaKin_T, strArariKin_F, strArariKin_T, _
                                strArariRitsu_F, strArariRitsu_T, strZeiRitsu_F, strZeiRitsu_T, strSyohiZei_F, strSyohiZei_T, _
                                strNetKingaku_F, strNetKingaku_T, strNetArariKingaku_F, strNetArariKingaku_T, strNetArariRitsu_F, strNetArariRitsu_T, _
                                strShiyoTanmatsu, strShiyoTanmatsuK, strBumonCode_F, strBumonCode_T, strBumonName, strBumonNameK, _
                                strKojiKubun1_F, strKojiKubun1_T, strKojiKubun1Name, strKojiKubun1NameK, strKojiKubun2_F, strKojiKubun2_T, strKojiKubun2Name, strKojiKubun2NameK, _
                                strKeiyakuKin_F, strKeiyakuKin_T, strKeiyakuDate_F, strKeiyakuDate_T, strKouzou, strKouzouK, strYouto, strYoutoK, _
                                strChijyouKaisu_F, strChijyouKaisu_T, strChikaKaisu_F, strChikaKaisu_T, strTakasa_F, strTakasa_T, strMuneya_F, strMuneya_T, strMunesu_F, strMunesu_T, strKosu_F, strKosu_T, _
                                strShikichi_F, strShikichi_T, strKensetsu_F, strKensetsu_T, strNobetoko_F, strNobetoko_T, strKenpei_F, strKenpei_T, strTsuboGenka_F, strTsuboGenka_T, strTsuboTeisyutu_F, strTsuboTeisyutu_T, _
                                strNyusatsuDate_F, strNyusatsuDate_T, strNyusatsuKin_F, strNyusatsuKin_T, strRakusatsuDate_F, strRakusatsuDate_T, strRakusatsuKin_F, strRakusatsuKin_T, _
                                strRakusatsuKaisya, strRakusatsuKaisyaK, strToki01, strToki01K, strToki02, strToki02K, strToki03, strToki03K, _
                                strToki04, strToki04K, strToki05, strToki05K, strToki06, strToki06K, strToki07, strToki07K, _
                                strToki08, strToki08K, strToki09, strToki09K, strToki10, strToki10K, _
                                strToki201, strToki201K, strToki202, strToki202K, strToki203, strToki203K, strToki204, strToki204K, _
                                strToki205, strToki205K, strToki206, strToki206K, strToki207, strToki207K, strToki208, strToki208K, _
                                strToki209, strToki209K, strToki210, strToki210K, strMemo1, strMemo1K, strMemo2, strMemo2K, strMemo3, strMemo3K, strMemo4, strMemo4K, strMemo5, strMemo5K, strMemo6, strMemo6K, _
                                strMemo7, strMemo7K, strMemo8, strMemo8K, strMemo9, strMemo9K, strMemo10, strMemo10K, _
                                strMitsumoriShiyo01, strMitsumoriShiyo01K, strMitsumoriShiyo02, strMitsumoriShiyo02K, strMitsumoriShiyo03, strMitsumoriShiyo03K, strMitsumoriShiyo04, strMitsumoriShiyo04K, strMitsumoriShiyo05, strMitsumoriShiyo05K, strMitsumoriShiyo06, strMitsumoriShiyo06K, strMitsumoriShiyo07, strMitsumoriShiyo07K, strMitsumoriShiyo08, strMitsumoriShiyo08K, strMitsumoriShiyo09, strMitsumoriShiyo09K, strMitsumoriShiyo10, strMitsumoriShiyo10K, _
                                strCyumon, strKeiyaku, strDekidaka, strMaeuke, strKojiDataUmu, strKojiNo_F, strKojiNo_T, _
                                strKojiDaicyoDate_F, strKojiDaicyoDate_T, strJyokyoCode_F, strJyokyoCode_T, strjyokyo, strjyokyoK, strDaihyoMitsumori, _
                                strMitsumoriSyoninTantoCD_F, strMitsumoriSyoninTantoCD_T, strMitsumoriSyoninHizuke_F, strMitsumoriSyoninHizuke_T, strMitsumoriSyoninSetteiCD_F, strMitsumoriSyoninSetteiCD_T, strMitsumoriSyoninJotaiCD_F, strMitsumoriSyoninJotaiCD_T, _
                                strJyucyuSyoninTantoCD_F, strJyucyuSyoninTantoCD_T, strJyucyuSyoninHizuke_F, strJyucyuSyoninHizuke_T, strJyucyuSyoninSetteiCD_F, strJyucyuSyoninSetteiCD_T, strJyucyuSyoninJotaiCD_F, strJyucyuSyoninJotaiCD_T, _
                                strSoshinTanmatsuNo, strSoshinTanmatsuNoK, strSoshinBi_F, strSoshinBi_T, strSoshinJikan_F, strSoshinJikan_T, _
                                strTatemonoNo_F, strTatemonoNo_T, strTatemonoMei, strTatemonoMeiK, _
                                strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strTorokuUserK, strKoshinUser, strKoshinUserK, bolDelFlg, _
                                strBukkenTorokuBi_F, strBukkenTorokuBi_T, strBukkenKoshinBi_F, strBukkenKoshinBi_T, strBukkenTorokuUser, strBukkenTorokuUserK, strBukkenKoshinUser, strBukkenKoshinUserK, _
                                strMitsumoriKinZeikomi_F, strMitsumoriKinZeikomi_T, strHinmeiKikakumei, alParameter, c)

        'volumesパラメーターコントローラー型変数を配列変数に格納
        c.ConvArrayToParam(alParameter, parameter)

        'DataAccessの実行を行う
        dstData = MelleRa.DBA.Helper.ExecuteDataset( _
        MelleRa.DBA.Helper.GetConnection("1", "大手門"), _
            CommandType.Text, _
            strSQL, parameter)

        ' Same empty-result rule as SelectListData: a missing DataSet, a missing first table or a
        ' first table with zero rows each give Nothing, checked in that order so each test is only
        ' reached when the one before it passed.
        If IsNothing(dstData) = True Then Return Nothing
        If IsNothing(dstData.Tables(0)) = True Then Return Nothing
        If dstData.Tables(0).Rows.Count = 0 Then Return Nothing
        ' Only the first table of the DataSet is returned; any further tables the query might
        ' produce are ignored.
        Return dstData.Tables(0)
    End Function


End Class
End Namespace
