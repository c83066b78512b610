Option Strict Off
Imports System
Imports SytaVan.Entity
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports MelleRa
Imports MelleRa.DBA

Namespace DBA
	Partial Public Class dbaMitsumoriHyoshi2
        Inherits DataAccessBase

#Region "  承認情報更新処理１０ Update12 "
        '2013/08/21 追加 見積表紙データ２ 見積書承認と受注承認を一括で行うための処置 *****
        '-------------------------------------------------------------------------------
        ' 処理業務：承認情報を更新するクエリーを発行する
        ' 変　　数：
        ' 返　　却：Integer     (更新件数)　Booleanも考えたが、 
        '               ほぼ全ての更新処理の返却値がintなため、統一した
        ' 　機　能：
        ' 　備　考：
        '   履　歴：
        '           作成（2013/08/13）
        '-------------------------------------------------------------------------------
        Public Function Update12( _
                        ByVal tran As IDbTransaction, _
                        ByVal entity As entityMitsumoriHyoshi2 _
                    ) As Integer

            '１．パラメータの設定
            '--------------------------------------------------
            Dim params(8) As IDataParameter

            '''''''''''''''''''''''''''''''''''''''''''''
            '見積番号
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            '''''''''''''''''''''''''''''''''''''''''''''
            '見積承認申請担当者コード
            params(1) = Helper.CreateHasSettedParameter("@MitsumoriSyoninTantoCD", entity.MitsumoriSyoninTantoCD)

            '''''''''''''''''''''''''''''''''''''''''''''
            '見積承認申請日付
            If entity.MitsumoriSyoninHizuke <> DateTime.MinValue Then
                ' A DateTime cannot hold Nothing, so DateTime.MinValue is the marker for an unset
                ' date. Any other value, however early, is written as given.
                params(2) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", entity.MitsumoriSyoninHizuke)
            Else
                ' An unset date is sent as DBNull, so the update clears the stored 見積承認申請日付 to
                ' NULL rather than keeping its old value.
                params(2) = Helper.CreateHasSettedParameter("@MitsumoriSyoninHizuke", System.DBNull.Value)
            End If

            '''''''''''''''''''''''''''''''''''''''''''''
            '見積承認設定コード
            params(3) = Helper.CreateHasSettedParameter("@MitsumorisyoninSetteiCD", entity.MitsumorisyoninSetteiCD)

            '''''''''''''''''''''''''''''''''''''''''''''
            '見積承認状態コード
            params(4) = Helper.CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", entity.MitsumoriSyoninJotaiCD)

            '''''''''''''''''''''''''''''''''''''''''''''
            '受注承認申請担当者コード
            params(5) = Helper.CreateHasSettedParameter("@JyucyuSyoninTantoCD", entity.JyucyuSyoninTantoCD)

            '''''''''''''''''''''''''''''''''''''''''''''
            '受注承認申請日付
            If entity.JyucyuSyoninHizuke <> DateTime.MinValue Then
                ' Same rule as the estimate approval date: DateTime.MinValue means no date, and
                ' every other value is written as given.
                params(6) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", entity.JyucyuSyoninHizuke)
            Else
                ' An unset order approval date is written as NULL and overwrites whatever date was
                ' stored before.
                params(6) = Helper.CreateHasSettedParameter("@JyucyuSyoninHizuke", System.DBNull.Value)
            End If

            '''''''''''''''''''''''''''''''''''''''''''''
            '受注承認設定コード
            params(7) = Helper.CreateHasSettedParameter("@JyucyuSyoninSetteiCD", entity.JyucyuSyoninSetteiCD)

            '''''''''''''''''''''''''''''''''''''''''''''
            '受注承認状態コード
            params(8) = Helper.CreateHasSettedParameter("@JyucyuSyoninJotaiCD", entity.JyucyuSyoninJotaiCD)

            '２．ＳＱＬの作成
            '--------------------------------------------------
            '見積表紙データ２のうち、変更が生じうる項目を更新する
            Dim sql As String = CreateUpdateSQL12()

            '３．クエリーを発行する
            '--------------------------------------------------
            '見積表紙データ２の更新
            Dim updCnt = Helper.ExecuteNonQuery(tran, CommandType.Text, sql, params)

            ' This is the row count from ExecuteNonQuery. 0 means no estimate matched 見積番号. The
            ' statement runs inside the caller's transaction, so commit or rollback is left to the
            ' caller.
            Return updCnt
        End Function
        '-------------------------------------------------------------------------------
        ' 処理業務：承認情報を更新するクエリーを作成する
        ' 変　　数：
        ' 返　　却：String  (SQL文)
        ' 　機　能：
        ' 　備　考：
        '   履　歴：
        '           作成（2013/08/21）
        '-------------------------------------------------------------------------------
        Private Function CreateUpdateSQL12() As String

            ' Each parameter name used in this SQL must match a name created in Update12. A name
            ' found in only one place leaves the statement with a value that is not set.
            Dim sql As New StringBuilder
            ' Every Append in this With block adds to the same StringBuilder, so the statement
            ' reads in the order of the calls: table, SET list, WHERE. Each piece ends with spaces
            ' and vbNewLine, so neighbouring pieces never run together into one word. A new clause
            ' must be placed among the calls where it belongs in the statement, because the
            ' builder only appends and cannot insert text earlier.
            With sql
                ' All eight approval columns for the estimate and the order are set in one
                ' statement. Every value in the entity replaces the stored one, including blank
                ' codes and unset dates. Callers that want to change only one side must first load
                ' the current values of the other side into the entity.
                .Append("UPDATE 見積表紙データ２ " & vbNewLine)
                ' SET starts the list of assignments that runs down to the WHERE line. Each item
                ' has the form column = @parameter, and the items are separated by commas. A
                ' single UPDATE statement applies all of its assignments to a row together, so the
                ' eight columns change as one step. Either all of them take the new values for a
                ' matching row, or, if the statement fails, none of them change. The order of the
                ' items inside SET does not affect the stored result.
                .Append("SET " & vbNewLine)
                ' The estimate approval applicant code comes from params(1). Update12 fills it
                ' straight from entity.MitsumoriSyoninTantoCD with no test, unlike the two date
                ' columns, which are tested first. So whatever the entity holds at call time is
                ' what the row gets. A caller that leaves this property unset therefore writes
                ' that unset value over the stored code. It does not keep the old code.
                .Append(" 見積承認申請担当者コード  =  @MitsumoriSyoninTantoCD,  " & vbNewLine)
                ' This date takes whichever value Update12 put into params(2). For
                ' DateTime.MinValue it is DBNull, so the column becomes NULL. For any other value,
                ' even one tick after MinValue, it is that exact DateTime. The choice is made in
                ' Update12, so this SQL text does not change between the two cases. Only the bound
                ' value differs, and the same statement shape serves both a set date and a cleared
                ' date.
                .Append(" 見積承認申請日付          =  @MitsumoriSyoninHizuke,  " & vbNewLine)
                ' The estimate approval setting code is bound from params(3). Update12 takes it
                ' from the entity's setting-code property without any check, so a blank or default
                ' value in the entity replaces the stored code. Together with the applicant code,
                ' the date and the status code, it forms the four estimate-side columns, which
                ' this statement always writes together.
                .Append(" 見積承認設定コード    =  @MitsumoriSyoninSetteiCD,  " & vbNewLine)
                ' The estimate approval status code comes from params(4), taken unchanged from the
                ' entity. It is written in the same statement as the order-side status below.
                ' After one call to Update12, both status codes therefore reflect the same entity
                ' snapshot. There is no moment when one side has the new status and the other
                ' still has the old one, within the caller's transaction.
                .Append(" 見積承認状態コード    =  @MitsumoriSyoninJotaiCD,  " & vbNewLine)
                ' The order side starts here. Its four columns repeat the estimate side in the
                ' same order: applicant code, date, setting code, status code. They are bound to
                ' params(5) through params(8) in that order. So the estimate items on the lines
                ' above pair with params(1) to params(4), and each order item pairs with the index
                ' four higher. Keeping this layout makes it easy to check each column against its
                ' parameter when either list is changed.
                .Append(" 受注承認申請担当者コード  =  @JyucyuSyoninTantoCD,  " & vbNewLine)
                ' The order approval date follows the same DateTime.MinValue to NULL rule as the
                ' estimate date. The two dates are tested separately in Update12, though. For
                ' example, an entity with a real estimate approval date and a MinValue order
                ' approval date stores that estimate date and sets the order date column to NULL,
                ' in the same statement. Either date can be cleared without clearing the other.
                .Append(" 受注承認申請日付          =  @JyucyuSyoninHizuke,  " & vbNewLine)
                ' This item ends with a comma because one more assignment follows it. Every SET
                ' item except the last needs a separating comma. If a comma is dropped or an extra
                ' one is left before WHERE, the statement text is malformed, and the database
                ' rejects it when Helper.ExecuteNonQuery runs it. A statement that is rejected
                ' stores nothing. The value comes from params(7), copied unchanged from the
                ' entity's order setting code.
                .Append(" 受注承認設定コード    =  @JyucyuSyoninSetteiCD,  " & vbNewLine)
                ' This is the last SET item, so it has no trailing comma. A column added after it
                ' needs a comma on this line, a matching parameter in Update12, and a larger
                ' params array.
                .Append(" 受注承認状態コード    =  @JyucyuSyoninJotaiCD  " & vbNewLine)
                ' The WHERE clause limits the update to rows matching @MitsumoriNo, which Update12
                ' binds from entity.MitsumoriNo in params(0). Without this clause, every row in
                ' 見積表紙データ２ would receive the same approval values. The count that Update12 returns
                ' is the number of rows this condition matched. If several rows had the same 見積番号,
                ' all of them would be updated and the count would be greater than 1.
                .Append("WHERE " & vbNewLine)
                ' Only 見積番号 selects the row. If no estimate has that number, nothing changes and
                ' Update12 returns 0 instead of failing.
                .Append(vbTab & "見積番号   =  @MitsumoriNo  " & vbNewLine)

            End With

            ' vbNewLine and vbTab only lay out the text for reading. They do not change how the
            ' statement runs.
            Return sql.ToString

        End Function
#End Region

#Region "Privateメソッド"

        '---------------- ADD 2013/09/06 見積検索_表紙全項目追加-----------------'
        '-------------------------------------------------------------------------------
        ' 処理業務：検索画面に表示するデータのリストを取得する
        ' 　機　能：
        '           1)パラメータを取得する
        '           2)ＳＱＬの作成
        '           3)クエリーを発行する
        '           4)結果データを返却する
        '   履　歴：
        '           作成（2012/06/25）
        '           修正（2013/07/15） 見積表紙データ２ 追加項目
        '           修正（2013/07/23） DBTestの後
        '-------------------------------------------------------------------------------
        Public Function SelectListData1B( _
                            strMitsumori_F As String, strMitsumori_T As String, _
                            strMitsumoriKanriNo_F As String, strMitsumoriKanriNo_T As String, _
                            strMitsumoriDate_F As String, strMitsumoriDate_T As String, _
                            strTantoCode_F As String, strTantoCode_T As String, _
                            strTantoName As String, strTantoNameK As String, _
                            strMitsumoriSyurui As String, strMitsumoriSyuruiK As String, _
                            strRevDate_F As String, strRevDate_T As String, _
                            strTokuisakiCode_F As String, strTokuisakiCode_T As String, _
                            strTokuisakiName As String, strTokuisakiNameK As String, _
                            strTokuisakiMei2 As String, strTokuisakiMei2K As String, _
                            strTokuisakiTanto As String, strTokuisakiTantoK As String, _
                            strKojiName As String, strKojiNameK As String, _
                            strKojiName2 As String, strKojiName2K As String, _
                            strSekouBasyo As String, strSekouBasyoK As String, _
                            strKouki As String, strKoukiK As String, _
                            strKoukiStart_F As String, strKoukiStart_T As String, _
                            strKoukiEnd_F As String, strKoukiEnd_T As String, _
                            strShiharaiJyoken As String, strShiharaiJyokenK As String, _
                            strYukoKigen As String, strYukoKigenK As String, _
                            strBiko1 As String, strBiko1K As String, _
                            strBiko2 As String, strBiko2K As String, _
                            strBiko3 As String, strBiko3K As String, _
                            strBiko4 As String, strBiko4K As String, _
                            strBiko5 As String, strBiko5K As String, _
                            strBikoWork As String, strBikoWorkK As String, _
                            strMitsumoriKin_F As String, strMitsumoriKin_T As String, _
                            strGenkaKin_F As String, strGenkaKin_T As String, _
                            strArariKin_F As String, strArariKin_T As String, _
                            strArariRitsu_F As String, strArariRitsu_T As String, _
                            strZeiRitsu_F As String, strZeiRitsu_T As String, _
                            strSyohiZei_F As String, strSyohiZei_T As String, _
                            strNetKingaku_F As String, strNetKingaku_T As String, _
                            strNetArariKingaku_F As String, strNetArariKingaku_T As String, _
                            strNetArariRitsu_F As String, strNetArariRitsu_T As String, _
                            strShiyoTanmatsu As String, strShiyoTanmatsuK As String, _
                            strBumonCode_F As String, strBumonCode_T As String, _
                            strBumonName As String, strBumonNameK As String, _
                            strKojiKubun1_F As String, strKojiKubun1_T As String, _
                            strKojiKubun1Name As String, strKojiKubun1NameK As String, _
                            strKojiKubun2_F As String, strKojiKubun2_T As String, _
                            strKojiKubun2Name As String, strKojiKubun2NameK As String, _
                            strKeiyakuKin_F As String, strKeiyakuKin_T As String, _
                            strKeiyakuDate_F As String, strKeiyakuDate_T As String, _
                            strKouzou As String, strKouzouK As String, _
                            strYouto As String, strYoutoK As String, _
                            strChijyouKaisu_F As String, strChijyouKaisu_T As String, _
                            strChikaKaisu_F As String, strChikaKaisu_T As String, _
                            strTakasa_F As String, strTakasa_T As String, _
                            strMuneya_F As String, strMuneya_T As String, _
                            strMunesu_F As String, strMunesu_T As String, _
                            strKosu_F As String, strKosu_T As String, _
                            strShikichi_F As String, strShikichi_T As String, _
                            strKensetsu_F As String, strKensetsu_T As String, _
                            strNobetoko_F As String, strNobetoko_T As String, _
                            strKenpei_F As String, strKenpei_T As String, _
                            strTsuboGenka_F As String, strTsuboGenka_T As String, _
                            strTsuboTeisyutu_F As String, strTsuboTeisyutu_T As String, _
                            strNyusatsuDate_F As String, strNyusatsuDate_T As String, _
                            strNyusatsuKin_F As String, strNyusatsuKin_T As String, _
                            strRakusatsuDate_F As String, strRakusatsuDate_T As String, _
                            strRakusatsuKin_F As String, strRakusatsuKin_T As String, _
                            strRakusatsuKaisya As String, strRakusatsuKaisyaK As String, _
                            strSyodanBi1_F As String, strSyodanBi1_T As String, _
                            strSyodanKbn1 As String, strSyodanKbn1K As String, _
                            strSyodanNaiyo1 As String, strSyodanNaiyo1K As String, _
                            strSyodanBi2_F As String, strSyodanBi2_T As String, _
                            strSyodanKbn2 As String, strSyodanKbn2K As String, _
                            strSyodanNaiyo2 As String, strSyodanNaiyo2K As String, _
                            strSyodanBi3_F As String, strSyodanBi3_T As String, _
                            strSyodanKbn3 As String, strSyodanKbn3K As String, _
                            strSyodanNaiyo3 As String, strSyodanNaiyo3K As String, _
                            strSyodanBi4_F As String, strSyodanBi4_T As String, _
                            strSyodanKbn4 As String, strSyodanKbn4K As String, _
                            strSyodanNaiyo4 As String, strSyodanNaiyo4K As String, _
                            strSyodanBi5_F As String, strSyodanBi5_T As String, _
                            strSyodanKbn5 As String, strSyodanKbn5K As String, _
                            strSyodanNaiyo5 As String, strSyodanNaiyo5K As String, _
                            strToki01 As String, strToki01K As String, _
                            strToki02 As String, strToki02K As String, _
                            strToki03 As String, strToki03K As String, _
                            strToki04 As String, strToki04K As String, _
                            strToki05 As String, strToki05K As String, _
                            strToki06 As String, strToki06K As String, _
                            strToki07 As String, strToki07K As String, _
                            strToki08 As String, strToki08K As String, _
                            strToki09 As String, strToki09K As String, _
                            strToki10 As String, strToki10K As String, _
                            strToki201 As String, strToki201K As String, _
                            strToki202 As String, strToki202K As String, _
                            strToki203 As String, strToki203K As String, _
                            strToki204 As String, strToki204K As String, _
                            strToki205 As String, strToki205K As String, _
                            strToki206 As String, strToki206K As String, _
                            strToki207 As String, strToki207K As String, _
                            strToki208 As String, strToki208K As String, _
                            strToki209 As String, strToki209K As String, _
                            strToki210 As String, strToki210K As String, _
                            strMemo1 As String, strMemo1K As String, _
                            strMemo2 As String, strMemo2K As String, _
                            strMemo3 As String, strMemo3K As String, _
                            strMemo4 As String, strMemo4K As String, _
                            strMemo5 As String, strMemo5K As String, _
                            strMemo6 As String, strMemo6K As String, _
                            strMemo7 As String, strMemo7K As String, _
                            strMemo8 As String, strMemo8K As String, _
                            strMemo9 As String, strMemo9K As String, _
                            strMemo10 As String, strMemo10K As String, _
                            strCyumon As String, strKeiyaku As String, strDekidaka As String, _
                            strMaeuke As String, strKojiDataUmu As String, _
                            strKojiNo_F As String, strKojiNo_T As String, _
                            strKojiDaicyoDate_F As String, strKojiDaicyoDate_T As String, _
                            strJyokyoCode_F As String, strJyokyoCode_T As String, _
                            strjyokyo As String, strjyokyoK As String, _
                            strDaihyoMitsumori As String, _
                            strMitsumoriSyoninTantoCD_F As String, strMitsumoriSyoninTantoCD_T As String, _
                            strMitsumoriSyoninHizuke_F As String, strMitsumoriSyoninHizuke_T As String, _
                            strMitsumoriSyoninSetteiCD_F As String, strMitsumoriSyoninSetteiCD_T As String, _
                            strMitsumoriSyoninJotaiCD_F As String, strMitsumoriSyoninJotaiCD_T As String, _
                            strJyucyuSyoninTantoCD_F As String, strJyucyuSyoninTantoCD_T As String, _
                            strJyucyuSyoninHizuke_F As String, strJyucyuSyoninHizuke_T As String, _
                            strJyucyuSyoninSetteiCD_F As String, strJyucyuSyoninSetteiCD_T As String, _
                            strJyucyuSyoninJotaiCD_F As String, strJyucyuSyoninJotaiCD_T As String, _
                            strSoshinTanmatsuNo As String, strSoshinTanmatsuNoK As String, _
                            strSoshinBi_F As String, strSoshinBi_T As String, _
                            strSoshinJikan_F As String, strSoshinJikan_T As String, _
                            strTatemonoNo_F As String, strTatemonoNo_T As String, _
                            strTatemonoMei As String, strTatemonoMeiK As String, _
                            strAnkenNo_F As String, strAnkenNo_T As String, _
                            strTorokuBi_F As String, strTorokuBi_T As String, _
                            strKoshinBi_F As String, strKoshinBi_T As String, _
                            strTorokuUser As String, strTorokuUserK As String, _
                            strKoshinUser As String, strKoshinUserK As String, _
                            bolDelFlg As Boolean, _
                            strBukkenTorokuBi_F As String, strBukkenTorokuBi_T As String, _
                            strBukkenKoshinBi_F As String, strBukkenKoshinBi_T As String, _
                            strBukkenTorokuUser As String, strBukkenTorokuUserK As String, _
                            strBukkenKoshinUser As String, strBukkenKoshinUserK As String, _
                            strMitsumoriKinZeikomi_F As String, strMitsumoriKinZeikomi_T As String, _
                            strHinmeiKikakumei As String _
                             ) As DataTable

            '１．パラメータの設定
            '--------------------------------------------------
            '２．ＳＱＬの作成
            '--------------------------------------------------
            Dim params(0) As IDataParameter
            ' The SQL builder fills arrFieldList with a value for each condition it adds, through
            ' objParamController. The parameter array is built from that list only after the SQL
            ' text exists, so the SQL must be created first.
            Dim objParamController As New ParamController
            ' The order of entries in this list follows the order in which the builder adds its
            ' conditions.
            Dim arrFieldList As New ArrayList
            'クエリの作成
            Dim sql As String = CreateListDataSQL1B( _
                                   strMitsumori_F, strMitsumori_T, _
                                   strMitsumoriKanriNo_F, strMitsumoriKanriNo_T, _
                                   strMitsumoriDate_F, strMitsumoriDate_T, _
                                   strTantoCode_F, strTantoCode_T, _
                                   strTantoName, strTantoNameK, _
                                   strMitsumoriSyurui, strMitsumoriSyuruiK, _
                                   strRevDate_F, strRevDate_T, _
                                   strTokuisakiCode_F, strTokuisakiCode_T, _
                                   strTokuisakiName, strTokuisakiNameK, _
                                   strTokuisakiMei2, strTokuisakiMei2K, _
                                   strTokuisakiTanto, strTokuisakiTantoK, _
                                   strKojiName, strKojiNameK, _
                                   strKojiName2, strKojiName2K, _
                                   strSekouBasyo, strSekouBasyoK, _
                                   strKouki, strKoukiK, _
                                   strKoukiStart_F, strKoukiStart_T, _
                                   strKoukiEnd_F, strKoukiEnd_T, _
                                   strShiharaiJyoken, strShiharaiJyokenK, _
                                   strYukoKigen, strYukoKigenK, _
                                   strBiko1, strBiko1K, _
                                   strBiko2, strBiko2K, _
                                   strBiko3, strBiko3K, _
                                   strBiko4, strBiko4K, _
                                   strBiko5, strBiko5K, _
                                   strBikoWork, strBikoWorkK, _
                                   strMitsumoriKin_F, strMitsumoriKin_T, _
                                   strGenkaKin_F, strGenkaKin_T, _
                                   strArariKin_F, strArariKin_T, _
                                   strArariRitsu_F, strArariRitsu_T, _
                                   strZeiRitsu_F, strZeiRitsu_T, _
                                   strSyohiZei_F, strSyohiZei_T, _
                                   strNetKingaku_F, strNetKingaku_T, _
                                   strNetArariKingaku_F, strNetArariKingaku_T, _
                                   strNetArariRitsu_F, strNetArariRitsu_T, _
                                   strShiyoTanmatsu, strShiyoTanmatsuK, _
                                   strBumonCode_F, strBumonCode_T, _
                                   strBumonName, strBumonNameK, _
                                   strKojiKubun1_F, strKojiKubun1_T, _
                                   strKojiKubun1Name, strKojiKubun1NameK, _
                                   strKojiKubun2_F, strKojiKubun2_T, _
                                   strKojiKubun2Name, strKojiKubun2NameK, _
                                   strKeiyakuKin_F, strKeiyakuKin_T, _
                                   strKeiyakuDate_F, strKeiyakuDate_T, _
                                   strKouzou, strKouzouK, _
                                   strYouto, strYoutoK, _
                                   strChijyouKaisu_F, strChijyouKaisu_T, _
                                   strChikaKaisu_F, strChikaKaisu_T, _
                                   strTakasa_F, strTakasa_T, _
                                   strMuneya_F, strMuneya_T, _
                                   strMunesu_F, strMunesu_T, _
                                   strKosu_F, strKosu_T, _
                                   strShikichi_F, strShikichi_T, _
                                   strKensetsu_F, strKensetsu_T, _
                                   strNobetoko_F, strNobetoko_T, _
                                   strKenpei_F, strKenpei_T, _
                                   strTsuboGenka_F, strTsuboGenka_T, _
                                   strTsuboTeisyutu_F, strTsuboTeisyutu_T, _
                                   strNyusatsuDate_F, strNyusatsuDate_T, _
                                   strNyusatsuKin_F, strNyusatsuKin_T, _
                                   strRakusatsuDate_F, strRakusatsuDate_T, _
                                   strRakusatsuKin_F, strRakusatsuKin_T, _
                                   strRakusatsuKaisya, strRakusatsuKaisyaK, _
                                   strSyodanBi1_F, strSyodanBi1_T, _
                                   strSyodanKbn1, strSyodanKbn1K, _
                                   strSyodanNaiyo1, strSyodanNaiyo1K, _
                                   strSyodanBi2_F, strSyodanBi2_T, _
                                   strSyodanKbn2, strSyodanKbn2K, _
                                   strSyodanNaiyo2, strSyodanNaiyo2K, _
                                   strSyodanBi3_F, strSyodanBi3_T, _
                                   strSyodanKbn3, strSyodanKbn3K, _
                                   strSyodanNaiyo3, strSyodanNaiyo3K, _
                                   strSyodanBi4_F, strSyodanBi4_T, _
                                   strSyodanKbn4, strSyodanKbn4K, _
                                   strSyodanNaiyo4, strSyodanNaiyo4K, _
                                   strSyodanBi5_F, strSyodanBi5_T, _
                                   strSyodanKbn5, strSyodanKbn5K, _
                                   strSyodanNaiyo5, strSyodanNaiyo5K, _
                                   strToki01, strToki01K, _
                                   strToki02, strToki02K, _
                                   strToki03, strToki03K, _
                                   strToki04, strToki04K, _
                                   strToki05, strToki05K, _
                                   strToki06, strToki06K, _
                                   strToki07, strToki07K, _
                                   strToki08, strToki08K, _
                                   strToki09, strToki09K, _
                                   strToki10, strToki10K, _
                                   strToki201, strToki201K, _
                                   strToki202, strToki202K, _
                                   strToki203, strToki203K, _
                                   strToki204, strToki204K, _
                                   strToki205, strToki205K, _
                                   strToki206, strToki206K, _
                                   strToki207, strToki207K, _
                                   strToki208, strToki208K, _
                                   strToki209, strToki209K, _
                                   strToki210, strToki210K, _
                                   strMemo1, strMemo1K, _
                                   strMemo2, strMemo2K, _
                                   strMemo3, strMemo3K, _
                                   strMemo4, strMemo4K, _
                                   strMemo5, strMemo5K, _
                                   strMemo6, strMemo6K, _
                                   strMemo7, strMemo7K, _
                                   strMemo8, strMemo8K, _
                                   strMemo9, strMemo9K, _
                                   strMemo10, strMemo10K, _
                                   strCyumon, strKeiyaku, strDekidaka, _
                                   strMaeuke, strKojiDataUmu, _
                                   strKojiNo_F, strKojiNo_T, _
                                   strKojiDaicyoDate_F, strKojiDaicyoDate_T, _
                                   strJyokyoCode_F, strJyokyoCode_T, _
                                   strjyokyo, strjyokyoK, _
                                   strDaihyoMitsumori, _
                                   strMitsumoriSyoninTantoCD_F, strMitsumoriSyoninTantoCD_T, _
                                   strMitsumoriSyoninHizuke_F, strMitsumoriSyoninHizuke_T, _
                                   strMitsumoriSyoninSetteiCD_F, strMitsumoriSyoninSetteiCD_T, _
                                   strMitsumoriSyoninJotaiCD_F, strMitsumoriSyoninJotaiCD_T, _
                                   strJyucyuSyoninTantoCD_F, strJyucyuSyoninTantoCD_T, _
                                   strJyucyuSyoninHizuke_F, strJyucyuSyoninHizuke_T, _
                                   strJyucyuSyoninSetteiCD_F, strJyucyuSyoninSetteiCD_T, _
                                   strJyucyuSyoninJotaiCD_F, strJyucyuSyoninJotaiCD_T, _
                                   strSoshinTanmatsuNo, strSoshinTanmatsuNoK, _
                                   strSoshinBi_F, strSoshinBi_T, _
                                   strSoshinJikan_F, strSoshinJikan_T, _
                                   strTatemonoNo_F, strTatemonoNo_T, _
                                   strTatemonoMei, strTatemonoMeiK, _
                                   strAnkenNo_F, strAnkenNo_T, _
                                   strTorokuBi_F, strTorokuBi_T, _
                                   strKoshinBi_F, strKoshinBi_T, _
                                   strTorokuUser, strTorokuUserK, _
                                   strKoshinUser, strKoshinUserK, _
                                   bolDelFlg, _
                                   strBukkenTorokuBi_F, strBukkenTorokuBi_T, _
                                   strBukkenKoshinBi_F, strBukkenKoshinBi_T, _
                                   strBukkenTorokuUser, strBukkenTorokuUserK, _
                                   strBukkenKoshinUser, strBukkenKoshinUserK, _
                                   strMitsumoriKinZeikomi_F, strMitsumoriKinZeikomi_T, _
                                   strHinmeiKikakumei, arrFieldList, objParamController _
                                 )

            '---------------- ADD 2013/09/06 見積検索_表紙全項目追加-----------------'
            Call objParamController.ConvArrayToParam(arrFieldList, params)
            '３．クエリーを発行し、結果データを返却する
            '--------------------------------------------------
            'クエリーを発行する

            Dim ds As DataSet = Helper.ExecuteDataset( _
                                   Helper.GetConnection("1", "大手門"), _
                                   CommandType.Text, _
                                   sql, params)

            ' An empty result gives Nothing, never an empty DataTable, so callers must test for
            ' Nothing before reading rows. OrElse stops at the first true test, so ds.Tables(0) is
            ' never read when ds itself is Nothing.
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                '取得結果がない場合
                Return Nothing
            End If

            ' Only the first result set of the query is returned.
            Return ds.Tables(0)

        End Function
#End Region

    End Class
End Namespace
