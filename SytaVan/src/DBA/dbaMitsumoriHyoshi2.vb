' Reads rows from the 見積表紙データ２ table and returns them as a DataTable. SelectListData looks up rows
' by one number. It asks CreateListDataSQL for the query text, binds the number as @MitsumoriNo,
' and runs the text on the connection that Helper.GetConnection returns for its two fixed
' arguments. SelectListData1 runs a wide multi-field search the same way, but its SQL text comes
' from CreateListDataSQL1. That builder shares an ArrayList and a ParamController with
' SelectListData1, which then converts the list into the parameter array. Both public methods
' return Nothing rather than an empty table when no row comes back, so callers must test for
' Nothing before reading rows.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA

Namespace DBA

    Partial Public Class dbaMitsumoriHyoshi2
        Inherits DataAccessBase


        Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable

            '　パラメタコレクションオブジェクト
            Dim prmCollect(0) As IDataParameter

            '　パラメタオブジェクト
            prmCollect(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            ' The connection arguments and CommandType.Text are the same as in SelectListData1, so
            ' both methods query the same source. The number reaches the database only as the
            ' bound parameter value and is never spliced into the SQL text. CreateListDataSQL
            ' receives the same string only to decide whether to write the filter clause. The
            ' placeholder name it writes must therefore stay identical to the one created above.
            Dim dsResult As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), _
                                                            CommandType.Text, _
                                                            CreateListDataSQL(strMitsumoriNo), _
                                                            prmCollect)

            ' A Nothing data set skips both branches and ends at the final Return Nothing, the
            ' same outcome as a query that matched no rows.
            If Not IsNothing(dsResult) Then
                ' Only the first table of the data set is inspected. AndAlso short-circuits, so
                ' Rows is never read when that table reference is Nothing. A table with zero rows
                ' is turned into Nothing here instead of being handed back empty.
                If Not IsNothing(dsResult.Tables(0)) AndAlso _
                    dsResult.Tables(0).Rows.Count <> 0 Then

                    ' The table object inside dsResult is returned as it is. Its columns are
                    ' whatever Select * yields, so the column set the caller sees follows the
                    ' table's current definition.
                    Return dsResult.Tables(0)

                End If
            End If
            ' Reached for a Nothing data set, a Nothing first table or zero rows. Callers receive
            ' the same Nothing in every one of these cases and cannot tell them apart.
            Return Nothing
        End Function

        ''' <summary>
        ''' 検索SQL作成
        ''' </summary>
        ''' <returns>検索SQL</returns>
        Private Function CreateListDataSQL( _
                        ByVal strMitsumoriNo As String) As String

            ' Builds the statement from fragments, each ending in a space and vbCrLf, with vbTab
            ' before column and condition text. Fragments can therefore be removed or reordered
            ' without two words running together. For the number "A001" the finished text reads
            ' Select * From 見積表紙データ２ Where 見積番号 <> '' And 見積番号 = @MitsumoriNo Order By 見積番号,
            ' spread over separate lines. For an empty number, the And line and the equality line
            ' are both absent.
            Dim SQL As New StringBuilder

            With SQL
                ' Select * returns every column of the table, so the shape of the DataTable given
                ' to callers changes whenever the table's columns change.
                .Append("Select " & vbCrLf)

                '■見積（見積表紙データ２）
                .Append(vbTab & "* " & vbCrLf)

                '***** FROM *****
                .Append("From " & vbCrLf)
                .Append(vbTab & "見積表紙データ２ " & vbCrLf)

                '***** WHERE *****
                .Append("Where " & vbCrLf)
                ' This condition gives the Where clause a fixed first term, so the optional filter
                ' below can always begin with And. It also excludes rows whose 見積番号 is an empty
                ' string. Under SQL's three-valued logic, rows where it is NULL are excluded too.
                ' Such rows are therefore never returned, even when no number is given.
                .Append(vbTab & "見積番号 <> '' " & vbCrLf)

                ' Nothing and "" both compare equal to "" here, so both skip the filter and the
                ' query lists every numbered row. Any other value adds the equality test,
                ' including a string of spaces. In that case only rows whose number equals that
                ' exact value can match.
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    ' The comparison uses the bound placeholder, not the caller's text, so the
                    ' value never appears in the SQL. The placeholder name must match the
                    ' parameter SelectListData creates.
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
                End If

                '***** ORDER BY *****
                .Append("Order By            " & vbCrLf)
                ' Sorting on 見積番号 gives callers rows in number order. Rows that share a number
                ' have no defined order among themselves.
                .Append(vbTab & "見積番号         " & vbCrLf)

            End With

            ' The returned text contains only the placeholder, never the number itself, so the
            ' same text serves every non-empty number.
            Return SQL.ToString
        End Function


        ''' <summary>
        ''' Runs a multi-condition search over the same source and returns the first result table,
        ''' or Nothing when nothing matches. Most arguments come in pairs: either an _F/_T pair or a
        ''' value followed by a matching ...K argument. The rest are a few single strings, bolDelFlg
        ''' and the trailing strHinmeiKikakumei. All are forwarded unchanged and in the same order
        ''' to CreateListDataSQL1, which decides from them what the SQL contains. Nearly every
        ''' argument is a String, so a list shifted by one position still compiles. Any argument
        ''' added or removed must change in the same position here, in the call below and in
        ''' CreateListDataSQL1.
        ''' </summary>
        Public Function SelectListData1(ByVal strMitsumori_F As String, ByVal strMitsumori_T As String, _
                                        ByVal strMitsumoriKanriNo_F As String, ByVal strMitsumoriKanriNo_T As String, _
                                        ByVal strMitsumoriDate_F As String, ByVal strMitsumoriDate_T As String, _
                                        ByVal strTantoCode_F As String, ByVal strTantoCode_T As String, _
                                        ByVal strTantoName As String, ByVal strTantoNameK As String, _
                                        ByVal strMitsumoriSyurui As String, ByVal strMitsumoriSyuruiK As String, _
                                        ByVal strRevDate_F As String, ByVal strRevDate_T As String, _
                                        ByVal strTokuisakiCode_F As String, ByVal strTokuisakiCode_T As String, _
                                        ByVal strTokuisakiName As String, ByVal strTokuisakiNameK As String, _
                                        ByVal strTokuisakiMei2 As String, ByVal strTokuisakiMei2K As String, _
                                        ByVal strTokuisakiTanto As String, ByVal strTokuisakiTantoK As String, _
                                        ByVal strKojiName As String, ByVal strKojiNameK As String, _
                                        ByVal strKojiName2 As String, ByVal strKojiName2K As String, _
                                        ByVal strSekouBasyo As String, ByVal strSekouBasyoK As String, _
                                        ByVal strKouki As String, ByVal strKoukiK As String, _
                                        ByVal strKoukiStart_F As String, ByVal strKoukiStart_T As String, _
                                        ByVal strKoukiEnd_F As String, ByVal strKoukiEnd_T As String, _
                                        ByVal strShiharaiJyoken As String, ByVal strShiharaiJyokenK As String, _
                                        ByVal strYukoKigen As String, ByVal strYukoKigenK As String, _
                                        ByVal strBiko1 As String, ByVal strBiko1K As String, _
                                        ByVal strBiko2 As String, ByVal strBiko2K As String, _
                                        ByVal strBiko3 As String, ByVal strBiko3K As String, _
                                        ByVal strBiko4 As String, ByVal strBiko4K As String, _
                                        ByVal strBiko5 As String, ByVal strBiko5K As String, _
                                        ByVal strBikoWork As String, ByVal strBikoWorkK As String, _
                                        ByVal strMitsumoriKin_F As String, ByVal strMitsumoriKin_T As String, _
                                        ByVal strGenkaKin_F As String, ByVal strGenkaKin_T As String, _
                                        ByVal strArariKin_F As String, ByVal strArariKin_T As String, _
                                        ByVal strArariRitsu_F As String, ByVal strArariRitsu_T As String, _
                                        ByVal strZeiRitsu_F As String, ByVal strZeiRitsu_T As String, _
                                        ByVal strSyohiZei_F As String, ByVal strSyohiZei_T As String, _
                                        ByVal strNetKingaku_F As String, ByVal strNetKingaku_T As String, _
                                        ByVal strNetArariKingaku_F As String, ByVal strNetArariKingaku_T As String, _
                                        ByVal strNetArariRitsu_F As String, ByVal strNetArariRitsu_T As String, _
                                        ByVal strShiyoTanmatsu As String, ByVal strShiyoTanmatsuK As String, _
                                        ByVal strBumonCode_F As String, ByVal strBumonCode_T As String, _
                                        ByVal strBumonName As String, ByVal strBumonNameK As String, _
                                        ByVal strKojiKubun1_F As String, ByVal strKojiKubun1_T As String, _
                                        ByVal strKojiKubun1Name As String, ByVal strKojiKubun1NameK As String, _
                                        ByVal strKojiKubun2_F As String, ByVal strKojiKubun2_T As String, _
                                        ByVal strKojiKubun2Name As String, ByVal strKojiKubun2NameK As String, _
                                        ByVal strKeiyakuKin_F As String, ByVal strKeiyakuKin_T As String, _
                                        ByVal strKeiyakuDate_F As String, ByVal strKeiyakuDate_T As String, _
                                        ByVal strKouzou As String, ByVal strKouzouK As String, _
                                        ByVal strYouto As String, ByVal strYoutoK As String, _
                                        ByVal strChijyouKaisu_F As String, ByVal strChijyouKaisu_T As String, _
                                        ByVal strChikaKaisu_F As String, ByVal strChikaKaisu_T As String, _
                                        ByVal strTakasa_F As String, ByVal strTakasa_T As String, _
                                        ByVal strMuneya_F As String, ByVal strMuneya_T As String, _
                                        ByVal strMunesu_F As String, ByVal strMunesu_T As String, _
                                        ByVal strKosu_F As String, ByVal strKosu_T As String, _
                                        ByVal strShikichi_F As String, ByVal strShikichi_T As String, _
                                        ByVal strKensetsu_F As String, ByVal strKensetsu_T As String, _
                                        ByVal strNobetoko_F As String, ByVal strNobetoko_T As String, _
                                        ByVal strKenpei_F As String, ByVal strKenpei_T As String, _
                                        ByVal strTsuboGenka_F As String, ByVal strTsuboGenka_T As String, _
                                        ByVal strTsuboTeisyutu_F As String, ByVal strTsuboTeisyutu_T As String, _
                                        ByVal strNyusatsuDate_F As String, ByVal strNyusatsuDate_T As String, _
                                        ByVal strNyusatsuKin_F As String, ByVal strNyusatsuKin_T As String, _
                                        ByVal strRakusatsuDate_F As String, ByVal strRakusatsuDate_T As String, _
                                        ByVal strRakusatsuKin_F As String, ByVal strRakusatsuKin_T As String, _
                                        ByVal strRakusatsuKaisya As String, ByVal strRakusatsuKaisyaK As String, _
                                        ByVal strToki01 As String, ByVal strToki01K As String, _
                                        ByVal strToki02 As String, ByVal strToki02K As String, _
                                        ByVal strToki03 As String, ByVal strToki03K As String, _
                                        ByVal strToki04 As String, ByVal strToki04K As String, _
                                        ByVal strToki05 As String, ByVal strToki05K As String, _
                                        ByVal strToki06 As String, ByVal strToki06K As String, _
                                        ByVal strToki07 As String, ByVal strToki07K As String, _
                                        ByVal strToki08 As String, ByVal strToki08K As String, _
                                        ByVal strToki09 As String, ByVal strToki09K As String, _
                                        ByVal strToki10 As String, ByVal strToki10K As String, _
                                        ByVal strToki201 As String, ByVal strToki201K As String, _
                                        ByVal strToki202 As String, ByVal strToki202K As String, _
                                        ByVal strToki203 As String, ByVal strToki203K As String, _
                                        ByVal strToki204 As String, ByVal strToki204K As String, _
                                        ByVal strToki205 As String, ByVal strToki205K As String, _
                                        ByVal strToki206 As String, ByVal strToki206K As String, _
                                        ByVal strToki207 As String, ByVal strToki207K As String, _
                                        ByVal strToki208 As String, ByVal strToki208K As String, _
                                        ByVal strToki209 As String, ByVal strToki209K As String, _
                                        ByVal strToki210 As String, ByVal strToki210K As String, _
                                        ByVal strMemo1 As String, ByVal strMemo1K As String, _
                                        ByVal strMemo2 As String, ByVal strMemo2K As String, _
                                        ByVal strMemo3 As String, ByVal strMemo3K As String, _
                                        ByVal strMemo4 As String, ByVal strMemo4K As String, _
                                        ByVal strMemo5 As String, ByVal strMemo5K As String, _
                                        ByVal strMemo6 As String, ByVal strMemo6K As String, _
                                        ByVal strMemo7 As String, ByVal strMemo7K As String, _
                                        ByVal strMemo8 As String, ByVal strMemo8K As String, _
                                        ByVal strMemo9 As String, ByVal strMemo9K As String, _
                                        ByVal strMemo10 As String, ByVal strMemo10K As String, _
                                        ByVal strMitsumoriShiyo01 As String, ByVal strMitsumoriShiyo01K As String, _
                                        ByVal strMitsumoriShiyo02 As String, ByVal strMitsumoriShiyo02K As String, _
                                        ByVal strMitsumoriShiyo03 As String, ByVal strMitsumoriShiyo03K As String, _
                                        ByVal strMitsumoriShiyo04 As String, ByVal strMitsumoriShiyo04K As String, _
                                        ByVal strMitsumoriShiyo05 As String, ByVal strMitsumoriShiyo05K As String, _
                                        ByVal strMitsumoriShiyo06 As String, ByVal strMitsumoriShiyo06K As String, _
                                        ByVal strMitsumoriShiyo07 As String, ByVal strMitsumoriShiyo07K As String, _
                                        ByVal strMitsumoriShiyo08 As String, ByVal strMitsumoriShiyo08K As String, _
                                        ByVal strMitsumoriShiyo09 As String, ByVal strMitsumoriShiyo09K As String, _
                                        ByVal strMitsumoriShiyo10 As String, ByVal strMitsumoriShiyo10K As String, _
                                        ByVal strCyumon As String, ByVal strKeiyaku As String, _
                                        ByVal strDekidaka As String, ByVal strMaeuke As String, _
                                        ByVal strKojiDataUmu As String, ByVal strKojiNo_F As String, _
                                        ByVal strKojiNo_T As String, ByVal strKojiDaicyoDate_F As String, _
                                        ByVal strKojiDaicyoDate_T As String, ByVal strJyokyoCode_F As String, _
                                        ByVal strJyokyoCode_T As String, ByVal strjyokyo As String, _
                                        ByVal strjyokyoK As String, ByVal strDaihyoMitsumori As String, _
                                        ByVal strMitsumoriSyoninTantoCD_F As String, ByVal strMitsumoriSyoninTantoCD_T As String, _
                                        ByVal strMitsumoriSyoninHizuke_F As String, ByVal strMitsumoriSyoninHizuke_T As String, _
                                        ByVal strMitsumoriSyoninSetteiCD_F As String, ByVal strMitsumoriSyoninSetteiCD_T As String, _
                                        ByVal strMitsumoriSyoninJotaiCD_F As String, ByVal strMitsumoriSyoninJotaiCD_T As String, _
                                        ByVal strJyucyuSyoninTantoCD_F As String, ByVal strJyucyuSyoninTantoCD_T As String, _
                                        ByVal strJyucyuSyoninHizuke_F As String, ByVal strJyucyuSyoninHizuke_T As String, _
                                        ByVal strJyucyuSyoninSetteiCD_F As String, ByVal strJyucyuSyoninSetteiCD_T As String, _
                                        ByVal strJyucyuSyoninJotaiCD_F As String, ByVal strJyucyuSyoninJotaiCD_T As String, _
                                        ByVal strSoshinTanmatsuNo As String, ByVal strSoshinTanmatsuNoK As String, _
                                        ByVal strSoshinBi_F As String, ByVal strSoshinBi_T As String, _
                                        ByVal strSoshinJikan_F As String, ByVal strSoshinJikan_T As String, _
                                        ByVal strTatemonoNo_F As String, ByVal strTatemonoNo_T As String, _
                                        ByVal strTatemonoMei As String, ByVal strTatemonoMeiK As String, _
                                        ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, ByVal strTorokuUserK As String, _
                                        ByVal strKoshinUser As String, ByVal strKoshinUserK As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strBukkenTorokuBi_F As String, ByVal strBukkenTorokuBi_T As String, _
                                        ByVal strBukkenKoshinBi_F As String, ByVal strBukkenKoshinBi_T As String, _
                                        ByVal strBukkenTorokuUser As String, ByVal strBukkenTorokuUserK As String, _
                                        ByVal strBukkenKoshinUser As String, ByVal strBukkenKoshinUserK As String, _
                                        ByVal strMitsumoriKinZeikomi_F As String, ByVal strMitsumoriKinZeikomi_T As String, _
                                        ByVal strHinmeiKikakumei As String) As DataTable

            ' cntCtl and prmSearchList are state shared with CreateListDataSQL1. The list is empty
            ' when created and is passed to the builder together with the controller.
            ' cntCtl.ConvArrayToParam reads the list only after the builder returns and turns its
            ' contents into prmCollect. The builder call must therefore come before the
            ' conversion; converting first would read an empty list. prmCollect starts as a
            ' one-element array, and what the query receives is whatever ConvArrayToParam leaves
            ' in it.
            Dim cntCtl As New ParamController

            '　パラメタコレクションオブジェクト
            Dim prmCollect(0) As IDataParameter

            '　パラメタオブジェクト
            Dim prmSearchList As New ArrayList()

            '検索SQL作成
            Dim strSQL As String = CreateListDataSQL1(strMitsumori_F, strMitsumori_T, _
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
                                                      strShiharaiJyoken, strShiharaiJyokenK, strYukoKigen, strYukoKigenK, _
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
                                                      strMitsumoriShiyo01, strMitsumoriShiyo01K, _
                                                      strMitsumoriShiyo02, strMitsumoriShiyo02K, _
                                                      strMitsumoriShiyo03, strMitsumoriShiyo03K, _
                                                      strMitsumoriShiyo04, strMitsumoriShiyo04K, _
                                                      strMitsumoriShiyo05, strMitsumoriShiyo05K, _
                                                      strMitsumoriShiyo06, strMitsumoriShiyo06K, _
                                                      strMitsumoriShiyo07, strMitsumoriShiyo07K, _
                                                      strMitsumoriShiyo08, strMitsumoriShiyo08K, _
                                                      strMitsumoriShiyo09, strMitsumoriShiyo09K, _
                                                      strMitsumoriShiyo10, strMitsumoriShiyo10K, _
                                                      strCyumon, strKeiyaku, _
                                                      strDekidaka, strMaeuke, _
                                                      strKojiDataUmu, strKojiNo_F, _
                                                      strKojiNo_T, strKojiDaicyoDate_F, _
                                                      strKojiDaicyoDate_T, strJyokyoCode_F, _
                                                      strJyokyoCode_T, strjyokyo, _
                                                      strjyokyoK, strDaihyoMitsumori, _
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
                                                      strHinmeiKikakumei, prmSearchList, cntCtl)

            ''パラメータ更新
            cntCtl.ConvArrayToParam(prmSearchList, prmCollect)

            ' Uses the same connection and command type as SelectListData. The SQL text is
            ' executed exactly as CreateListDataSQL1 built it, with prmCollect supplying the
            ' values. Every placeholder the builder writes therefore needs a matching entry in the
            ' converted array.
            Dim dsResult As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), _
                                                            CommandType.Text, _
                                                            strSQL, prmCollect)

            ' Result handling mirrors SelectListData. A Nothing data set, a Nothing first table
            ' and an empty first table all end at the final Return Nothing.
            If Not IsNothing(dsResult) Then
                ' Only the first table is checked, and AndAlso keeps Rows from being read when
                ' that table is Nothing.
                If Not IsNothing(dsResult.Tables(0)) AndAlso _
                    dsResult.Tables(0).Rows.Count <> 0 Then

                    ' Only the first table is returned; any further result sets the generated SQL
                    ' might produce are not passed to the caller.
                    Return dsResult.Tables(0)

                End If
            End If
            ' An empty search result reaches the caller as Nothing, not as a DataTable with zero
            ' rows. Code that binds the result to a grid or loops over its Rows must test for
            ' Nothing first.
            Return Nothing

        End Function

    End Class
End Namespace
